' Reads one fixed-width text record describing a transmitter and turns it into a ListView row, an
' antenna-pattern file or a map lookup. The constructor slices the record into fields and converts
' the ERP decibel values to linear values. Anzeigen applies the user's filters before adding a
' row; AnzeigenOhneVergleich adds the row with no filtering. Both compute the distance and hand it
' to AnzeigenNachVergleich, which writes the cells in a fixed column order. The module fields
' a1–a4 shift the parse offsets, and col_Diagrammdateien records the diagram file names already
' used, so both must be set before objects are built or diagrams written.
Imports System.IO

Public Class UKW_Datensatz

#Region "Eigenschaften"
    Private sStandort As String
    Private sFrequenz As String
    Private sStatus As String
    Private sLaengeWGS As String
    Private sBreiteWGS As String
    Private sLand As String
    Private sBundesland As String
    Private sHeightSeaLevel As String
    Private sAntennenhoehe As String
    ''' <summary>
    ''' ERP in decibels as read from the record; the matching Watt field holds 10^(dB/10), so 20.0
    ''' gives 100.
    ''' </summary>
    Private dERPH As Double
    Private dERPHWatt As Double
    Private dERPV As Double
    Private dERPVWatt As Double
    Private sPolarisation As String
    Private sCharakteristik As String
    Private dEntfernung As Double
    ''' <summary>
    ''' Bounds 0 to 35 give 36 pattern samples per polarisation, each read from a 5-character slot.
    ''' </summary>
    Private dERPHFeld(35) As Double
    Private dERPHWattFeld(35) As Double
    Private dERPVFeld(35) As Double
    Private dERPVWattFeld(35) As Double
    Private sHEFFMax As String
    ''' <summary>
    ''' Kept as raw 5-character strings and only displayed, never parsed.
    ''' </summary>
    Private sHEFFWerte(35) As String
    Private sAdministration As String
    Private sKey As Integer
    Private dtVeroeffentlichung As Date
    Private dtAenderung As Date
    ''' <summary>
    ''' Publication date minus change date, in whole days; used by the age filter in Anzeigen.
    ''' </summary>
    Private iTageAbstand As Integer
    ''' <summary>
    ''' Assigned by the caller through p_UniqueKey; it becomes the first column of the row.
    ''' </summary>
    Private sUniquekey As Integer
#End Region

