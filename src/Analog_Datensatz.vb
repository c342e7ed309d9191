''' <summary>
''' Extends the Nicht_UKW record with one single-character field cut from the raw input line. Both
''' display paths let the base class add the row first and then write the field into the last row of
''' the ListView. The field goes to column 20 after filtered display and to column 21 after
''' unfiltered display.
''' </summary>
Public Class Analog_Datensatz : Inherits Nicht_UKW

    Private modus5 As String

    Public Sub New(ByVal inhalt As String)
        MyBase.New(inhalt)
        ' This reads the character at index 107, so the input must hold at least 108 characters or
        ' Substring throws.
        modus5 = inhalt.Substring(107, 1)
    End Sub

    Public Overrides Sub AnzeigenOhneVergleich(ByVal iTyp As enmTypen, ByVal bKeineKoordinaten As Boolean, ByVal dMeineBreite As Double, ByVal dMeineLaenge As Double, ByVal bVODatum As Boolean, ByVal iAenderung As enmAenderung)

        MyBase.AnzeigenOhneVergleich(iTyp, bKeineKoordinaten, dMeineBreite, dMeineLaenge, bVODatum, iAenderung)
        ' After the base call, which adds the row; the "Vgl" column puts the field one column further
        ' right than in Anzeigen.
        BNetzAViewer.ListView1.Items.Item(BNetzAViewer.ListView1.Items.Count - 1).SubItems(21).Text = modus5

    End Sub

    Public Overrides Function Anzeigen(ByVal vergleich As String, ByVal vland As String, ByVal vbland As String, ByVal meineLaenge As Double, ByVal meineBreite As Double, ByVal bKeineKoordinaten As Boolean, ByVal abstand As Integer, ByVal maxdist As Integer, ByVal qrgvon As Double, ByVal qrgbis As Double, ByVal iTyp As enmTypen, ByVal bVODatum As Boolean) As Boolean


        ' The field is written only when the base accepted the record, because writing otherwise
        ' would overwrite whatever row is currently last.
        If MyBase.Anzeigen(vergleich, vland, vbland, meineLaenge, meineBreite, bKeineKoordinaten, abstand, maxdist, qrgvon, qrgbis, iTyp, bVODatum) = True Then
            BNetzAViewer.ListView1.Items.Item(BNetzAViewer.ListView1.Items.Count - 1).SubItems(20).Text = modus5
            Return True
        Else
            Return False
        End If

    End Function

End Class
