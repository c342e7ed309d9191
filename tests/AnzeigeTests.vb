Imports System.IO
Imports BNetzA_UKW

''' <summary>
''' Drives the viewer's main form through its own controls and checks the list it shows. The
''' features covered are filtering by place, country, state, age, radius and frequency, the Watt/dBW
''' switch, column sorting, antenna diagram export and opening the map. Each test starts a Sitzung
''' and opens a list built with Satz and Datei. It then clicks buttons or raises protected event
''' methods through Sitzung.Ausloesen, and reads cells by header text. Zeige resets every filter
''' before each search, so the searches of one test don't affect each other. The session answers
''' message boxes and collects their texts in Meldungen, which the tests compare with the expected
''' resources.
''' </summary>
Public Class AnzeigeTests

    ''' <summary>Own location 09E0000 / 50N0000; Alex lies one degree north of it, 111.325 km.</summary>
    Private Shared ReadOnly s_Liste As String = Datei(
        Satz("TNAR", "Berlin Alex", "89.300", land:="D", bl:="BE", breite:="51N0000", aend:="01.05.2024"),
        Satz("TNAR", "Wien Kahlenberg", "90.100", land:="AUT", bl:="W", aend:="01.06.2024"),
        Satz("TNAR", "Berlin Schaeferberg", "91.500", land:="D", bl:="BE", breite:="52N0000", aend:="01.01.2024"),
        Satz("TNAR", "Aachen", "92.000", land:="D", bl:="NW", laenge:="006E0500", breite:="50N4600", aend:="22.05.2024"))

    ''' <summary>Clears the list, sets the filters as a user would, clicks "anzeigen"; the places shown.</summary>
    Private Shared Function Zeige(s As Sitzung, einstellen As Action(Of BNetzAViewer)) As String()
        ' Every filter field goes back to its neutral value first: the placeholder text, index 0
        ' of each combo box and empty limits. The own location is reset too, because one case
        ' below makes it unreadable.
        With s.Viewer
            .btnLeeren.PerformClick()
            .tbStandort.Text = "Standortfilter" : .cbLand.SelectedIndex = 0 : .cbBundesland.SelectedIndex = 0
            .tbMaxTage.Text = "" : .tbMaxDistanz.Text = "" : .tbQRGVon.Text = "" : .tbQRGBis.Text = ""
            .tbEigeneBreite.Text = "09E0000" : .tbEigeneLaenge.Text = "50N0000"
            einstellen(s.Viewer)
            .btnAnzeigen.PerformClick()
            ' Names come from the second column and are sorted, so the expected arrays don't
            ' depend on the list's own order.
            Return .ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).OrderBy(Function(t) t).ToArray
        End With
    End Function

    <Fact>
    Sub Anzeigen_filtert_nach_Ort_Land_Bundesland_Alter_Umkreis_und_Frequenz()
        Sitzung.Starte(Sub(s)
                           s.Oeffne(s_Liste)
                           ' Alex is the only place containing this text.
                           Assert.Equal({"Berlin Alex"}, Zeige(s, Sub(v) v.tbStandort.Text = "Alex"))
                           ' Alex lies at 51N0000 with the default 009E0000, one degree north of
                           ' the own location, which gives 111.325 km.
                           Assert.InRange(CDbl(s.Zelle(0, "DIST")), 111.32, 111.33)
                           ' Country and state match whole codes: only Wien has AUT, and in the
                           ' next case only Aachen has NW.
                           Assert.Equal({"Wien Kahlenberg"}, Zeige(s, Sub(v) v.cbLand.SelectedItem = "AUT"))
                           Assert.Equal({"Aachen"}, Zeige(s, Sub(v) v.cbBundesland.SelectedItem = "NW"))
                           ' The results fit counting back from the publication date 01.06.2024
                           ' that every record carries: Alex, changed 31 days before it, still
                           ' passes, and Schaeferberg, changed 152 days before, does not.
                           Assert.Equal({"Aachen", "Berlin Alex", "Wien Kahlenberg"}, Zeige(s, Sub(v) v.tbMaxTage.Text = "31"))
                           ' Wien has exactly the own location's coordinates, so it is 0 km away.
                           ' Alex at 111.325 km fits under 112 but not under 111. Schaeferberg, a
                           ' further degree north, and Aachen lie beyond both limits.
                           Assert.Equal({"Berlin Alex", "Wien Kahlenberg"}, Zeige(s, Sub(v) v.tbMaxDistanz.Text = "112"))
                           Assert.Equal({"Wien Kahlenberg"}, Zeige(s, Sub(v) v.tbMaxDistanz.Text = "111"))
                           ' Frequency limits take a comma as decimal separator and include both
                           ' ends: 89 to 90,1 keeps 89.3 and 90.1.
                           Assert.Equal({"Berlin Alex", "Wien Kahlenberg"}, Zeige(s, Sub(v)
                                                                                       v.tbQRGVon.Text = "89"
                                                                                       v.tbQRGBis.Text = "90,1"
                                                                                   End Sub))
                           ' With only the lower field filled, only that exact frequency is shown,
                           ' not everything above it; the upper field alone in the next case
                           ' behaves the same way.
                           Assert.Equal({"Berlin Alex"}, Zeige(s, Sub(v) v.tbQRGVon.Text = "89,3"))
                           Assert.Equal({"Berlin Schaeferberg"}, Zeige(s, Sub(v) v.tbQRGBis.Text = "91,5"))
                           ' An own location that can't be read: no distances, the radius filters nothing.
                           Assert.Equal(4, Zeige(s, Sub(v)
                                                        v.tbEigeneBreite.Text = "irgendwo"
                                                        v.tbMaxDistanz.Text = "1"
                                                    End Sub).Length)
                           ' The distance column then reads n.b. instead of a number.
                           Assert.Equal("n.b.", s.Zelle(0, "DIST"))
                           ' None of the searches above raised a message box.
                           Assert.Empty(s.Meldungen)
                       End Sub)
    End Sub

    <Fact>
    Sub Anzeigen_ohne_Treffer_meldet_es_und_falsche_Frequenz_wird_gelb()
        Sitzung.Starte(Sub(s)
                           s.Oeffne(s_Liste)
                           ' A place that no record contains gives an empty list and the message
                           ' sKeineEintraege.
                           Assert.Empty(Zeige(s, Sub(v) v.tbStandort.Text = "Hamburg"))
                           Assert.Equal({BNetzA_UKW.My.Resources.sKeineEintraege}, s.Meldungen)
                           ' A dot as decimal separator is not read: the field turns yellow and
                           ' nothing is shown.
                           Assert.Empty(Zeige(s, Sub(v) v.tbQRGVon.Text = "89.3"))
                           Assert.Equal(Color.Yellow, s.Viewer.tbQRGVon.BackColor)
                           Assert.Empty(Zeige(s, Sub(v) v.tbQRGBis.Text = "89,3 MHz"))
                           Assert.Equal(Color.Yellow, s.Viewer.tbQRGBis.BackColor)
                           ' The two searches with an unreadable frequency added no message; only
                           ' the Hamburg search did.
                           Assert.Single(s.Meldungen)
                       End Sub)
    End Sub

    <Fact>
    Sub Watt_und_dBW_zeigen_dieselben_Zeilen_in_der_anderen_Einheit_und_Liste_leeren_leert()
        Sitzung.Starte(Sub(s)
                           ' erp:=20 writes 20.0 into both ERP fields and into all 36 diagram
                           ' values of each plane.
                           s.Oeffne(Datei(Satz("TNAR", "Berlin", "89.300", erp:=20)))
                           s.Viewer.btnAnzeigen.PerformClick()
                           ' In Watt view 20 dBW shows as 10^(20/10) = 100 W, with three decimals
                           ' and a comma.
                           Assert.Equal("    100,000", s.Zelle(0, "ERP H"))
                           ' Switching the unit rewrites the rows already shown without another
                           ' click on anzeigen; the row count stays 1.
                           s.Viewer.rbDBW.Checked = True
                           Assert.Equal(1, s.Viewer.ListView1.Items.Count)
                           Assert.Equal(" 20,0", s.Zelle(0, "ERP H"))
                           ' The 0° diagram column shows 20 as well, since every diagram value is
                           ' 20.
                           Assert.Equal(" 20,0", s.Zelle(0, "ERPH 0°"))
                           s.Viewer.rbWatt.Checked = True
                           Assert.Equal("    100,000", s.Zelle(0, "ERP H"))
                           s.Viewer.btnLeeren.PerformClick()
                           Assert.Equal(0, s.Viewer.ListView1.Items.Count)
                           ' After clearing, the status bar counts 0 shown of 1 loaded record.
                           Assert.Equal(String.Format(BNetzA_UKW.My.Resources.sDatensaetze, 0, 1), s.Viewer.ToolStripStatusLabel2.Text)
                       End Sub)
    End Sub

    <Fact>
    Sub Spaltenklick_sortiert_Text_Zahlen_mit_Vorzeichen_und_Datum_und_zweiter_Klick_dreht_um()
        ' The three records differ in name case, signed heights and change dates that sort
        ' differently as text and as dates.
        Dim sDatei As String = Datei(Satz("TNAR", "b", "89.300", hsl:=100, heff:=300, aend:="01.05.2024"),
                                     Satz("TNAR", "A", "90.100", hsl:=-10, heff:=-20, aend:="15.12.2023"),
                                     Satz("TNAR", "c", "91.500", hsl:=5, heff:=45, aend:="01.02.2024"))
        Sitzung.Starte(Sub(s)
                           s.Oeffne(sDatei)
                           s.Viewer.btnAnzeigen.PerformClick()
                           ' Raises the header click for the named column and returns the names in
                           ' their displayed order, unsorted.
                           Dim Klick = Function(spalte As String) As String
                                           Sitzung.Ausloesen(s.Viewer.ListView1, "OnColumnClick", New ColumnClickEventArgs(s.Spalte(spalte)))
                                           Return String.Join(",", s.Viewer.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
                                       End Function
                           ' Text sorts without regard to case: A comes before b.
                           Assert.Equal("A,b,c", Klick("Standort"))
                           Assert.Equal("c,b,A", Klick("Standort"))
                           ' Numbers sort by value with their sign, here 100, 5, -10; a text sort
                           ' would put -10 first and 5 last.
                           Assert.Equal("b,c,A", Klick("HSL"))
                           Assert.Equal("A,c,b", Klick("HSL"))
                           ' HEFF MAX is read from character 481, where Satz writes heff itself:
                           ' 300, 45 and -20.
                           Assert.Equal("b,c,A", Klick("HEFF MAX"))
                           ' Dates sort as dates: 01.05.2024, 01.02.2024, 15.12.2023 falling,
                           ' whereas in a falling text order 15.12.2023 would come first.
                           Assert.Equal("b,c,A", Klick("Änd"))
                           Assert.Equal("A,c,b", Klick("Änd"))
                       End Sub)
    End Sub

    <Fact>
    Sub Diagrammexport_schreibt_360_Zeilen_je_Ebene_mit_eindeutigen_Namen()
        ' Every 10° value is 20 except the one at index 1, which is 17, 3 dB lower.
        Dim muster(35) As Double
        For i As Integer = 0 To 35
            muster(i) = If(i = 1, 17, 20)
        Next
        ' An empty list only serves to learn the temporary folder that Datei writes to.
        Dim sOrdner As String = Path.GetDirectoryName(Datei())
        ' Two records share a name and frequency, and one has mixed polarisation M.
        Dim sUKW As String = Datei(Satz("TNAR", "Test Ort", "89.300", muster:=muster), Satz("TNAR", "Test Ort", "89.300"),
                                   Satz("TNAR", "Mix", "89.300", pol:="M"))
        ' The DAB record gets channel 12C at character 34, and that channel then names its file
        ' instead of a frequency.
        Dim sDAB As String = Datei(Setze(Satz("TDAR", "Berlin", "227.360"), 34, "12C"))
        Dim sAlt As String = Environment.CurrentDirectory
        ' The export files are read back from the temporary folder, so the current directory
        ' points there during the sessions and is restored in Finally.
        Environment.CurrentDirectory = sOrdner
        Try
            Sitzung.Starte(Sub(s)
                               s.Oeffne(sUKW)
                               ' An export with no rows shown asks for a record to be chosen
                               ' first.
                               s.Viewer.btnExport.PerformClick()
                               Assert.Equal({BNetzA_UKW.My.Resources.sDatensatzWaehlen}, s.Meldungen)
                               s.Viewer.btnAnzeigen.PerformClick()
                               For Each i As ListViewItem In s.Viewer.ListView1.Items
                                   i.Selected = True
                               Next
                               s.Viewer.btnExport.PerformClick()
                               ' The saved message counts three records even though four files
                               ' result, since Mix gives one file for H and one for V.
                               Assert.Equal(String.Format(BNetzA_UKW.My.Resources.sGespeichert, 3), s.Meldungen(1))
                           End Sub)
            Sitzung.Starte(Sub(s)
                               s.Oeffne(sDAB)
                               s.Viewer.btnAnzeigen.PerformClick()
                               s.Viewer.btnExport.PerformClick()
                           End Sub)
            Dim zeilen() As String = File.ReadAllLines(Path.Combine(sOrdner, "TestOrt_893_H_A01_100.ant"))
            Assert.Equal(360, zeilen.Length)
            ' Values are relative to the maximum of 20 and interpolated per degree: 0° is 0, 10°
            ' is 17 - 20 = -3, each degree between falls by 0.3, and 11° climbs back toward 20°.
            Assert.Equal({"0", "-0.3", "-0.6", "-0.9", "-1.2", "-1.5", "-1.8", "-2.1", "-2.4", "-2.7", "-3", "-2.7"}, zeilen.Take(12))
            ' The second record with the same name gets _1, mixed polarisation writes an H and a V
            ' file, and flat patterns give 360 zeros.
            For Each sName In {"TestOrt_893_H_A01_100_1.ant", "Mix_893_H_A01_100.ant", "Mix_893_V_A01_100.ant", "Berlin_12C_H_A01_100.ant"}
                Assert.Equal(Enumerable.Repeat("0", 360), File.ReadAllLines(Path.Combine(sOrdner, sName)))
            Next
        Finally
            Environment.CurrentDirectory = sAlt
        End Try
    End Sub

    <Fact>
    Sub Doppelklick_und_Leertaste_oeffnen_die_Karte_des_gewaehlten_Standorts()
        Sitzung.Starte(Sub(s)
                           s.Oeffne(s_Liste)
                           s.Viewer.btnAnzeigen.PerformClick()
                           ' Process.Start(url) always fails under Mono (see ../shared/VB.md): reaching it is the check.
                           Dim ex = Assert.Throws(Of Reflection.TargetInvocationException)(Sub() Sitzung.Ausloesen(s.Viewer.ListView1, "OnDoubleClick", EventArgs.Empty))
                           ' Invoking through reflection wraps the handler's exception in
                           ' TargetInvocationException, so the inner exception is the one checked.
                           Assert.IsType(Of ComponentModel.Win32Exception)(ex.InnerException)
                           ' The space key reaches the same map call as the double click.
                           ex = Assert.Throws(Of Reflection.TargetInvocationException)(Sub() Sitzung.Ausloesen(s.Viewer.ListView1, "OnKeyPress", New KeyPressEventArgs(" "c)))
                           Assert.IsType(Of ComponentModel.Win32Exception)(ex.InnerException)
                           ' With no row selected, the space key has nothing to show.
                           s.Viewer.btnLeeren.PerformClick()
                           ' No exception may escape here, because Starte rethrows any error from
                           ' the test thread.
                           Sitzung.Ausloesen(s.Viewer.ListView1, "OnKeyPress", New KeyPressEventArgs(" "c))
                       End Sub)
    End Sub

End Class