#Region "Konstruktor"
    ''' <summary>
    ''' Every offset after the location field adds one of the shared shifts a1–a4, so the same code
    ''' reads records whose blocks start at different columns; a record too short for any offset
    ''' throws from Substring.
    ''' </summary>
    Public Sub New(inhalt As String)
        sStandort = inhalt.Substring(4, 30).TrimEnd
        ' The dot is turned into a comma before storing, so the later CDbl calls read the number
        ' correctly only under a culture whose decimal separator is the comma.
        sFrequenz = inhalt.Substring(34 + a1, 9).Replace(".", ",")
        sStatus = inhalt.Substring(43 + a1, 3)
        sLaengeWGS = inhalt.Substring(61 + a1, 8)
        sBreiteWGS = inhalt.Substring(69 + a1, 7)
        sLand = inhalt.Substring(76 + a1, 3)
        sBundesland = inhalt.Substring(79 + a1, 2)
        sHeightSeaLevel = inhalt.Substring(81 + a1, 5)
        sAntennenhoehe = inhalt.Substring(86 + a1, 3)
        sPolarisation = inhalt.Substring(119 + a3, 1)

        ' "H" fills only the horizontal values and "V" only the vertical ones; any other letter is
        ' treated as mixed, and both are parsed.
        If sPolarisation.Equals("H") Then
            dERPH = Double.Parse(inhalt.Substring(89 + a2, 5).Replace(".", ","))
            dERPHWatt = 10 ^ (dERPH / 10)
        ElseIf sPolarisation.Equals("V") Then
            dERPV = Double.Parse(inhalt.Substring(94 + a2, 5).Replace(".", ","))
            dERPVWatt = 10 ^ (dERPV / 10)
        Else
            dERPH = Double.Parse(inhalt.Substring(89 + a2, 5).Replace(".", ","))
            dERPHWatt = 10 ^ (dERPH / 10)
            dERPV = Double.Parse(inhalt.Substring(94 + a2, 5).Replace(".", ","))
            dERPVWatt = 10 ^ (dERPV / 10)
        End If

        sCharakteristik = inhalt.Substring(120 + a3, 1)

        If sPolarisation.Equals("H") Then
            For i = 0 To 35
                ' Horizontal samples start at 121+a3 and step by 5; 36 slots end exactly at
                ' 301+a3, where the vertical block begins.
                dERPHFeld(i) = Double.Parse(inhalt.Substring(121 + i * 5 + a3, 5).Replace(".", ","))
                dERPHWattFeld(i) = 10 ^ (dERPHFeld(i) / 10)
            Next
        ElseIf sPolarisation.Equals("V") Then
            For i = 0 To 35
                dERPVFeld(i) = Double.Parse(inhalt.Substring(301 + i * 5 + a3, 5).Replace(".", ","))
                dERPVWattFeld(i) = 10 ^ (dERPVFeld(i) / 10)
            Next
        Else
            For i = 0 To 35
                dERPHFeld(i) = Double.Parse(inhalt.Substring(121 + i * 5 + a3, 5).Replace(".", ","))
                dERPHWattFeld(i) = 10 ^ (dERPHFeld(i) / 10)
                dERPVFeld(i) = Double.Parse(inhalt.Substring(301 + i * 5 + a3, 5).Replace(".", ","))
                dERPVWattFeld(i) = 10 ^ (dERPVFeld(i) / 10)
            Next
        End If

        ' The maximum follows the vertical block, which ends at 481+a3; its 36 values then run
        ' from 486+a3.
        sHEFFMax = inhalt.Substring(481 + a3, 5)

        For i = 0 To 35
            sHEFFWerte(i) = inhalt.Substring(486 + i * 5 + a3, 5)
        Next

        sAdministration = inhalt.Substring(675 + a4, 3)
        sKey = Integer.Parse(inhalt.Substring(678 + a4, 7))
        ' Passing Nothing as the format provider uses the current culture; the pattern fixes the
        ' layout, e.g. 01.02.2020.
        dtVeroeffentlichung = Date.ParseExact(inhalt.Substring(685 + a4, 10), "dd.MM.yyyy", Nothing)
        dtAenderung = Date.ParseExact(inhalt.Substring(695 + a4, 10), "dd.MM.yyyy", Nothing)
        iTageAbstand = (dtVeroeffentlichung - dtAenderung).Days
    End Sub
#End Region

#Region "Publics"
    Public ReadOnly Property p_Bundesland As String
        Get
            p_Bundesland = Me.sBundesland
        End Get
    End Property

    Public ReadOnly Property p_Admin As String
        Get
            p_Admin = Me.sAdministration
        End Get
    End Property

    Public ReadOnly Property p_Datum As Date
        Get
            p_Datum = Me.dtVeroeffentlichung
        End Get
    End Property

    Public ReadOnly Property p_IDKey As Integer
        Get
            p_IDKey = Me.sKey
        End Get
    End Property

    Public ReadOnly Property p_Aenderung As Date
        Get
            p_Aenderung = Me.dtAenderung
        End Get
    End Property

    Public Property p_UniqueKey As Integer
        Get
            p_UniqueKey = sUniquekey
        End Get
        Set(value As Integer)
            sUniquekey = value
        End Set
    End Property
#End Region

#Region "Anzeigen()"

    ''' <summary>
    ''' Column order is fixed. For non-UKW types an empty cell after the location and five or six
    ''' empty cells after the distance keep UKW rows aligned with the columns the other types fill.
    ''' Each polarisation always gets two ERP cells and two blocks of 36 pattern cells, left empty
    ''' when absent.
    ''' </summary>
    Private Sub AnzeigenNachVergleich(iTyp As enmTypen, bKeineKoordinaten As Boolean, dEntfernung2 As Double, bVODatum As Boolean, iAenderung As enmAenderung)
        With BNetzAViewer.ListView1
            Dim liViewLine As ListViewItem
            liViewLine = .Items.Add(Me.sUniquekey.ToString)

            ' Only the four named values add a cell; Anzeigen passes 0, which adds none here.
            Select Case iAenderung
                Case enmAenderung.AltGeaendert
                    liViewLine.SubItems.Add("Ä (alt)")
                Case enmAenderung.NeuGeaendert
                    liViewLine.SubItems.Add("Ä (neu)")
                Case enmAenderung.Neueintrag
                    liViewLine.SubItems.Add("neu")
                Case enmAenderung.WegEintrag
                    liViewLine.SubItems.Add("weg")
            End Select

            liViewLine.SubItems.Add(Me.sStandort)

            If iTyp <> enmTypen.UKW Then liViewLine.SubItems.Add(String.Empty)

            liViewLine.SubItems.Add(Me.sFrequenz)
            liViewLine.SubItems.Add(Me.sStatus)
            liViewLine.SubItems.Add(Me.sLaengeWGS)
            liViewLine.SubItems.Add(Me.sBreiteWGS)
            liViewLine.SubItems.Add(Me.sLand)
            liViewLine.SubItems.Add(Me.sBundesland)
            liViewLine.SubItems.Add(Me.sHeightSeaLevel)
            liViewLine.SubItems.Add(Me.sAntennenhoehe)

            ' The radio button picks the units: linear values with three decimals padded to 11
            ' characters, or decibels with one decimal padded to 5.
            If Not BNetzAViewer.rbDBW.Checked Then
                If Me.sPolarisation.Equals("H") Then
                    liViewLine.SubItems.Add(Me.dERPHWatt.ToString("0.000").PadLeft(11))
                    liViewLine.SubItems.Add(String.Empty)
                ElseIf Me.sPolarisation.Equals("V") Then
                    liViewLine.SubItems.Add(String.Empty)
                    liViewLine.SubItems.Add(Me.dERPVWatt.ToString("0.000").PadLeft(11))
                Else
                    liViewLine.SubItems.Add(Me.dERPHWatt.ToString("0.000").PadLeft(11))
                    liViewLine.SubItems.Add(Me.dERPVWatt.ToString("0.000").PadLeft(11))
                End If
            Else
                If Me.sPolarisation.Equals("H") Then
                    liViewLine.SubItems.Add(Me.dERPH.ToString("0.0").PadLeft(5))
                    liViewLine.SubItems.Add(String.Empty)
                ElseIf Me.sPolarisation.Equals("V") Then
                    liViewLine.SubItems.Add(String.Empty)
                    liViewLine.SubItems.Add(Me.dERPV.ToString("0.0").PadLeft(5))
                Else
                    liViewLine.SubItems.Add(Me.dERPH.ToString("0.0").PadLeft(5))
                    liViewLine.SubItems.Add(Me.dERPV.ToString("0.0").PadLeft(5))
                End If
            End If

            liViewLine.SubItems.Add(Me.sPolarisation)
            liViewLine.SubItems.Add(Me.sCharakteristik)

            ' Without coordinates, the distance cell reads "n.b." instead of the passed value.
            If Not bKeineKoordinaten Then
                liViewLine.SubItems.Add(dEntfernung2.ToString("0.000").PadLeft(8))
            Else
                liViewLine.SubItems.Add("n.b.")
            End If

            If iTyp <> enmTypen.UKW Then
                For i = 0 To 4
                    liViewLine.SubItems.Add(String.Empty)
                Next
                ' ATV rows get five filler cells here and the other non-UKW types get six.
                If Not iTyp = enmTypen.ATV Then liViewLine.SubItems.Add(String.Empty)
            End If

            If Not BNetzAViewer.rbDBW.Checked Then
                If Me.sPolarisation.Equals("H") Then
                    For i = 0 To 35
                        liViewLine.SubItems.Add(Me.dERPHWattFeld(i).ToString("0.000").PadLeft(11))
                    Next
                    For i = 0 To 35
                        liViewLine.SubItems.Add(String.Empty)
                    Next
                ElseIf Me.sPolarisation.Equals("V") Then
                    For i = 0 To 35
                        liViewLine.SubItems.Add(String.Empty)
                    Next
                    For i = 0 To 35
                        liViewLine.SubItems.Add(Me.dERPVWattFeld(i).ToString("0.000").PadLeft(11))
                    Next
                Else
                    For i = 0 To 35
                        liViewLine.SubItems.Add(Me.dERPHWattFeld(i).ToString("0.000").PadLeft(11))
                    Next
                    For i = 0 To 35
                        liViewLine.SubItems.Add(Me.dERPVWattFeld(i).ToString("0.000").PadLeft(11))
                    Next
                End If
            Else
                If Me.sPolarisation.Equals("H") Then
                    For i = 0 To 35
                        liViewLine.SubItems.Add(Me.dERPHFeld(i).ToString("0.0").PadLeft(5))
                    Next
                    For i = 0 To 35
                        liViewLine.SubItems.Add(String.Empty)
                    Next
                ElseIf Me.sPolarisation.Equals("V") Then
                    For i = 0 To 35
                        liViewLine.SubItems.Add(String.Empty)
                    Next
                    For i = 0 To 35
                        liViewLine.SubItems.Add(Me.dERPVFeld(i).ToString("0.0").PadLeft(5))
                    Next
                Else
                    For i = 0 To 35
                        liViewLine.SubItems.Add(Me.dERPHFeld(i).ToString("0.0").PadLeft(5))
                    Next
                    For i = 0 To 35
                        liViewLine.SubItems.Add(Me.dERPVFeld(i).ToString("0.0").PadLeft(5))
                    Next
                End If
            End If

            liViewLine.SubItems.Add(Me.sHEFFMax)

            For i = 0 To 35
                liViewLine.SubItems.Add(Me.sHEFFWerte(i))
            Next

            liViewLine.SubItems.Add(Me.sAdministration)
            liViewLine.SubItems.Add(Me.sKey.ToString)
            ' The publication date column appears only when the caller asks for it; the change
            ' date is always added.
            If bVODatum Then liViewLine.SubItems.Add(Me.dtVeroeffentlichung.ToString("d"))
            liViewLine.SubItems.Add(Me.dtAenderung.ToString("d"))
        End With
    End Sub

    ''' <summary>
    ''' Filters nest, and a row is added only when every test passes: location contains sVergleich,
    ''' administration and state match unless Nothing, record age is within iAbstand unless 0,
    ''' distance is within iMaxdist unless 0, and the frequency fits the QRG fields. Returns True
    ''' only when a row was added.
    ''' </summary>
    Public Overridable Function Anzeigen(sVergleich As String, sVLand As String, sVBLand As String, dMeineLaenge As Double,
                                         dMeineBreite As Double, bKeineKoordinaten As Boolean, iAbstand As Integer,
                                         iMaxdist As Integer, iQRGVon As Double, iQRGBis As Double, iTyp As enmTypen,
                                         bVODatum As Boolean) As Boolean
        Dim dBreite, dLaenge As Double
        Dim dEntferung1, dEntfernung2 As Double

        ' An empty sVergleich matches every location, because String.Contains returns True for an
        ' empty string.
        If Me.sStandort.Contains(sVergleich) Then
            If sVLand Is Nothing OrElse Me.sAdministration.Equals(sVLand) Then
                If sVBLand Is Nothing OrElse Me.sBundesland.Equals(sVBLand) Then
                    If iAbstand = 0 OrElse Me.iTageAbstand <= iAbstand Then
                        ' Without coordinates, dEntfernung2 stays 0, so a non-zero iMaxdist never
                        ' excludes the record.
                        If Not bKeineKoordinaten Then
                            ' Longitude text is 3 degree digits, a hemisphere letter at index 3,
                            ' then 2 minute and 2 second digits; "008E3015" gives 8 + 30/60 +
                            ' 15/3600 = 8.504° before the radian conversion. Only a W flips the
                            ' sign.
                            dLaenge = (CDbl(Me.sLaengeWGS.Substring(0, 3)) + CDbl(Me.sLaengeWGS.Substring(4, 2)) / 60 + CDbl(Me.sLaengeWGS.Substring(6, 2)) / 3600) * Math.PI / 180
                            If Me.sLaengeWGS.Substring(3, 1) = "W" Then
                                dLaenge = -dLaenge
                            End If
                            ' Latitude uses 2 degree digits and a letter at index 2; "49N3000"
                            ' gives 49.5°. The letter is not read, so the value is never negated.
                            ' dMeineBreite and dMeineLaenge must already be in radians.
                            dBreite = (CDbl(Me.sBreiteWGS.Substring(0, 2)) + CDbl(Me.sBreiteWGS.Substring(3, 2)) / 60 + CDbl(Me.sBreiteWGS.Substring(5, 2)) / 3600) * Math.PI / 180
                            ' Spherical law of cosines: the cosine of the central angle between
                            ' the caller's position and the site.
                            dEntferung1 = Math.Sin(dMeineBreite) * Math.Sin(dBreite) + Math.Cos(dMeineBreite) * Math.Cos(dBreite) * Math.Cos((dLaenge - dMeineLaenge))
                            ' atan(-x/sqrt(1-x²)) + 2·atan(1) equals acos(x), the central angle,
                            ' which is then scaled by 6378.388. For identical points x = 1, the
                            ' division gives -Infinity, atan gives -π/2, and the result is 0.
                            dEntfernung2 = 6378.388 * (Math.Atan(-dEntferung1 / (Math.Sqrt(-dEntferung1 * dEntferung1 + 1))) + 2 * Math.Atan(1))
                        End If
                        If iMaxdist = 0 OrElse iMaxdist >= dEntfernung2 Then
                            ' Both QRG boxes empty passes everything. Both filled means an
                            ' inclusive range. If only "von" is filled, the frequency must equal
                            ' iQRGVon exactly (87.5 passes, 88 fails); if only "bis" is filled, it
                            ' must equal iQRGBis. The text boxes decide which case applies; the
                            ' numeric parameters supply the bounds.
                            If BNetzAViewer.tbQRGVon.Text.Equals(String.Empty) AndAlso BNetzAViewer.tbQRGBis.Text.Equals(String.Empty) OrElse
                                (CDbl(Me.sFrequenz) >= iQRGVon AndAlso CDbl(Me.sFrequenz) <= iQRGBis AndAlso
                                 Not BNetzAViewer.tbQRGBis.Text.Equals(String.Empty) AndAlso
                                 Not BNetzAViewer.tbQRGVon.Text.Equals(String.Empty)) OrElse
                                (BNetzAViewer.tbQRGBis.Text.Equals(String.Empty) AndAlso
                                 CDbl(Me.sFrequenz) = iQRGVon) OrElse
                                (BNetzAViewer.tbQRGVon.Text.Equals(String.Empty) AndAlso
                                 CDbl(Me.sFrequenz) = iQRGBis) Then
                                'Keine QRG gesetzt oder Eintrag liegt in der Range.
                                Me.AnzeigenNachVergleich(iTyp, bKeineKoordinaten, dEntfernung2, bVODatum, CType(0, enmAenderung))
                                Return True
                            End If
                        End If
                    End If
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Used when the filters are bypassed, e.g. to show change-comparison results; it computes the
    ''' same distance as Anzeigen and passes iAenderung through so the change column is filled.
    ''' </summary>
    Public Overridable Sub AnzeigenOhneVergleich(iTyp As enmTypen, bKeineKoordinaten As Boolean,
                                                 dMeineBreite As Double, dMeineLaenge As Double, bVODatum As Boolean,
                                                 iAenderung As enmAenderung)
        Dim dBreite, dLaenge, dEntferung1, dEntfernung2 As Double

        If Not bKeineKoordinaten Then
            dLaenge = (CDbl(Me.sLaengeWGS.Substring(0, 3)) + CDbl(Me.sLaengeWGS.Substring(4, 2)) / 60 + CDbl(Me.sLaengeWGS.Substring(6, 2)) / 3600) * Math.PI / 180
            If Me.sLaengeWGS.Substring(3, 1) = "W" Then
                dLaenge = -dLaenge
            End If
            dBreite = (CDbl(Me.sBreiteWGS.Substring(0, 2)) + CDbl(Me.sBreiteWGS.Substring(3, 2)) / 60 + CDbl(Me.sBreiteWGS.Substring(5, 2)) / 3600) * Math.PI / 180
            dEntferung1 = Math.Sin(dMeineBreite) * Math.Sin(dBreite) + Math.Cos(dMeineBreite) * Math.Cos(dBreite) * Math.Cos((dLaenge - dMeineLaenge))
            dEntfernung2 = 6378.388 * (Math.Atan(-dEntferung1 / (Math.Sqrt(-dEntferung1 * dEntferung1 + 1))) + 2 * Math.Atan(1))
        End If
        Me.AnzeigenNachVergleich(iTyp, bKeineKoordinaten, dEntfernung2, bVODatum, iAenderung)
    End Sub
#End Region

#Region "Antennendiagramm"
    ''' <summary>
    ''' A mixed-polarisation record writes two files, each normalised to its own polarisation's ERP;
    ''' a single polarisation writes one file.
    ''' </summary>
    Public Sub ErzeugeDiagramm(iTyp As enmTypen)
        If Me.sPolarisation.Equals("V") Then
            Me.schreibe(Me.dERPV, Me.sPolarisation, iTyp)
        ElseIf Me.sPolarisation.Equals("H") Then
            Me.schreibe(Me.dERPH, Me.sPolarisation, iTyp)
        Else
            Me.schreibe(Me.dERPH, "H", iTyp)
            Me.schreibe(Me.dERPV, "V", iTyp)
        End If
    End Sub

    ''' <summary>
    ''' Writes 360 lines: each of the 36 samples minus max, then 9 points linearly interpolated
    ''' toward the next sample, with sample 35 wrapping to sample 0. For samples -2 and -7 relative
    ''' to max the step is -0.5, giving -2, -2.5 … -6.5.
    ''' </summary>
    Private Sub schreibe(max As Double, schreibpol As String, iTyp As enmTypen)
        Try
            'Diagramm zeichnen & schreiben
            Dim i, j As Integer
            Dim dVerlauf, dErp, sekanz As Double
            Dim sFrequenz1, sStatus, sStandort, diagramm As String
            Dim sAnzerp As String
            sStatus = Me.sStatus.Trim()
            sStandort = Me.sStandort.Replace(" ", String.Empty)
            If iTyp = enmTypen.UKW Then
                ' Under a comma culture, "89,5" becomes 89.5 and then "895"; non-UKW types must be
                ' Nicht_UKW instances, or the cast throws into the Catch below.
                sFrequenz1 = CDbl(Me.sFrequenz).ToString.Replace(",", String.Empty)
            Else
                sFrequenz1 = DirectCast(Me, Nicht_UKW).p_Kanal.Trim
            End If
            If schreibpol = "H" Then
                sAnzerp = dERPHWatt.ToString("0")
            Else
                sAnzerp = dERPVWatt.ToString("0")
            End If

            ' The file name is relative, so it lands in the current directory, e.g.
            ' Standort_895_H_Status_1000.ant.
            Dim Dateiende = sStandort & "_" & sFrequenz1 & "_" & schreibpol & "_" & sStatus & "_" & sAnzerp & ".ant"

            i = 1
            ' The loop strips the last four characters (".ant") and appends a counter: "A.ant"
            ' becomes "A_1.ant", and if that is also taken it becomes "A_1_2.ant". Registering the
            ' name in the shared list makes later calls avoid it.
            While col_Diagrammdateien.Contains(Dateiende)
                Dateiende = Left(Dateiende, Len(Dateiende) - 4) & "_" & i & ".ant"
                i += 1
            End While
            col_Diagrammdateien.Add(Dateiende)

            Dim sr As New StreamWriter(Dateiende)
            If schreibpol = "H" Then    'Horizontal
                For i = 0 To 35 Step 1
                    dVerlauf = Me.dERPHFeld(i) - max
                    diagramm = dVerlauf.ToString("0.##")
                    ' Decimal commas become dots so the file content does not depend on the UI
                    ' culture.
                    diagramm = diagramm.Replace(",", ".")
                    sr.WriteLine(diagramm)
                    If i < 35 Then dErp = Me.dERPHFeld(i + 1) - max Else dErp = Me.dERPHFeld(0) - max
                    sekanz = (dErp - dVerlauf) / 10
                    For j = 1 To 9 Step 1
                        dErp = dVerlauf + j * sekanz
                        diagramm = dErp.ToString("0.##")
                        diagramm = diagramm.Replace(",", ".")
                        sr.WriteLine(diagramm)
                    Next
                Next i
            ElseIf schreibpol = "V" Then    'Vertikal
                For i = 0 To 35 Step 1
                    dVerlauf = Me.dERPVFeld(i) - max
                    diagramm = dVerlauf.ToString("0.##")
                    diagramm = diagramm.Replace(",", ".")
                    sr.WriteLine(diagramm)
                    If i < 35 Then dErp = Me.dERPVFeld(i + 1) - max Else dErp = Me.dERPVFeld(0) - max
                    sekanz = (dErp - dVerlauf) / 10
                    For j = 1 To 9 Step 1
                        dErp = dVerlauf + j * sekanz
                        diagramm = dErp.ToString("0.##")
                        diagramm = diagramm.Replace(",", ".")
                        sr.WriteLine(diagramm)
                    Next
                Next
            End If
            sr.Close()
        Catch ex As Exception
            ' Any failure, including a bad cast or an I/O error, ends in this message box with no
            ' rethrow.
            MessageBox.Show("Das Antennendiagramm konnte nicht gespeichert werden.", "Fehler")
        End Try
    End Sub
