''' <summary>
''' Adds two 20-character text fields, taken from fixed positions of the raw line, to the ListView
''' row that the Nicht_UKW base class creates. Both display overrides call the base first and then a
''' shared helper that writes into the last row. The unfiltered view uses columns one further to the
''' right.
''' </summary>
Public Class DAB_Datensatz : Inherits Nicht_UKW

    Private sfn As String
    Private wi95 As String

    Public Sub New(ByVal inhalt As String)
        MyBase.New(inhalt)
        ' The fields are indexes 112–131 and 138–157, so the line needs at least 158 characters.
        ' Padding spaces are kept because Substring does not trim.
        sfn = inhalt.Substring(112, 20)
        wi95 = inhalt.Substring(138, 20)
    End Sub

    ''' <summary>
    ''' An iOffset of 0 targets columns 16 and 17, and 1 targets columns 17 and 18. The row must
    ''' already have been added by the base call.
    ''' </summary>
    Private Sub AnzeigenErgaenzung(ByVal iOffset As Integer)

        BNetzAViewer.ListView1.Items.Item(BNetzAViewer.ListView1.Items.Count - 1).SubItems(16 + iOffset).Text = sfn
        BNetzAViewer.ListView1.Items.Item(BNetzAViewer.ListView1.Items.Count - 1).SubItems(17 + iOffset).Text = wi95

    End Sub

    Public Overrides Sub AnzeigenOhneVergleich(ByVal iTyp As enmTypen, ByVal bKeineKoordinaten As Boolean, ByVal dMeineBreite As Double, ByVal dMeineLaenge As Double, ByVal bVODatum As Boolean, ByVal iAenderung As enmAenderung)

        MyBase.AnzeigenOhneVergleich(iTyp, bKeineKoordinaten, dMeineBreite, dMeineLaenge, bVODatum, iAenderung)
        AnzeigenErgaenzung(1)

    End Sub

    Public Overrides Function Anzeigen(ByVal vergleich As String, ByVal vland As String, ByVal vbland As String, ByVal meineLaenge As Double, ByVal meineBreite As Double, ByVal bKeineKoordinaten As Boolean, ByVal abstand As Integer, ByVal maxdist As Integer, ByVal qrgvon As Double, ByVal qrgbis As Double, ByVal iTyp As enmTypen, ByVal bVODatum As Boolean) As Boolean

        If MyBase.Anzeigen(vergleich, vland, vbland, meineLaenge, meineBreite, bKeineKoordinaten, abstand, maxdist, qrgvon, qrgbis, iTyp, bVODatum) = True Then
            ' Offset 0 is used because the filtered view has no extra column before these fields.
            AnzeigenErgaenzung(0)
            Return True
        Else
            Return False
        End If

    End Function

End Class
