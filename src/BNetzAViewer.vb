Option Strict On
Option Explicit On

Imports System.IO

Public Class BNetzAViewer

#Region "Konstanten und Variablen"

    'Modulweite Konstanten
    Private Const m_sStandortfilter As String = "Standortfilter"      'Text der anfangs in tbStandort stehen soll
    ''' <summary>
    ''' Same format that StandortBerechnen expects: degrees, direction letter, MMSS. This value goes
    ''' into tbEigeneBreite.
    ''' </summary>
    Private Const m_sStandardOst As String = "09E0000"                'Östliche Breite Standard-Wert, solange sie der User nicht setzt
    Private Const m_sStandardNord As String = "50N0000"               'Nördliche Breite Standard-Wert, solange sie der User nicht setzt

    'Die 4 Startwerte werden angepasst, je nachdem, ob UKW (Start bei 0), Analog/DVBT (Start bei 3) oder DAB (Start bei 13) geladen wurde
    Private Enum a1werte As Integer
        UKW = 0
        DABDVBATV = 3
    End Enum
    Private Enum a2werte As Integer
        UKW = 0
        DVB = 15
        ATV = 19
        DAB = 13
    End Enum
    Private Enum a3werte As Integer
        UKW = 0
        DVBATV = 21
        DAB = 39
    End Enum
    Private Enum a4werte As Integer
        UKW = 0
        DVB = 21
        ATVDAB = 39
    End Enum
    Private Const m_sUKW As String = "TNAR"   'die ersten 4 Zeichen der Kopfzeile bei UKW-Dateien
    Private Const m_sDAB As String = "TDAR"   'die ersten 4 Zeichen der Kopfzeile bei DAB-Dateien
    Private Const m_sDVB As String = "TVDR"   'die ersten 4 Zeichen der Kopfzeile bei DVB-Dateien
    Private Const m_sATV As String = "TVAR"   'die ersten 4 Zeichen der Kopfzeile bei ATV-Dateien

    Private m_lvwColumnSorter As ListViewColumnSorter                   'zum Sortieren der Einträge durch Klick auf die Überschriften

    'Dictionary nur für die direkte Anzeige
    Private m_dicDatensaetze As Dictionary(Of Integer, UKW_Datensatz)   'hier stehen alle eingelesenen Datensätze drin (Schlüssel = Laufende Nummer)

    'Dictionaries für die Vergleichsfunktion
    Private m_dicDatensaetzeAlt As Dictionary(Of Integer, List(Of UKW_Datensatz))                'hier stehen die Datensätze des älteren Datensets drin (Schlüssel = Ident)
    ''' <summary>
    ''' Alt and Neu mean first and second loaded file, not older and newer. Vergleichen receives
    ''' them in date order.
    ''' </summary>
    Private m_dicDatensaetzeNeu As Dictionary(Of Integer, List(Of UKW_Datensatz))                'hier stehen die Datensätze des neueren Datensets drin (Schlüssel = Ident)

    'Listen für die Ergebnisse der Vergleichsfunktion
    Private m_dicWeg As List(Of UKW_Datensatz)                          'hier stehen die weggefallenen Datensätze drin
    Private m_dicNeu As List(Of UKW_Datensatz)                          'hier stehen die neu hinzugekommenen Datensätze drin
    Private m_dicAendAlt As List(Of UKW_Datensatz)                      'hier stehen die geänderten aber noch nicht vergleichbaren alten Datensätze drin
    Private m_dicAendNeu As List(Of UKW_Datensatz)                      'hier stehen die geänderten aber noch nicht vergleichbaren neuen Datensätze drin

    'Modulweite Variablen, Anzeige in der StatusStrip
    Private m_iTyp As enmTypen                                          'Typ der Datei: UKW, DAB, DVBT oder Analog-TV

    Private m_Fehlerzeilen As List(Of String)                           'Zeilen, die Fehlermeldungen erzeugen
    Private m_bDatumVerschieden As Boolean                              'Variable, die auf Unterschiede der Daten der eingelesenen Datei setzt
    ''' <summary>
    ''' Nothing (Date's default value) means no date has been seen yet.
    ''' </summary>
    Private m_dDatum As Date                                            'anfangs leer, wird dann mit dem ersten gefundenen Datum in der Datei belegt und mit allen anderen verglichen
    Private m_dDatum1 As Date                                           'das Datum der ersten eingelesenen Datei (für die vergleichsfunktion)
    Private m_dDatum2 As Date                                           'das Datum der zweiten eingelesenen Datei (für die vergleichsfunktion)

#End Region

#Region "Form- und Steuerelementenereignisse"

    Private Sub BNetzAViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A stored value may not be readable as text, so both fields then fall back to the
        ' defaults.
        Try 'falls die gespeicherten Einstellungen malade sind (reinhacken des Wertes durch den User)
            tbEigeneBreite.Text = My.Settings.Eigene_Breite
            If String.IsNullOrEmpty(tbEigeneBreite.Text) Then        'bei der Defaulteinstellung gar nichts steht
                tbEigeneBreite.Text = m_sStandardOst
            End If
            tbEigeneLaenge.Text = My.Settings.Eigene_Laenge
            If String.IsNullOrEmpty(tbEigeneLaenge.Text) Then        'bei der Defaulteinstellung gar nichts steht
                tbEigeneLaenge.Text = m_sStandardNord
            End If
        Catch ex As Exception
            tbEigeneBreite.Text = m_sStandardOst
            tbEigeneLaenge.Text = m_sStandardNord
        End Try
        ' Only the first two version parts go into the title.
        Dim versionsteile() As String = Me.ProductVersion.Split(".".ToCharArray)                        'Version wird zerlegt
        Me.Text = String.Format(My.Resources.sTiteltext, versionsteile(0), versionsteile(1))            'Titelzeile des Formulars wird gesetzt

        m_lvwColumnSorter = New ListViewColumnSorter()                      'Initialisieren der lokalen Hilfsklasse zum Sortieren des ListViews
        Me.ListView1.ListViewItemSorter = Me.m_lvwColumnSorter              'Den ListViewItemSorter am ListView zuweisen
        ListView1.Height = Me.Height - ListView1.Top - ToolStripStatusLabel1.Height - 40    'Höhe der ListView nach der Größe der Form
        ListView1.Width = Me.Width - 30                                                     'Breite der ListView nach der Größe der Form

        'StatusLabel mit datensatzanzahl initialisieren
        ToolStripStatusLabel1.Text = My.Resources.sKeineDateiOffen
        ToolStripStatusLabel2.Alignment = ToolStripItemAlignment.Right
        ToolStripStatusLabel2.Text = String.Format(My.Resources.sDatensaetze, 0, 0)

        'Datei öffnen
        btnDatei.PerformClick()

    End Sub


    ''' <summary>
    ''' dic1 must be the older set. The results replace the four result lists and are then
    ''' displayed.
    ''' </summary>
    Private Sub Vergleichen(ByVal dic1 As Dictionary(Of Integer, List(Of UKW_Datensatz)), ByVal dic2 As Dictionary(Of Integer, List(Of UKW_Datensatz)))
        'Datensätze aus dic1 mit weggefallen, falls sie nicht in dic2 vorkommen
        m_dicWeg = New List(Of UKW_Datensatz)
        m_dicNeu = New List(Of UKW_Datensatz)
        m_dicAendAlt = New List(Of UKW_Datensatz)
        m_dicAendNeu = New List(Of UKW_Datensatz)

        ' Keys only in dic1 go to m_dicWeg, keys only in dic2 go to m_dicNeu. A key in both that
        ' fails the date test shows up nowhere. So dic1 must be the older set, which the caller
        ' ensures by comparing dates.
        For Each k As Integer In dic1.Keys
            If Not dic2.ContainsKey(k) Then '-> Datensätze aus dic1 sind weggefallen
                For Each ds As UKW_Datensatz In dic1(k)
                    m_dicWeg.Add(ds)  'ds sind alle UKW_Datensätze, die es nur in dic1 gibt, also weggefallen sind
                Next
            Else                'Ident auch in dic2 vorhanden, Vergleich notwendig
                'prüfen, ob der gleiche Datensatz mit einer anderen Version in der dic2 steht
                Dim bGeaendert As Boolean = False
                For Each d1 As UKW_Datensatz In dic1(k)  'Sämtliche Datensätze, auch die doppelten (kollidierende Datensätze)
                    For Each d2 As UKW_Datensatz In dic2(k)
                        ' Counts as changed only when the change dates differ and one record's
                        ' change date is on or after the other record's publication date. Equal
                        ' change dates never count, whatever else differs.
                        If d1.p_Aenderung <> d2.p_Aenderung AndAlso (d1.p_Aenderung >= d2.p_Datum OrElse d2.p_Aenderung >= d1.p_Datum) Then
                            'Veröffentlichung liegt 2 x vor, aber die Änderungsdaten liegen in unterschiedlichen Perioden
                            bGeaendert = True
                            Exit For
                        End If
                    Next
                    ' One differing pair is enough. All records of this key from both sets are
                    ' then listed, not only the pair that differed.
                    If bGeaendert Then Exit For
                Next

                If bGeaendert Then
                    'alle UKW_Datensätze aus dic1 zur Anzeige als geändert markieren  u n d
                    For Each ds As UKW_Datensatz In dic1(k)  'alle, die zum selben Ident gehören
                        m_dicAendAlt.Add(ds)
                    Next
                    For Each ds As UKW_Datensatz In dic2(k)  'die zugehörigen Datensätze aus dic2
                        m_dicAendNeu.Add(ds)
                    Next
                End If
            End If
        Next

        For Each k As Integer In dic2.Keys
            If Not dic1.ContainsKey(k) Then '-> Datensätze aus dic2 sind neu hinzugekommen
                For Each ds As UKW_Datensatz In dic2(k)
                    m_dicNeu.Add(ds)
                Next
            End If
        Next

        VergleichAnzeigen() 'Anpassen der ListView

    End Sub

    Private Sub VergleichAnzeigen()
        Dim bKeineKoordinaten As Boolean
        Dim dEigeneBreite, dEigeneLaenge As Double
        StandortBerechnen(dEigeneLaenge, dEigeneBreite, bKeineKoordinaten)

        ListView1.BeginUpdate()                             'Zeichnen der ListView wegschalten
        ' The sorter is removed first, so adding each item does not trigger a sort.
        ListView1.ListViewItemSorter = Nothing              'evtl. vorhandene Sortierung aufheben
        ListView1.Sorting = System.Windows.Forms.SortOrder.None
        For Each ds As UKW_Datensatz In m_dicAendAlt        'alt geänderte Datensätze anzeigen
            ds.AnzeigenOhneVergleich(m_iTyp, bKeineKoordinaten, dEigeneBreite, dEigeneLaenge, True, enmAenderung.AltGeaendert)
        Next
        For Each ds As UKW_Datensatz In m_dicAendNeu        'neu geänderte Datensätze anzeigen
            ds.AnzeigenOhneVergleich(m_iTyp, bKeineKoordinaten, dEigeneBreite, dEigeneLaenge, True, enmAenderung.NeuGeaendert)
        Next
        For Each ds As UKW_Datensatz In m_dicNeu           'neue Datensätze anzeigen
            ds.AnzeigenOhneVergleich(m_iTyp, bKeineKoordinaten, dEigeneBreite, dEigeneLaenge, True, enmAenderung.Neueintrag)
        Next
        For Each ds As UKW_Datensatz In m_dicWeg           'weggefallene Datensätze anzeigen
            ds.AnzeigenOhneVergleich(m_iTyp, bKeineKoordinaten, dEigeneBreite, dEigeneLaenge, True, enmAenderung.WegEintrag)
        Next

        ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize) 'Breiten der Spalten anpassen
        ListView1.Columns.Item(0).Width = 0     'UniqueKey-Spalte auf die Breite 0 setzen
        ' These indices assume the comparison layout. 2 is Standort, and 3 is K for DAB/DVB/ATV or
        ' QRG for UKW. The final Sort is by column 2.
        m_lvwColumnSorter.SortColumn = 3
        m_lvwColumnSorter.Order = SortOrder.Ascending
        ListView1.ListViewItemSorter = Me.m_lvwColumnSorter 'Nach Standorte innerhalb Ä (alt), Ä (neu), weg und neu sortieren 
        ListView1.Sort()
        m_lvwColumnSorter.SortColumn = 2
        ListView1.Sort()    'Innerhalb der Standorte wieder nach dem Typ (alt, neu, korrigiert) sortieren   
        ListView1.EndUpdate()

    End Sub

    Private Sub btnDatei_Click(sender As Object, e As EventArgs) Handles btnDatei.Click
        Try
            Dim dDatum1, dDatum2 As Date
            If Form2.ShowDialog = Windows.Forms.DialogResult.OK Then       'Maske für die Auswahl der Datei 
                m_dDatum = Nothing                                     'Variable leeren, damit sie auf den Wert der eingelesenen Datei gesetzt werden kann
                m_bDatumVerschieden = False                            'anfangs wird gleiches Datum aller Datensätze angenommen

                ' After loading, only one mode has data. Either m_dicDatensaetze is set, or Alt
                ' and Neu are set. HoleDatensatz, rbWatt_CheckedChanged, btnAnzeigen_Click and
                ' btnLeeren_Click use m_dicDatensaetze Is Nothing to detect the comparison mode.
                ' If the dialog is cancelled, nothing is reset.
                m_dicDatensaetze = Nothing  'die Dictionaries auf Nothing setzen
                m_dicDatensaetzeAlt = Nothing
                m_dicDatensaetzeNeu = Nothing

                If String.IsNullOrEmpty(Form2.TextBox2.Text) Then                   ' nur die erste Datei angegeben

                    DatensaetzeEintragen(Form2.TextBox1.Text, True, m_dicDatensaetze, Nothing, enmTypen.Nichts)    ' Datensätze einlesen
                    'UI-Steuerelemente aktivieren
                    tbMaxDistanz.Enabled = True
                    tbMaxTage.Enabled = True
                    tbStandort.Enabled = True
                    cbLand.Enabled = True
                    cbBundesland.Enabled = True
                    tbQRGVon.Enabled = True
                    tbQRGBis.Enabled = True
                    btnLeeren.Enabled = True        'Knopf zum Leeren der Datenliste aktivieren
                    btnAnzeigen.Enabled = True      'Knopf zum Starten der Anzeigefunktion aktivieren
                Else                                                          ' die zweite Datei für die Vergleichsfunktion wurde angegeben
                    If DatensaetzeEintragen(Form2.TextBox1.Text, False, Nothing, m_dicDatensaetzeAlt, enmTypen.Nichts, dDatum1) Then 'die erste Datei
                        ' The second file gets the type found in the first file as iTypBisher.
                        ' Because of this, a different format is rejected, the columns are kept,
                        ' and the status labels are appended to instead of replaced.
                        If DatensaetzeEintragen(Form2.TextBox2.Text, False, Nothing, m_dicDatensaetzeNeu, m_iTyp, dDatum2) Then 'die zweite Datei
                            'UI-Steuerelemente deaktivieren
                            tbMaxDistanz.Enabled = False
                            tbMaxTage.Enabled = False
                            tbStandort.Enabled = False
                            cbLand.Enabled = False
                            cbBundesland.Enabled = False
                            tbQRGVon.Enabled = False
                            tbQRGBis.Enabled = False
                            btnLeeren.Enabled = False       'Knopf zum Leeren der Datenliste deaktivieren
                            btnAnzeigen.Enabled = False     'Knopf zum Starten der Anzeigefunktion deaktivieren

                            'die 2 neuen Variablen mit den Datumsangaben stehen nun fest
                            m_dDatum1 = dDatum1
                            m_dDatum2 = dDatum2
                            ' Equal dates fall into the Else branch, so the second file is then
                            ' treated as the older one. HoleDatensatz repeats this same test to
                            ' find the source dictionary, so both places must stay in step.
                            If dDatum1 < dDatum2 Then
                                Vergleichen(m_dicDatensaetzeAlt, m_dicDatensaetzeNeu)
                            Else
                                Vergleichen(m_dicDatensaetzeNeu, m_dicDatensaetzeAlt)
                            End If

                        End If
                    End If
                End If
            End If

        Catch ex As Exception ' eine Fehlermeldung anzeigen.
            MessageBox.Show(My.Resources.sFehlerDatei & Environment.NewLine & ex.Message, My.Resources.sTitelFehler, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Einträge in die ListView einlesen
    ''' </summary>
    ''' <param name="sDatei">Name der Einleesedatei</param>
    ''' <param name="bAltesDictionary">Soll das Dictionary neu aufgebaut oder bestehendes ergänzt werden</param>
    ''' <param name="dicDatensaetze"></param>
    ''' <param name="dicDSList">Verwendet bei der Vergleichsfunktion</param>
    Private Function DatensaetzeEintragen(ByVal sDatei As String, _
                                          ByVal bAltesDictionary As Boolean, _
                                          ByRef dicDatensaetze As Dictionary(Of Integer, UKW_Datensatz), _
                                          ByRef dicDSList As Dictionary(Of Integer, List(Of UKW_Datensatz)), _
                                          ByVal iTypBisher As enmTypen, _
                                          Optional ByRef dDatum As Date = Nothing) As Boolean
        Dim dDatumNeu As Date                       'Datum der weiteren Datei in der Vergleichsfunktion
        Dim bDatumNeuVerschieden As Boolean         'Unterschiede der Daten der weiteren Datei
        ' The file is read twice: once to count lines for the progress bar maximum, then again to
        ' parse.
        Dim oReader As New StreamReader(sDatei)   ' die angegebene CSV-Datei öffnen.
        Dim sZeile As String = oReader.ReadLine   'die erste Zeile einlesen

        'Falls Fehlerzeilen auftauchen, erst am Ende eine Messagebox damit anzeigen
        m_Fehlerzeilen = New List(Of String)

        'Sind Daten vorhanden ?
        If sZeile IsNot Nothing Then
            Select Case sZeile.PadRight(4).Substring(0, 4)
                Case m_sUKW
                    m_iTyp = enmTypen.UKW
                Case m_sDAB
                    m_iTyp = enmTypen.DAB
                Case m_sDVB
                    m_iTyp = enmTypen.DVB
                Case m_sATV
                    m_iTyp = enmTypen.ATV
                Case Else
                    MessageBox.Show(My.Resources.sFalschesFormat, My.Resources.sTitelFehler, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    oReader.Close()
                    Return False
            End Select

            'Vergleichen, ob nicht 2 verschiedene Dateiarten (UKW - TV - DAB) eingelesen werden sollen
            If bAltesDictionary = False AndAlso iTypBisher <> enmTypen.Nichts AndAlso m_iTyp <> iTypBisher Then
                MessageBox.Show("Formate passen nicht zusammen!", My.Resources.sTitelFehler, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                m_iTyp = enmTypen.Nichts
                oReader.Close()
                Return False
            End If

            ' Starts at 1 because the header line was already read. Example: header plus 99 lines
            ' gives 100.
            Dim iMaxZeilen As Integer = 1     'Zeilenanzahl in der Datei bestimmen

            ' In VB, comparing a String with = to Nothing is also True for "". So an empty line
            ' ends counting and parsing just like end of file, and later lines are ignored.
            Do Until oReader.ReadLine = Nothing
                iMaxZeilen += 1
            Loop
            oReader.Close()                 'Reader schließen
            If bAltesDictionary Then        'alte Tabelle aufbauen
                dicDatensaetze = New Dictionary(Of Integer, UKW_Datensatz)      'alte Tabelle initialisieren
                ToolStripStatusLabel1.Text = sDatei                             'Dateiname in der StatusStrip eintragen (anfangs neu setzen)
            Else        'in der Vergleichsfunktion soll nur die Dictionary neu aufgebaut werden, ToolStripStatusLabel1 soll dabei erhalten bleiben
                dicDSList = New Dictionary(Of Integer, List(Of UKW_Datensatz)) 'neue Tabelle initialisieren
                If iTypBisher = enmTypen.Nichts Then    'wenn die erste Datei eingelesen wird, den Dateinamen neu anzeigen
                    ToolStripStatusLabel1.Text = sDatei
                Else
                    ToolStripStatusLabel1.Text &= " / " & sDatei                'sonst den 2. Dateinamen hinzufügen
                End If
            End If

            oReader = New StreamReader(sDatei)  'Die CSV-Datei erneut öffnen.

            tbStandort.Text = m_sStandortfilter 'Standortfilter ist leer
            tbMaxDistanz.Text = String.Empty    'Alle Standorte anzeigen
            tbMaxTage.Text = String.Empty       'Alle Änderungsdaten anzeigen
            tbQRGBis.Text = String.Empty        'Bereich aufheben
            tbQRGVon.Text = String.Empty        'Bereich aufheben

            If iTypBisher = enmTypen.Nichts Then    'Nur bei der ersten Datei die ListView neu füllen
                ListView1.BeginUpdate()         'Zeichnen der ListView wegschalten
                ListView1.Items.Clear()         'Alle Items entfernen
                ListView1.Columns.Clear()       'Alle Spalten löschen

                'Neue Spalten einfügen
                SpaltenHinzufuegen(Not bAltesDictionary)

                ListView1.EndUpdate()           'Zeichnen wieder erlauben
            End If


            ' Every type sets all four values, so nothing carries over from a previously loaded
            ' file of another type. They are set before the parse loop starts.
            Select Case m_iTyp  'Wenn DAB / DVBT / Analog-TV geladen wurde, die Zählvariablen anpassen, UKW bleibt erhalten !!
                Case enmTypen.UKW
                    Variablen.a1 = a1werte.UKW
                    Variablen.a2 = a2werte.UKW
                    Variablen.a3 = a3werte.UKW
                    Variablen.a4 = a4werte.UKW
                Case enmTypen.DVB
                    Variablen.a1 = a1werte.DABDVBATV
                    Variablen.a2 = a2werte.DVB
                    Variablen.a3 = a3werte.DVBATV
                    Variablen.a4 = a4werte.DVB
                Case enmTypen.ATV
                    Variablen.a1 = a1werte.DABDVBATV
                    Variablen.a2 = a2werte.ATV
                    Variablen.a3 = a3werte.DVBATV
                    Variablen.a4 = a4werte.ATVDAB
                Case enmTypen.DAB
                    Variablen.a1 = a1werte.DABDVBATV
                    Variablen.a2 = a2werte.DAB
                    Variablen.a3 = a3werte.DAB
                    Variablen.a4 = a4werte.ATVDAB
            End Select

            cbLand.Items.Clear()
            cbBundesland.Items.Clear()

            'den Schritt berechnen. Beim 200sten Datensatz wird die Fortschrittsanzeige um 1 eine Einheit erhöht.
            Dim iSchritt As Integer = Math.Max(iMaxZeilen \ 200, 1)
            ProgressBar1.Value = 0          'Startwert auf 0
            ProgressBar1.Maximum = iMaxZeilen
            ProgressBar1.Visible = True
            ProgressBar1.Left = StatusStrip1.Left
            ProgressBar1.Top = StatusStrip1.Top
            ProgressBar1.Width = Me.Width

            m_bDatumVerschieden = False         'anfangs wird gleiches Datum aller Datensätze angenomme

            Dim iZaehler As Integer = 0
            Dim iUkey As Integer = 0            'die Laufnummer als Schlüssel für dic_Datensaetze
            Dim oNeu As UKW_Datensatz
            Dim oDSList As List(Of UKW_Datensatz)

            ' The header line is read again and passed to the record constructor like every other
            ' line. So iZaehler matches the line numbers of the file in error messages.
            sZeile = oReader.ReadLine       'die erste Zeile erneut einlesen
            Do Until sZeile = Nothing       'Datensätze einlesen und in die dic_Datensaetze eintragen
                iZaehler += 1               'wird noch für die Meldung von Fehlerzeilen gebraucht
                Try

                    Select Case m_iTyp          'neuen Datensatz anlegen
                        Case enmTypen.UKW
                            oNeu = New UKW_Datensatz(sZeile) 'anhand der Zeile wird das Objekt erzeugt
                        Case enmTypen.DVB
                            oNeu = New DVBT_Datensatz(sZeile)
                        Case enmTypen.ATV
                            oNeu = New Analog_Datensatz(sZeile)
                        Case enmTypen.DAB
                            oNeu = New DAB_Datensatz(sZeile)
                        Case Else
                            Return False
                    End Select

                    ' iUkey only counts lines that built a record, so keys are 0-based and have no
                    ' gaps. In the comparison they restart at 0 for each file. They are unique
                    ' within one file only.
                    oNeu.p_UniqueKey = iUkey    'UniqueKey auf iUkey setzen
                    If bAltesDictionary Then
                        dicDatensaetze.Add(iUkey, oNeu)     'Datensatz wird in dic_Datensaetze eingetragen. Die laufende Zahl iUkey ist der Schlüssel

                        If Not cbLand.Items.Contains(oNeu.p_Admin) Then cbLand.Items.Add(oNeu.p_Admin)  'Ländercode in CB aufnehmen
                        If Not cbBundesland.Items.Contains(oNeu.p_Bundesland) Then cbBundesland.Items.Add(oNeu.p_Bundesland) 'Bundeslandcode in CB aufnehmen
                    Else
                        ' Records sharing p_IDKey are grouped in one list, so several records per
                        ' key are kept.
                        If dicDSList.ContainsKey(oNeu.p_IDKey) Then 'wenn der Schlüssel schon da ist
                            dicDSList(oNeu.p_IDKey).Add(oNeu)       'an die Liste anhängen
                        Else                                        'wenn es den Schlüssel noch nicht gibt
                            oDSList = New List(Of UKW_Datensatz)    'neue Liste anlegen
                            oDSList.Add(oNeu)                       'neuen Eintrag hinzufügen
                            dicDSList.Add(oNeu.p_IDKey, oDSList)    'Eintrag in die Tabelle
                        End If
                    End If

                    iUkey += 1                  'UniqueKey eins hochzählen
                    ' The first file checks dates in the module fields. A second file uses local
                    ' variables, so the first file's date state is kept.
                    If iTypBisher = enmTypen.Nichts Then
                        If m_bDatumVerschieden = False Then 'die Datumsangaben müssen verglichen werden
                            ' Nothing is Date's default value here and marks "no date yet". The
                            ' first record's date becomes the reference.
                            If m_dDatum = Nothing Then m_dDatum = oNeu.p_Datum  'Wenn noch kein Datum gesetzt ist, wird es mit dem des neuen Datensatzes gesetzt
                            If m_dDatum <> oNeu.p_Datum Then m_bDatumVerschieden = True 'Wenn die neue Datum verschieden von dem letzten Datum ist, wird die Variable gesetzt
                        End If
                    Else
                        If bDatumNeuVerschieden = False Then 'die Datumsangaben müssen verglichen werden
                            If dDatumNeu = Nothing Then dDatumNeu = oNeu.p_Datum  'Wenn noch kein Datum gesetzt ist, wird es mit dem des neuen Datensatzes gesetzt
                            If dDatumNeu <> oNeu.p_Datum Then bDatumNeuVerschieden = True 'Wenn die neue Datum verschieden von dem letzten Datum ist, wird die Variable gesetzt
                        End If
                    End If

                    If iUkey Mod iSchritt = 0 Then 'Der Schritt wird auf iSchritt gesetzt um die Datei-Einlesedauer zu verkürzen
                        ProgressBar1.Increment(iSchritt)
                    End If
                Catch ex As Exception
                    ' Length > 33 keeps Substring(4, 30) in range, since 4 + 30 = 34 characters.
                    ' The message shows characters 4 to 33.
                    If sZeile.Length > 33 Then
                        m_Fehlerzeilen.Add("Zeile " & iZaehler & ": " & sZeile.Substring(4, 30))
                    Else
                        m_Fehlerzeilen.Add("Zeile " & iZaehler & ": kein Inhalt")
                    End If
                End Try
                sZeile = oReader.ReadLine
            Loop
            oReader.Close()                 'Reader schließen

            ProgressBar1.Visible = False

            If bAltesDictionary Then        'ComboBoxen für Land und Bundesland sortieren und mit dem Wert "Alle" in Position 0 füllen
                ' Switching Sorted on sorts the collected entries once. Switching it off again
                ' keeps the "all" entry inserted below at index 0 instead of sorting it in.
                cbLand.Sorted = True
                cbBundesland.Sorted = True
                cbLand.Sorted = False
                cbBundesland.Sorted = False
                cbLand.Items.Insert(0, My.Resources.sAlleLaender)
                cbBundesland.Items.Insert(0, My.Resources.sAlleBundeslaender)
                ' Index 0 is the "all" entry. btnAnzeigen_Click treats any index below 1 as no
                ' filter.
                cbLand.SelectedIndex = 0
                cbBundesland.SelectedIndex = 0
            End If

            If bAltesDictionary Then
                If m_bDatumVerschieden = False Then         'wenn alle Datensätze das gleiche Datum haben, nur dieses anzeigen
                    ToolStripStatusLabel1.Text &= " (" & m_dDatum.ToString("d") & ")" 'Wenn das Datum bei allen Datensätzen gleich ist, wird es angezeigt
                    ' Only in single mode, and only when all records share one date. The shown
                    ' columns then depend on m_bDatumVerschieden, which is also passed to
                    ' Anzeigen.
                    ListView1.Columns.RemoveByKey("VODatum")                'Spalte für das Einzeldatum der Veröffentlichung nicht anzeigen
                Else
                    ToolStripStatusLabel1.Text &= My.Resources.sDatumVerschieden 'Wenn das Datum verschieden ist, wird es gemeldet
                End If
                ToolStripStatusLabel2.Text = String.Format(My.Resources.sDatensaetze, 0, dicDatensaetze.Count) 'Anzahl der eingelesenen Datensaetze anzeigen
            Else                                            'in der Vergleichfunktion
                If iTypBisher = enmTypen.Nichts Then
                    If m_bDatumVerschieden = False Then         'wenn alle Datensätze das gleiche Datum haben, nur dieses anzeigen
                        ToolStripStatusLabel1.Text &= " (" & m_dDatum.ToString("d") & ")" 'Wenn das Datum bei allen Datensätzen gleich ist, wird es angezeigt
                        ' dDatum is only set when all records of the file share one date.
                        ' Otherwise it stays Nothing. If both files have mixed dates, both values
                        ' are Nothing, and the first file counts as the newer one.
                        dDatum = m_dDatum
                    Else
                        ToolStripStatusLabel1.Text &= My.Resources.sDatumVerschieden 'Wenn das Datum verschieden ist, wird es gemeldet
                    End If
                    ToolStripStatusLabel2.Text = "Datensätze: " & iUkey 'Anzahl der eingelesenen Datensaetze
                Else
                    If bDatumNeuVerschieden = False Then         'wenn alle Datensätze das gleiche Datum haben, nur dieses anzeigen
                        ToolStripStatusLabel1.Text &= " (" & dDatumNeu.ToString("d") & ")" 'Wenn das Datum bei allen Datensätzen gleich ist, wird es angezeigt
                        dDatum = dDatumNeu
                    Else
                        ToolStripStatusLabel1.Text &= My.Resources.sDatumVerschieden 'Wenn das Datum verschieden ist, wird es gemeldet
                    End If
                    ToolStripStatusLabel2.Text &= " / " & iUkey 'Anzahl der eingelesenen Datensaetze
                End If
            End If
        Else
            oReader.Close()
            MessageBox.Show(My.Resources.sDateiLeer, My.Resources.sTitelHinweis, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return False
        End If

        ' All failed lines are shown in one message after reading, not one message per line.
        If m_Fehlerzeilen.Count > 0 Then
            Dim sAlleFehler As String = String.Join(Environment.NewLine, m_Fehlerzeilen)
            MessageBox.Show(My.Resources.sZeilenfehler & Environment.NewLine & sAlleFehler, My.Resources.sTitelFehler, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        ' Line errors do not make the load fail. Only an empty file, an unknown header or
        ' mismatched formats return False.
        Return True

    End Function

    Private Sub SpaltenHinzufuegen(ByVal bVergleich As Boolean)

        ' Width 0 hides this column, but its value stays the item Text, which HoleDatensatz reads
        ' as the key.
        ListView1.Columns.Add("UniqueKey", 0)
        ' Only in the comparison. All later columns shift by one, which is why VergleichAnzeigen
        ' can use fixed indices 2 and 3.
        If bVergleich Then ListView1.Columns.Add("Vergleich", "Vgl", -2)
        ListView1.Columns.Add("Standort", -2)
        ' Subitems map to columns by position. This order has to match the order in which each
        ' row's subitems are added.
        If Not m_iTyp = enmTypen.UKW Then ListView1.Columns.Add("K", -2)
        ListView1.Columns.Add("QRG", -2)
        ListView1.Columns.Add("St", -2)
        ListView1.Columns.Add("L WGS", -2)
        ListView1.Columns.Add("B WGS", -2)
        ListView1.Columns.Add("L", -2)
        ListView1.Columns.Add("B", -2)
        ListView1.Columns.Add("HSL", -2)
        ListView1.Columns.Add("ANT", -2)
        ListView1.Columns.Add("ERPH", "ERP H", -2)
        ListView1.Columns.Add("ERPV", "ERP V", -2)
        ListView1.Columns.Add("Pol.", -2)
        ListView1.Columns.Add("D/ND", -2)
        ListView1.Columns.Add("DIST", -2)
        If m_iTyp = enmTypen.DVB OrElse m_iTyp = enmTypen.DAB Then ListView1.Columns.Add("SFN", -2)
        If m_iTyp = enmTypen.DAB Then ListView1.Columns.Add("WI95", -2)
        If Not m_iTyp = enmTypen.UKW Then
            ListView1.Columns.Add("M1", -2)
            ListView1.Columns.Add("M2", -2)
            ListView1.Columns.Add("M3", -2)
            ListView1.Columns.Add("M4", -2)
            If m_iTyp = enmTypen.DVB OrElse m_iTyp = enmTypen.ATV Then ListView1.Columns.Add("M5", -2)
        End If
        ' 36 columns in 10° steps: 0, 10 … 350. The keys "ERPH 0" to "ERPV 350" are looked up by
        ' name in btnAnzeigen_Click.
        For i As Integer = 0 To 35 '-> 0 - 359°
            ListView1.Columns.Add("ERPH " & 10 * i, "ERPH " & 10 * i & "°", -2)
        Next i
        For i As Integer = 0 To 35 '-> 0 - 359°
            ListView1.Columns.Add("ERPV " & 10 * i, "ERPV " & 10 * i & "°", -2)
        Next i
        ListView1.Columns.Add("HEFF MAX", -2)
        For i As Integer = 0 To 35 '-> 0 - 359°
            ListView1.Columns.Add("HEFF " & 10 * i & "°", -2)
        Next i
        ListView1.Columns.Add("ADM", -2)
        ' HoleDatensatz finds this column by its key "ID", not by the header text.
        ListView1.Columns.Add("ID", "Key", -2)
        ListView1.Columns.Add("VODatum", "VÖ", -2)
        ListView1.Columns.Add("Änd", -2)


        ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize) 'Breiten der Spalten anpassen
        ListView1.Columns.Item(0).Width = 0     'UniqueKey-Spalte auf die Breite 0 setzen
    End Sub

    Private Sub btnAnzeigen_Click(sender As Object, e As EventArgs) Handles btnAnzeigen.Click
        Try
            If m_dicDatensaetze Is Nothing Then Exit Sub    'Schutz verschachtelter Abfragen

            'Datum der Änderung soll nicht alter sein als ...
            Dim iTage As Integer
            ' Non-numeric input leaves 0, the same as an empty field.
            Integer.TryParse(tbMaxTage.Text, iTage)
            'Distanz zum Standort darf nicht grösser sein als: (in km)
            Dim iDistanz As Integer
            Integer.TryParse(tbMaxDistanz.Text, iDistanz)

            'Falls Fehler beim Konvertieren auftreten
            Dim dQRGVon As Double
            Dim dQRGBis As Double

            'Prüfen, ob die Frequenzangaben gültig sind
            If Not String.IsNullOrEmpty(tbQRGVon.Text) AndAlso Not Double.TryParse(tbQRGVon.Text, dQRGVon) OrElse tbQRGVon.Text.Contains(".") Then
                tbQRGVon.BackColor = Color.Yellow 'hier stimmmt etwas nicht
                tbQRGVon.Focus()
                Exit Sub
            End If
            If Not String.IsNullOrEmpty(tbQRGBis.Text) AndAlso Not Double.TryParse(tbQRGBis.Text, dQRGBis) OrElse tbQRGBis.Text.Contains(".") Then
                tbQRGBis.BackColor = Color.Yellow 'hier stimmmt etwas nicht
                tbQRGBis.Focus()
                Exit Sub
            End If

            Dim sStandortfilter As String           'String für DS.Anzeigen
            ' The placeholder text counts as an empty location filter.
            If m_sStandortfilter = tbStandort.Text Then
                sStandortfilter = String.Empty
            Else
                sStandortfilter = tbStandort.Text
            End If

            Dim sLand As String
            If cbLand.SelectedIndex < 1 Then
                sLand = Nothing
            Else
                sLand = cbLand.SelectedItem.ToString
            End If

            Dim sBundesland As String
            If cbBundesland.SelectedIndex < 1 Then
                sBundesland = Nothing
            Else
                sBundesland = cbBundesland.SelectedItem.ToString
            End If

            Dim bKeineKoordinaten As Boolean
            Dim dEigeneBreite, dEigeneLaenge As Double              'Mein Standort

            StandortBerechnen(dEigeneLaenge, dEigeneBreite, bKeineKoordinaten)

            ' The warning only appears for more than 5000 records when nothing narrows the list.
            ' That means a location filter under 3 characters, no country, state or day limit, no
            ' usable distance and no frequency range.
            If m_dicDatensaetze.Count > 5000 AndAlso sStandortfilter.Length < 3 AndAlso sLand Is Nothing AndAlso sBundesland Is Nothing AndAlso iTage = 0 Then 'Textsuche in langer Datei !!
                If iDistanz = 0 OrElse bKeineKoordinaten = True Then
                    If String.IsNullOrEmpty(tbQRGVon.Text) AndAlso String.IsNullOrEmpty(tbQRGBis.Text) Then
                        Dim dr As DialogResult = MessageBox.Show(My.Resources.sAnzeigeDauert, My.Resources.sTitelAchtung, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                        If dr = Windows.Forms.DialogResult.No Then Exit Sub
                    End If
                End If
            End If

            ' Sorting is turned off while filling and set again afterwards with column 0 and Order
            ' None.
            m_lvwColumnSorter.SortColumn = 0
            m_lvwColumnSorter.Order = SortOrder.None
            ListView1.Sorting = System.Windows.Forms.SortOrder.None
            ListView1.ListViewItemSorter = Nothing   'evtl. vorhandene Sortierung aufheben

            ' Items are not cleared before a run. "No hits" is therefore detected by the count
            ' staying the same.
            Dim iAnzahl As Integer = ListView1.Items.Count

            tbQRGVon.BackColor = tbMaxDistanz.BackColor
            tbQRGBis.BackColor = tbMaxDistanz.BackColor
            'den Schritt berechnen. Beim 200sten Datensatz wird die Fortschrittsanzeige um 1 eine Einheit erhöht.
            Dim iSchritt As Integer = Math.Max(m_dicDatensaetze.Count \ 200, 1)
            ProgressBar1.Value = 0          'Startwert auf 0
            ProgressBar1.Maximum = m_dicDatensaetze.Count
            ProgressBar1.Visible = True
            ProgressBar1.Left = StatusStrip1.Left
            ProgressBar1.Top = StatusStrip1.Top
            ProgressBar1.Width = Me.Width

            Dim oTemp As UKW_Datensatz
            Dim iZaehler As Integer

            ListView1.BeginUpdate()                             'Zeichnen der ListView wegschalten

            For Each kvpTemp As KeyValuePair(Of Integer, UKW_Datensatz) In m_dicDatensaetze
                oTemp = kvpTemp.Value                           'Aus dem aktuellen Paar kommt der betrachtete Datensatz
                If oTemp.Anzeigen(sStandortfilter, sLand, sBundesland, dEigeneLaenge, dEigeneBreite, _
                                  bKeineKoordinaten, iTage, iDistanz, dQRGVon, dQRGBis, m_iTyp, m_bDatumVerschieden) _
                Then
                    ' This runs right after the first hit is added, and only when the list was
                    ' empty before this run.
                    If ListView1.Items.Count = 1 Then 'Breiten der Spalten nach der ersten Anzeige anpassen

                        ListView1.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize) 'Breiten der Spalten anpassen
                        'alle ERPx-Werte werden gleich breit angezeigt
                        Dim iBreite As Integer = Math.Max(ListView1.Columns("ERPH").Width, ListView1.Columns("ERPV").Width)
                        For i As Integer = 0 To 35 '-> ERPH 0 und ERPV 0 bis ERPH 350 und ERPV 350
                            If ListView1.Columns("ERPH " & 10 * i).Width > iBreite Then iBreite = ListView1.Columns("ERPH " & 10 * i).Width
                            If ListView1.Columns("ERPV " & 10 * i).Width > iBreite Then iBreite = ListView1.Columns("ERPV " & 10 * i).Width
                        Next i
                        ListView1.Columns("ERPH").Width = iBreite
                        ListView1.Columns("ERPV").Width = iBreite
                        For i As Integer = 0 To 35 '-> ERPH 0 und ERPV 0 bis ERPH 350 und ERPV 350
                            ListView1.Columns("ERPH " & 10 * i).Width = iBreite
                            ListView1.Columns("ERPV " & 10 * i).Width = iBreite
                        Next i
                    End If
                End If

                iZaehler += 1
                ' Example: 10,000 records give a step of 50, so the bar advances by 50 every 50
                ' records.
                If iZaehler = iSchritt Then     'alle x mal den Fortschrittsbalken fortsetzen
                    iZaehler = 0
                    ProgressBar1.Increment(iSchritt)
                End If
            Next kvpTemp
            ProgressBar1.Visible = False

            ' Every branch ends the BeginUpdate started above.
            If ListView1.Items.Count = iAnzahl Then         'wenn keine Anzeigeeinträge gefunden wurden
                MessageBox.Show(My.Resources.sKeineEintraege, My.Resources.sTitelHinweis, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ListView1.EndUpdate()                       'Zeichnen der ListView wieder erlauben
            ElseIf ListView1.Items.Count > 0 Then           'bei der Anzeige den ersten Eintrag anwählen
                ListView1.AutoResizeColumn(1, ColumnHeaderAutoResizeStyle.HeaderSize) 'Breiten der Spalten anpassen
                ' The AutoResize call above could give the hidden key column a width again.
                ListView1.Columns.Item(0).Width = 0     'UniqueKey-Spalte auf die Breite 0 setzen
                ListView1.EndUpdate()                   'Zeichnen der ListView wieder erlauben
                ListView1.Focus()
                ListView1.Items(0).Selected = True
            Else
                ListView1.EndUpdate()                   'Zeichnen der ListView wieder erlauben
            End If
            m_lvwColumnSorter.SortColumn = 0
            m_lvwColumnSorter.Order = SortOrder.None
            ListView1.ListViewItemSorter = Me.m_lvwColumnSorter
            ToolStripStatusLabel2.Text = String.Format(My.Resources.sDatensaetze, ListView1.Items.Count, m_dicDatensaetze.Count) 'Anzahl der gefilterten Einträge

        Catch ex As Exception ' eine Fehlermeldung anzeigen.
            MessageBox.Show(My.Resources.sFehlerAnzeigen & Environment.NewLine & ex.Message, My.Resources.sTitelFehler, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Mein Standort muss umgerechnet werden
    ''' </summary>
    ''' <param name="dMeineBreite">Zurück gelieferter Wert der Nördlichen Breite </param>
    ''' <param name="dMeineLaenge">Zurück gelieferter Wert der Östlichen Länge</param>
    ''' <param name="bKeineKoordinaten">Meldet Misserfolg durch TRUE, Erfolg durch FALSE </param>
    ''' <remarks>Alle meine Breiten- und Längenkoordinaten liegen auf der Nördlichen und Östlichen Halbkugel</remarks>
    Private Sub StandortBerechnen(ByRef dMeineLaenge As Double, ByRef dMeineBreite As Double, ByRef bKeineKoordinaten As Boolean)
        Dim sBreite(), sLaenge() As String
        Dim bOstlaenge As Boolean
        ' tbEigeneBreite holds the east/west value and ends up in dMeineLaenge. tbEigeneLaenge
        ' holds the north value and ends up in dMeineBreite. Lowercasing accepts "E", "W" and "N"
        ' in either case.
        If tbEigeneBreite.Text.ToLower.Contains("e") Then '-> bOstlaenge ist dann True
            sBreite = Split(tbEigeneBreite.Text.ToLower, "e") 'Zerlegung der Breite in Teile bei östlich (10E5813)
            bOstlaenge = True
        Else
            sBreite = Split(tbEigeneBreite.Text.ToLower, "w") 'Zerlegung der Breite in Teile bei westlich (10W5813)
            bOstlaenge = False
        End If

        sLaenge = Split(tbEigeneLaenge.Text.ToLower, "n") 'Zerlegung der Breite in Teile bei nördlich (49N1207)

        Dim dEigeneOstBreite, dEigeneNordLaenge As Double
        Dim dMin, dSek, dMinNord, dSekNord As Double
        ' If parsing fails, the output values are not touched, so callers keep their own starting
        ' values.
        bKeineKoordinaten = True    'anfangs wird immer fehlerhaft angenommen, nur bei erfolgreicher Berechemung wird False gesetzt
        ' The format is degrees, a direction letter, then exactly four digits for minutes and
        ' seconds. Example: "10E5813" gives 10 + 58/60 + 13/3600 = 10.9703°, which is 0.19147 rad.
        ' "50N0000" gives 0.8727 rad. Any other shape, including south, leaves bKeineKoordinaten
        ' True.
        If sBreite.Count = 2 AndAlso sLaenge.Count = 2 AndAlso _
                    sBreite(1).Length = 4 AndAlso sLaenge(1).Length = 4 AndAlso _
        Double.TryParse(sBreite(0), dEigeneOstBreite) AndAlso Double.TryParse(sBreite(1).Substring(0, 2), dMin) AndAlso _
            Double.TryParse(sBreite(1).Substring(2), dSek) AndAlso Double.TryParse(sLaenge(0), dEigeneNordLaenge) AndAlso _
            Double.TryParse(sLaenge(1).Substring(0, 2), dMinNord) AndAlso Double.TryParse(sLaenge(1).Substring(2), dSekNord) Then 'So sieht eine ortsfeste Angabe aus
            'Umrechnen in einen Variablentyp der dem zu vergleichenden Ausgangswert des Datensatzes entspricht
            '(Grad in Dezimalwert umrechnen * Pi) / 180 -> In Rad umrechnen (Berechnungen erfolgen ausschließlich in Rad !!)
            dMeineLaenge = ((dEigeneOstBreite + dMin / 60 + dSek / 3600) * Math.PI / 180)
            ' West is stored as a negative angle.
            If Not bOstlaenge Then
                dMeineLaenge *= -1
            End If
            dMeineBreite = ((dEigeneNordLaenge + dMinNord / 60 + dSekNord / 3600) * Math.PI / 180)
            bKeineKoordinaten = False
        End If

    End Sub

    Private Sub btnLeeren_Click(sender As Object, e As EventArgs) Handles btnLeeren.Click
        If Not m_dicDatensaetze Is Nothing Then
            ListView1.Items.Clear()
            ToolStripStatusLabel2.Text = String.Format(My.Resources.sDatensaetze, 0, m_dicDatensaetze.Count) 'Anzahl der eingelesenen Datensaetze anzeigen
        End If
    End Sub

    ''' <summary>
    ''' Closing the main form ends the program and raises FormClosing and FormClosed, so the
    ''' confirmation question applies here too and the own location is saved.
    ''' </summary>
    Private Sub btnEnde_Click(sender As Object, e As EventArgs) Handles btnEnde.Click
        ' Anwendung beenden, wenn auf diesen Knopf geklickt wird.
        Me.Close()
    End Sub

    Private Sub BNetzAViewer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The question is only asked when rows are displayed.
        If Not ListView1.Items.Count = 0 Then           'wenn ListView nicht leer ist, muss nachgefragt werden, ob das Programm beendet werden soll
            If MessageBox.Show(My.Resources.sBeendenFrage, Me.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub BNetzAViewer_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' The raw text is saved even if it cannot be parsed. BNetzAViewer_Load falls back to
            ' defaults only when a value is empty or cannot be read.
            My.Settings.Eigene_Breite = tbEigeneBreite.Text   'Die Koordinaten vom Programmende werden gespeichert
            My.Settings.Eigene_Laenge = tbEigeneLaenge.Text

        Catch ex As Exception    ' eine Fehlermeldung anzeigen.
            MessageBox.Show(My.Resources.sKoordinatenspeicherFehler & Environment.NewLine & ex.Message, My.Resources.sTitelFehler, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub BNetzAViewer_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged       'Änderung der Form-Größe
        ' Below 1200 px the frequency controls move to a second row, and the list starts at 99
        ' instead of 70.
        If Me.Width < 1200 Then 'wenn die Form kleiner als 1200 px ist, wird die 2. Zeile mit Parameter eingerückt
            Label7.Location = New Drawing.Point(12, 75)
            tbQRGVon.Location = New Drawing.Point(90, 72)
            lblHzVon.Location = New Drawing.Point(162, 75)
            Label4.Location = New Drawing.Point(212, 75)
            tbQRGBis.Location = New Drawing.Point(290, 72)
            lblHzBis.Location = New Drawing.Point(362, 75)
            ListView1.Top = 99
        Else
            Label7.Location = New Drawing.Point(854, 17)
            tbQRGVon.Location = New Drawing.Point(932, 14)
            lblHzVon.Location = New Drawing.Point(1004, 17)
            Label4.Location = New Drawing.Point(854, 46)
            tbQRGBis.Location = New Drawing.Point(932, 43)
            lblHzBis.Location = New Drawing.Point(1004, 46)
            ListView1.Top = 70
        End If
        ListView1.Height = Me.Height - ListView1.Top - ToolStripStatusLabel1.Height - 40    'Höhe der ListView nach der Größe der Form
        ListView1.Width = Me.Width - 30                                                     'Breite der ListView nach der Größe der Form
    End Sub

#End Region

#Region "ListView: Sortieren, Items anzeigen und Key bestimmen, Key.DoubleClick und Key.Press(Space), Tastaturbelegung"

    Private Sub ListView1_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles ListView1.ColumnClick
        ' Hier wird untersucht, auf welche Spalte geklickt wurde
        Dim iSpalte As Integer = e.Column

        If e.Column = Me.m_lvwColumnSorter.SortColumn Then
            ' Die Spalte steht schon im Mittelpunkt des Interesses. Jetzt kann also in 2. Runde 
            ' die Richtung gedreht werden.
            If Me.m_lvwColumnSorter.Order = SortOrder.Ascending Then
                Me.m_lvwColumnSorter.Order = SortOrder.Descending
            Else
                Me.m_lvwColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' eine neue gewählte Spalte wird sortiert. Zuerst der Wert bei den Feldgrößen in Meter
            If ListView1.Columns(iSpalte).Text.StartsWith("ERP") OrElse _
                ListView1.Columns(iSpalte).Text.StartsWith("HEFF") OrElse _
                ListView1.Columns(iSpalte).Text.Equals("HSL") OrElse _
                ListView1.Columns(iSpalte).Text.Equals("ANT") OrElse ListView1.Columns(iSpalte).Text.Equals("Änd") Then
                ' Columns with numeric values start with the largest first.
                Me.m_lvwColumnSorter.Order = SortOrder.Descending
                ' Standardwert für die zweite Runde: fallend
            Else
                Me.m_lvwColumnSorter.Order = SortOrder.Ascending
            End If
            ' Die Spaltennummer wird nach dem Anklicken definiert - 
            ' braucht man Zwischenspeicher wie bei der Richtung nicht.
            Me.m_lvwColumnSorter.SortColumn = e.Column
        End If

        ' Both flags only apply to this one Sort and are reset right after. Later sorts, such as
        ' in VergleichAnzeigen or rbWatt_CheckedChanged, do not inherit them.
        If ListView1.Columns(iSpalte).Text.Equals("HSL") OrElse ListView1.Columns(iSpalte).Text.Contains("HEFF") Then 'bei HSL und HEFF auch negative Zahlen erlauben
            m_lvwColumnSorter.bAuchNegativ = True
        End If
        If ListView1.Columns(iSpalte).Text.Equals("Änd") Then 'bei der Änderung eine spezielle Suche benötigt wegen der "Jahre" Notation, die mit "20" anfängt oder eben nicht
            m_lvwColumnSorter.bDatum = True
        End If

        ' Und dann das Resultat in Action umsetzen
        ListView1.Sort()
        m_lvwColumnSorter.bDatum = False            'Spezialoption zurücksetzen
        m_lvwColumnSorter.bAuchNegativ = False      'Spezialoption zurücksetzen

    End Sub

    ''' <summary>
    ''' Selecting all on focus lets typing replace the value, including the placeholder in
    ''' tbStandort.
    ''' </summary>
    Private Sub tbMaxDistanz_GotFocus(sender As Object, e As EventArgs) Handles tbMaxDistanz.GotFocus, tbMaxTage.GotFocus, _
        tbEigeneBreite.GotFocus, tbEigeneLaenge.GotFocus, tbQRGVon.GotFocus, tbQRGBis.GotFocus, tbStandort.GotFocus
        CType(sender, TextBox).SelectAll()
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        If ListView1.SelectedIndices.Count = 0 Then
            MessageBox.Show(My.Resources.sDatensatzWaehlen, My.Resources.sTitelHinweis, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub

        End If
        Dim oDatensatz As UKW_Datensatz
        Dim iMax As Integer

        iMax = ListView1.SelectedItems.Count
        ' The list is started fresh for each export run.
        Variablen.col_Diagrammdateien = New List(Of String)                'Liste erzeugen
        For i As Integer = 0 To iMax - 1
            oDatensatz = HoleDatensatz(ListView1.SelectedItems(i))  'Den Datensatz holen
            oDatensatz.ErzeugeDiagramm(m_iTyp)                      'Diagramm erzeugen
        Next
        MessageBox.Show(String.Format(My.Resources.sGespeichert, iMax), My.Resources.sTitelHinweis, MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Both radio buttons are on the form itself, so choosing dBW also fires this handler by
    ''' unchecking rbWatt.
    ''' </summary>
    Private Sub rbWatt_CheckedChanged(sender As Object, e As EventArgs) Handles rbWatt.CheckedChanged
        If ListView1.Items.Count > 0 Then
            ' The sort column and order are saved because btnAnzeigen_Click resets the sorter to
            ' column 0.
            Dim iTempSortColumn As Integer = m_lvwColumnSorter.SortColumn
            Dim iTempOrder As SortOrder = m_lvwColumnSorter.Order

            ListView1.Items.Clear()     'Bereinigung der Items
            ' In single mode the current filters are applied again, which can bring back the
            ' large-list question. In the comparison the stored result lists are redrawn.
            If Not m_dicDatensaetze Is Nothing Then
                btnAnzeigen.PerformClick()
            Else
                VergleichAnzeigen()
            End If
            m_lvwColumnSorter.SortColumn = iTempSortColumn
            m_lvwColumnSorter.Order = iTempOrder
            ListView1.Sort()
        End If
    End Sub

    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick './Key.DoubleClick-Abschnitt
        'in die Google-Maps-Anzeige springen und Frequenz und ERP-Werte anzeigen (Ein Doppelklick auf irgendeine Spalte oder Zeile)
        HoleDatensatz(ListView1.SelectedItems(0)).ZeigeGoogle()
    End Sub

    Private Sub ListView1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ListView1.KeyPress
        If e.KeyChar.Equals(" "c) AndAlso ListView1.SelectedItems.Count > 0 Then
            'in die Google-Maps-Anzeige springen und Frequenz und ERP-Werte anzeigen ( Ein Druck auf die Leertaste)
            HoleDatensatz(ListView1.SelectedItems(0)).ZeigeGoogle()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' In single mode the item Text is the dictionary key. In the comparison, the Vergleich text
    ''' picks the older or newer file, the ID column picks the list, and the UniqueKey picks the
    ''' record in it. Keys only repeat across the two files. The label texts must match what the
    ''' Vergleich column shows. Returns Nothing if nothing matches.
    ''' </summary>
    Private Function HoleDatensatz(ByVal oTemp As ListViewItem) As UKW_Datensatz
        'Die Funktion gibt den übergebenen Datensatz zurück. Die Herkunft ist unterschiedlich
        If Not m_dicDatensaetze Is Nothing Then        'in diesem Fall sind UniqueKey und Key identisch
            Return m_dicDatensaetze.Item(CInt(oTemp.Text)) 'Datensatz holen
        Else
            Dim iVergleich As Integer
            Dim iKey As Integer

            Dim ilNr As Integer = ListView1.Columns("Vergleich").Index 'in welcher Spalte steht Ä (neu) usw.
            Dim iKeyNr As Integer = ListView1.Columns("ID").Index 'in welcher Spalte steht der Key

            Dim sVergleich As String = oTemp.SubItems(ilNr).Text
            Dim lTemp As List(Of UKW_Datensatz)
            If sVergleich = "Ä (alt)" OrElse sVergleich = "weg" Then
                ' Same date test as in btnDatei_Click, so "Ä (alt)" and "weg" always come from the
                ' older file.
                If m_dDatum1 < m_dDatum2 Then
                    lTemp = m_dicDatensaetzeAlt(Integer.Parse(oTemp.SubItems(iKeyNr).Text))
                Else
                    lTemp = m_dicDatensaetzeNeu(Integer.Parse(oTemp.SubItems(iKeyNr).Text))
                End If
            ElseIf sVergleich = "Ä (neu)" OrElse sVergleich = "neu" Then
                If m_dDatum1 < m_dDatum2 Then
                    lTemp = m_dicDatensaetzeNeu(Integer.Parse(oTemp.SubItems(iKeyNr).Text))
                Else
                    lTemp = m_dicDatensaetzeAlt(Integer.Parse(oTemp.SubItems(iKeyNr).Text))
                End If
            Else
                lTemp = Nothing
            End If

            If Not lTemp Is Nothing Then
                iVergleich = Integer.Parse(oTemp.Text)
                For i As Integer = 0 To lTemp.Count - 1
                    iKey = lTemp.Item(i).p_UniqueKey
                    If iVergleich = iKey Then Return lTemp.Item(i)
                Next i
            End If

        End If
        Return Nothing

    End Function

    ''' <summary>
    ''' Same validity rule as in btnAnzeigen_Click, but shown while typing.
    ''' </summary>
    Private Sub tbQRGBis_TextChanged(sender As Object, e As EventArgs) Handles tbQRGBis.TextChanged, tbQRGVon.TextChanged

        Dim oTB As TextBox = CType(sender, TextBox)
        Dim dQRG As Double

        If Not String.IsNullOrEmpty(oTB.Text) AndAlso Not Double.TryParse(oTB.Text, dQRG) OrElse oTB.Text.Contains(".") Then
            oTB.BackColor = Color.Yellow 'hier stimmmt etwas nicht
        Else
            oTB.BackColor = tbStandort.BackColor 'Hintergrundfarbe wieder herstellen
        End If

    End Sub


End Class