#End Region

#Region "GoogleMaps"
    ''' <summary>
    ''' Converts the stored degree-minute-second text to signed decimal degrees and opens a Google
    ''' Maps query for it through the shell, with the location name as the label.
    ''' </summary>
    Public Sub ZeigeGoogle()
        Dim sBreite, sLaenge, sStandort As String
        Dim dBreite, dLaenge As Double
        sStandort = Me.sStandort.Replace("(", "").Replace(")", "").Trim
        sLaenge = Me.sLaengeWGS
        sBreite = Me.sBreiteWGS
        ' Any longitude without "E" is taken as west and negated; the latitude is always positive.
        If sLaenge.Contains("E") Then
            dLaenge = CDbl(sLaenge.Substring(0, 3)) + CDbl(sLaenge.Substring(4, 2)) / 60 + CDbl(sLaenge.Substring(6, 2)) / 3600
        Else
            dLaenge = -(CDbl(sLaenge.Substring(0, 3)) + CDbl(sLaenge.Substring(4, 2)) / 60 + CDbl(sLaenge.Substring(6, 2)) / 3600)
        End If

        dBreite = CDbl(sBreite.Substring(0, 2)) + CDbl(sBreite.Substring(3, 2)) / 60 + CDbl(sBreite.Substring(5, 2)) / 3600

        ' Decimal commas are replaced so the coordinates use the dot form the query expects;
        ' parentheses were removed from the name so they do not clash with the label's own
        ' brackets.
        Dim target As String = "http://maps.google.de/maps?q=" & dBreite.ToString.Replace(",", ".") & ",+" & dLaenge.ToString.Replace(",", ".") & "+(" & sStandort & ")&iwloc=A&hl=de"
        Process.Start(target)
    End Sub
#End Region

End Class
