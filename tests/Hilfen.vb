Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports BNetzA_UKW

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One run of the program for a test, on a thread of its own: there the default form instances
''' (My.Forms) are new. A timer answers the program's modal dialogs: Form2 with the next pair of
''' paths from Dateien (Nothing cancels), a message box with the next answer from Antworten (OK
''' when none is left), and notes each message box text in Meldungen.
''' </summary>
Friend Class Sitzung
    Public ReadOnly Dateien As New Queue(Of String())
    Public ReadOnly Antworten As New Queue(Of DialogResult)
    Public ReadOnly Meldungen As New List(Of String)
    Public Form2Gezeigt As Boolean
    Private WithEvents m_Timer As New System.Windows.Forms.Timer With {.Interval = 20}
    Private m_bAntwortUnterwegs As Boolean

    ReadOnly Property Viewer As BNetzAViewer
        Get
            Return BNetzA_UKW.My.MyProject.Forms.BNetzAViewer
        End Get
    End Property

    Shared Sub Starte(test As Action(Of Sitzung))
        Dim fehler As Exception = Nothing
        Dim t As New Thread(Sub()
                                Dim s As New Sitzung
                                Try
                                    s.m_Timer.Start()
                                    test(s)
                                Catch ex As Exception
                                    fehler = ex
                                Finally
                                    s.m_Timer.Dispose()
                                    BNetzA_UKW.My.MyProject.Forms.BNetzAViewer.Dispose()
                                    BNetzA_UKW.My.MyProject.Forms.Form2.Dispose()
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If fehler IsNot Nothing Then Throw New TargetInvocationException(fehler)
    End Sub

    ''' <summary>Starts the program's main form with file A (and B for a comparison).</summary>
    Sub Oeffne(a As String, Optional b As String = Nothing)
        Dateien.Enqueue({a, b})
        Viewer.Show()
    End Sub

    Private Sub m_Timer_Tick(sender As Object, e As EventArgs) Handles m_Timer.Tick
        If m_bAntwortUnterwegs Then Exit Sub
        For Each f As Form In Application.OpenForms
            If f.Visible AndAlso f.Modal Then
                m_bAntwortUnterwegs = True
                ' Answered from the message loop, so that a dialog it opens is answered too.
                f.BeginInvoke(New Action(Sub() Beantworte(f)))
                Exit For
            End If
        Next
    End Sub

    Private Sub Beantworte(f As Form)
        If TypeOf f Is Form2 Then
            Form2Gezeigt = True
            Dim pfade() As String = If(Dateien.Count > 0, Dateien.Dequeue(), Nothing)
            With CType(f, Form2)
                If pfade Is Nothing Then
                    .Button4.PerformClick()
                Else
                    .TextBox1.Text = pfade(0)
                    .TextBox2.Text = pfade(1)
                    .Button3.PerformClick()
                End If
            End With
        Else
            Meldungen.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
            f.DialogResult = If(Antworten.Count > 0, Antworten.Dequeue(), DialogResult.OK)
        End If
        m_bAntwortUnterwegs = False
    End Sub

    ''' <summary>Index of a column of the shown list, by its header text.</summary>
    Function Spalte(text As String) As Integer
        Return Viewer.ListView1.Columns.Cast(Of ColumnHeader).First(Function(c) c.Text = text).Index
    End Function

    Function Zelle(zeile As Integer, text As String) As String
        Return Viewer.ListView1.Items(zeile).SubItems(Spalte(text)).Text
    End Function

    ''' <summary>Raises a protected event method of a control, as a click or a key does.</summary>
    Shared Sub Ausloesen(ziel As Control, methode As String, args As EventArgs)
        ziel.GetType.GetMethod(methode, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {args.GetType}, Nothing)?.Invoke(ziel, {args})
    End Sub
End Class

''' <summary>
''' Writes lists in the fixed-width format of the Federal Network Agency: every line one record,
''' its first four characters the type, its fields at the positions of that type.
''' </summary>
Friend Module Listen
    Private ReadOnly s_Ordner As String = Path.Combine(Path.GetTempPath, "BNetzAUKW.Tests", Guid.NewGuid.ToString("N"))

    Function Datei(ParamArray zeilen() As String) As String
        Directory.CreateDirectory(s_Ordner)
        Dim sPfad As String = Path.Combine(s_Ordner, Guid.NewGuid.ToString("N") & ".txt")
        File.WriteAllLines(sPfad, zeilen)
        Return sPfad
    End Function

    Function Setze(zeile As String, pos As Integer, text As String) As String
        Return zeile.Remove(pos, text.Length).Insert(pos, text)
    End Function

    ''' <summary>
    ''' One record. Beyond character 33 the fields of DVB-T (TVDR), analog TV (TVAR) and DAB (TDAR)
    ''' lie further right than FM's (TNAR), by steps that differ per type.
    ''' HEFF MAX lies at 481, the 36 HEFF values follow it.
    ''' </summary>
    Function Satz(typ As String, ort As String, qrg As String, Optional pol As String = "H", Optional erp As Double = 20,
                  Optional land As String = "D", Optional bl As String = "BY", Optional key As Integer = 1,
                  Optional vo As String = "01.06.2024", Optional aend As String = "01.05.2024",
                  Optional laenge As String = "009E0000", Optional breite As String = "50N0000",
                  Optional hsl As Integer = 100, Optional heff As Integer = 150, Optional status As String = "A01",
                  Optional muster() As Double = Nothing) As String
        Dim i As Integer = Array.IndexOf({"TNAR", "TVDR", "TVAR", "TDAR"}, typ)
        Dim a1 As Integer = {0, 3, 3, 3}(i), a2 As Integer = {0, 15, 19, 13}(i)
        Dim a3 As Integer = {0, 21, 21, 39}(i), a4 As Integer = {0, 21, 39, 39}(i)
        Dim z As String = (typ & ort.PadRight(30)).PadRight(705 + a4)
        Dim Zahl = Function(d As Double) d.ToString("0.0", Globalization.CultureInfo.InvariantCulture).PadLeft(5)
        z = Setze(z, 34 + a1, qrg.PadLeft(9))
        z = Setze(z, 43 + a1, status)
        z = Setze(z, 61 + a1, laenge & breite & land.PadRight(3) & bl.PadRight(2) & hsl.ToString.PadLeft(5) & "050")
        z = Setze(z, 89 + a2, Zahl(erp) & Zahl(erp))
        z = Setze(z, 119 + a3, pol & "D")
        For w As Integer = 0 To 35
            Dim d As Double = If(muster Is Nothing, erp, muster(w))
            z = Setze(z, 121 + w * 5 + a3, Zahl(d))
            z = Setze(z, 301 + w * 5 + a3, Zahl(d))
        Next
        For w As Integer = 0 To 36
            z = Setze(z, 481 + w * 5 + a3, (heff - w).ToString.PadLeft(5))
        Next
        Return Setze(z, 675 + a4, land.PadRight(3) & key.ToString.PadLeft(7) & vo & aend)
    End Function
End Module
