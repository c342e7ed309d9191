''' <summary>
''' Record for a service other than FM radio (DAB, DVB, ATV), adding a channel and four mode fields
''' to the base record.
''' </summary>
Public Class Nicht_UKW
    Inherits UKW_Datensatz

    Private kanal As String
    Private modus(3) As String

    ''' <summary>
    ''' The line is cut at fixed character positions reaching up to index 138, so a shorter line
    ''' makes Substring throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub New(ByVal inhalt As String)
        MyBase.New(inhalt)

        'Diese Merkmale sind für alle Nicht-UKW-Dienste identisch
        kanal = inhalt.Substring(34, 3)
        Dim iTyp As enmTypen = If(TypeOf Me Is DAB_Datensatz, enmTypen.DAB, If(TypeOf Me Is DVBT_Datensatz, enmTypen.DVB, enmTypen.ATV))
        Select Case iTyp
            Case enmTypen.DAB
                modus(0) = inhalt.Substring(92, 1)
                modus(1) = inhalt.Substring(93, 1)
            Case Else
                modus(0) = inhalt.Substring(92, 2)
                modus(1) = inhalt.Substring(94, 1)
        End Select

        'Nun kommen die Unterschiede, abhängig vom Typ
        Select Case iTyp
            Case enmTypen.DVB
                modus(2) = inhalt.Substring(95, 8)
                modus(3) = inhalt.Substring(103, 1)
            Case enmTypen.ATV
                modus(2) = inhalt.Substring(95, 4)
                modus(3) = inhalt.Substring(99, 8)
            Case enmTypen.DAB
                modus(2) = inhalt.Substring(94, 8)
                modus(3) = inhalt.Substring(132, 6)
        End Select
    End Sub

    Private Overloads Sub AnzeigenErgaenzung(ByVal iTyp As enmTypen, ByVal iOffset As Integer)
        'Hier sattelt sich die Eintragung der spezifischen Merkmale an die 
        'allgemeinen Anzeige-Methode an.

        'Die Position der Textboxen in der ListView ergibt sich aus dem Datensatztyp
        'und der Anzahl der zuvor ggf. ausgegebenen Vergleichs-Spalten (offset).

        BNetzAViewer.ListView1.Items.Item(BNetzAViewer.ListView1.Items.Count - 1).SubItems.Item(2 + iOffset).Text = kanal
        ' The four mode columns start at a type-dependent shift. For example DAB with offset 1
        ' fills columns 19 to 22, and ATV with offset 0 fills 16 to 19. Any other type keeps shift
        ' 0.
        Dim iBasis As Integer
        Select Case iTyp
            Case enmTypen.DAB : iBasis = 2
            Case enmTypen.DVB : iBasis = 1
            Case enmTypen.ATV : iBasis = 0
        End Select
        ' Always writes into the last row of ListView1, so the base display must have added that
        ' row first.
        For i As Integer = 0 To 3
            BNetzAViewer.ListView1.Items.Item(BNetzAViewer.ListView1.Items.Count - 1).SubItems.Item(16 + iOffset + iBasis + i).Text = modus(i)
        Next
    End Sub

    ''' <summary>
    ''' Offset 1 here, offset 0 in Anzeigen, matching one extra column in this layout.
    ''' </summary>
    Public Overrides Sub AnzeigenOhneVergleich(ByVal iTyp As enmTypen, _
                                               ByVal bKeineKoordinaten As Boolean, _
                                               ByVal dMeineBreite As Double, _
                                               ByVal dMeineLaenge As Double, _
                                               ByVal bVODatum As Boolean, _
                                               ByVal iAenderung As enmAenderung)
        'Zuerst die allgemeinen Funktionen ausführen
        MyBase.AnzeigenOhneVergleich(iTyp, bKeineKoordinaten, dMeineBreite, dMeineLaenge, bVODatum, iAenderung)

        'Spezifische Informationen (Kanal & Modus) in allgemeine Liste anhängen
        AnzeigenErgaenzung(iTyp, 1)
    End Sub

    Public Overrides Function Anzeigen(ByVal vergleich As String, _
                            ByVal vland As String, _
                            ByVal vbland As String, _
                            ByVal meineLaenge As Double, _
                            ByVal meineBreite As Double, _
                            ByVal bKeineKoordinaten As Boolean, _
                            ByVal abstand As Integer, _
                            ByVal maxdist As Integer, _
                            ByVal qrgvon As Double, _
                            ByVal qrgbis As Double, _
                            ByVal iTyp As enmTypen, _
                            ByVal bVODatum As Boolean) As Boolean
        ' The extra columns are filled only when the base call accepted and listed the record,
        ' otherwise they would land in the previous row.
        If MyBase.Anzeigen(vergleich, vland, vbland, meineLaenge, meineBreite, bKeineKoordinaten, abstand, maxdist, qrgvon, qrgbis, iTyp, bVODatum) Then
            'Wenn der Datensatz innerhalb des eingegebenen Anzeigeradius liegt, dann
            'Spezifische Informationen (Kanal & Modus) in allgemeine Liste anhängen
            AnzeigenErgaenzung(iTyp, 0)
            Return True
        Else
            'sonst nicht
            Return False
        End If
    End Function

    Public ReadOnly Property p_Kanal() As String
        Get
            Return kanal
        End Get
    End Property

End Class
