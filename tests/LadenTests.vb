Imports BNetzA_UKW

''' <summary>
''' Checks what opening a list shows: the status bar, the filter choices and the columns, the
''' messages for unreadable files and lines, and the extra columns of DAB, DVB-T and analog TV
''' lists, both alone and in a comparison.
''' </summary>
Public Class LadenTests

    <Fact>
    Sub Eine_Liste_oeffnen_zeigt_Datei_Datum_Anzahl_und_Laender()
        ' Satz gives each record the publication date 01.06.2024, so the status bar shows the path
        ' and that date in the current culture's short date format.
        Dim sDatei As String = Datei(Satz("TNAR", "Berlin", "89.300", land:="D", bl:="BE"),
                                     Satz("TNAR", "Wien", "90.100", land:="AUT", bl:="W"),
                                     Satz("TNAR", "Aachen", "91.500", land:="D", bl:="NW"))
        Sitzung.Starte(Sub(s)
                           s.Oeffne(sDatei)
                           With s.Viewer
                               Assert.Equal(sDatei & " (" & New Date(2024, 6, 1).ToString("d") & ")", .ToolStripStatusLabel1.Text)
                               ' Opening alone shows no rows: 0 shown of 3 loaded.
                               Assert.Equal(String.Format(BNetzA_UKW.My.Resources.sDatensaetze, 0, 3), .ToolStripStatusLabel2.Text)
                               ' The choices are sorted after the all-entry and keep their field
                               ' padding: D fills three characters and W fills two.
                               Assert.Equal({BNetzA_UKW.My.Resources.sAlleLaender, "AUT", "D  "}, .cbLand.Items.Cast(Of String))
                               Assert.Equal({BNetzA_UKW.My.Resources.sAlleBundeslaender, "BE", "NW", "W "}, .cbBundesland.Items.Cast(Of String))
                               ' When all records share one publication date, the VÖ column is
                               ' left out.
                               Assert.False(.ListView1.Columns.ContainsKey("VODatum"))
                           End With
                           Assert.Empty(s.Meldungen)
                       End Sub)
        ' Records of different publication dates: the status bar says so, the list keeps the VÖ column.
        sDatei = Datei(Satz("TNAR", "Berlin", "89.300"), Satz("TNAR", "Wien", "90.100", vo:="01.07.2024"))
        Sitzung.Starte(Sub(s)
                           s.Oeffne(sDatei)
                           Assert.Equal(sDatei & BNetzA_UKW.My.Resources.sDatumVerschieden, s.Viewer.ToolStripStatusLabel1.Text)
                           Assert.True(s.Viewer.ListView1.Columns.ContainsKey("VODatum"))
                       End Sub)
    End Sub

    <Fact>
    Sub Fehler_beim_Oeffnen_leere_Datei_falsches_Format_kaputte_Zeilen()
        ' A file with no lines is refused, and the status bar still says that no file is open.
        Dim sLeer As String = Datei()
        Sitzung.Starte(Sub(s)
                           s.Oeffne(sLeer)
                           Assert.Equal({BNetzA_UKW.My.Resources.sDateiLeer}, s.Meldungen)
                           Assert.Equal(BNetzA_UKW.My.Resources.sKeineDateiOffen, s.Viewer.ToolStripStatusLabel1.Text)
                       End Sub)
        ' Only the type field differs from a valid record, and the list is refused before any
        ' column is built.
        Dim sFremd As String = Datei(Satz("TNAR", "Berlin", "89.300").Replace("TNAR", "XYZW"))
        Sitzung.Starte(Sub(s)
                           s.Oeffne(sFremd)
                           Assert.Equal({BNetzA_UKW.My.Resources.sFalschesFormat}, s.Meldungen)
                           Assert.Equal(0, s.Viewer.ListView1.Columns.Count)
                       End Sub)
        ' The second line is too short for a record, and in the third every 20.0, in the ERP and
        ' diagram fields, becomes xx.x. One message lists both by line number counted from 1, with
        ' the padded place name, and the two good records still load.
        Dim sKaputt As String = Datei(Satz("TNAR", "Berlin", "89.300"), "TNARkurz",
                                      Satz("TNAR", "Wien", "90.100").Replace("20.0", "xx.x"), Satz("TNAR", "Aachen", "91.500"))
        Sitzung.Starte(Sub(s)
                           s.Oeffne(sKaputt)
                           Assert.Equal({BNetzA_UKW.My.Resources.sZeilenfehler & Environment.NewLine &
                                         "Zeile 2: kein Inhalt" & Environment.NewLine & "Zeile 3: " & "Wien".PadRight(30)}, s.Meldungen)
                           Assert.Equal(String.Format(BNetzA_UKW.My.Resources.sDatensaetze, 0, 2), s.Viewer.ToolStripStatusLabel2.Text)
                       End Sub)
    End Sub

    <Fact>
    Sub DAB_DVBT_und_Analog_zeigen_Kanal_Modus_und_Zusatzspalten_aus_der_Datei()
        ' Setze writes the type-specific fields at fixed characters over the generated record.
        Dim sDAB As String = Satz("TDAR", "Berlin", "227.360")
        For Each f In {(34, "12C"), (92, "1"), (93, "2"), (94, "MODE-III"), (132, "M4DAB "), (112, "SFN-DAB".PadRight(20)), (138, "WI95-DAB".PadRight(20))}
            sDAB = Setze(sDAB, f.Item1, f.Item2)
        Next
        Dim sDVB As String = Satz("TVDR", "Berlin", "514.000")
        For Each f In {(34, "26 "), (92, "M1"), (94, "2"), (95, "64QAM   "), (103, "4"), (114, "SFN-DVB".PadRight(20)), (134, "M5DVB ")}
            sDVB = Setze(sDVB, f.Item1, f.Item2)
        Next
        Dim sATV As String = Satz("TVAR", "Berlin", "55.250")
        For Each f In {(34, "E02"), (92, "A1"), (94, "B"), (95, "PAL "), (99, "M4ANALOG"), (107, "5")}
            sATV = Setze(sATV, f.Item1, f.Item2)
        Next
        ' Each case pairs a record with the values expected under the column headers given in the
        ' same order.
        For Each fall In {(sDAB, {"12C", "1", "2", "MODE-III", "M4DAB ", "SFN-DAB".PadRight(20), "WI95-DAB".PadRight(20)}, {"K", "M1", "M2", "M3", "M4", "SFN", "WI95"}),
                          (sDVB, {"26 ", "M1", "2", "64QAM   ", "4", "SFN-DVB".PadRight(20), "M5DVB "}, {"K", "M1", "M2", "M3", "M4", "SFN", "M5"}),
                          (sATV, {"E02", "A1", "B", "PAL ", "M4ANALOG", "5"}, {"K", "M1", "M2", "M3", "M4", "M5"})}
            Dim sDatei As String = Datei(fall.Item1)
            ' Alone, and compared with a list of the same kind whose one record has another key.
            For Each sB In {Nothing, Datei(Satz(fall.Item1.Substring(0, 4), "Anders", "100.000", key:=2))}
                Sitzung.Starte(Sub(s)
                                   s.Oeffne(sDatei, sB)
                                   ' A comparison shows its rows on opening, while a single list
                                   ' needs the click on anzeigen.
                                   If sB Is Nothing Then s.Viewer.btnAnzeigen.PerformClick()
                                   ' The row is looked up by key 1, because the comparison also
                                   ' shows the other list's record.
                                   Dim zeile As Integer = s.Viewer.ListView1.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(s.Spalte("Key")).Text = "1").Index
                                   Assert.Equal(fall.Item2, fall.Item3.Select(Function(sp) s.Zelle(zeile, sp)))
                               End Sub)
            Next
        Next
    End Sub

End Class
