Imports BNetzA_UKW

''' <summary>
''' Checks the comparison of two lists of the same kind, and its refusal for lists of different
''' kinds.
''' </summary>
Public Class VergleichTests

    <Fact>
    Sub Vergleich_markiert_Aenderungen_neue_und_weggefallene_Saetze_gleich_welche_Datei_zuerst()
        ' A is published on 01.01.2024, B on 01.02.2024. Key 1 is unchanged; key 5 changed, but neither
        ' change date reaches the other list's publication; key 2 changed after A was published.
        Dim sA As String = Datei(Satz("TNAR", "Eins", "89.300", key:=1, vo:="01.01.2024", aend:="01.10.2023"),
                                 Satz("TNAR", "Zwei", "90.100", key:=2, vo:="01.01.2024", aend:="01.12.2023"),
                                 Satz("TNAR", "Drei", "91.500", key:=3, vo:="01.01.2024", aend:="01.10.2023"),
                                 Satz("TNAR", "Fuenf", "92.000", key:=5, vo:="01.01.2024", aend:="01.11.2023"))
        Dim sB As String = Datei(Satz("TNAR", "Eins", "89.300", key:=1, vo:="01.02.2024", aend:="01.10.2023"),
                                 Satz("TNAR", "Zwei", "90.100", key:=2, vo:="01.02.2024", aend:="15.01.2024"),
                                 Satz("TNAR", "Vier", "93.000", key:=4, vo:="01.02.2024", aend:="20.01.2024"),
                                 Satz("TNAR", "Fuenf", "92.000", key:=5, vo:="01.02.2024", aend:="01.12.2023"))
        ' Both orders give the same rows, so old and new follow the publication dates rather than
        ' which file comes first.
        For Each paar In {({sA, sB}), ({sB, sA})}
            Sitzung.Starte(Sub(s)
                               s.Oeffne(paar(0), paar(1))
                               ' Each row is reduced to its mark, key and change date.
                               Dim zeilen = s.Viewer.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(s.Spalte("Vgl")).Text & " " & i.SubItems(s.Spalte("Key")).Text & " " & i.SubItems(s.Spalte("Änd")).Text)
                               ' Key 2 appears twice, as old and new; key 4, only in B, is new;
                               ' key 3, only in A, is gone; keys 1 and 5 don't appear.
                               Assert.Equal({"Ä (alt) 2 01.12.2023", "Ä (neu) 2 15.01.2024", "neu 4 20.01.2024", "weg 3 01.10.2023"}, zeilen.OrderBy(Function(z) z))
                               ' The status bar shows both paths in the order opened, each with
                               ' its publication date.
                               Assert.Equal(String.Format("{0} ({1}) / {2} ({3})", paar(0), If(paar(0) = sA, "01.01.2024", "01.02.2024"),
                                                          paar(1), If(paar(1) = sA, "01.01.2024", "01.02.2024")), s.Viewer.ToolStripStatusLabel1.Text)
                               ' Each row leads back to its own record: the map handler gets as far as Process.Start.
                               For Each i As ListViewItem In s.Viewer.ListView1.Items
                                   ' Clearing the selection first leaves exactly the current row
                                   ' selected for the double click.
                                   s.Viewer.ListView1.SelectedItems.Clear()
                                   i.Selected = True
                                   Dim ex = Assert.Throws(Of Reflection.TargetInvocationException)(Sub() Sitzung.Ausloesen(s.Viewer.ListView1, "OnDoubleClick", EventArgs.Empty))
                                   Assert.IsType(Of ComponentModel.Win32Exception)(ex.InnerException)
                               Next
                               Assert.Empty(s.Meldungen)
                           End Sub)
        Next
    End Sub

    <Fact>
    Sub Vergleich_zweier_Listen_verschiedener_Art_wird_abgelehnt()
        Dim sUKW As String = Datei(Satz("TNAR", "Eins", "89.300"))
        Dim sDAB As String = Datei(Satz("TDAR", "Eins", "227.360"))
        Sitzung.Starte(Sub(s)
                           s.Oeffne(sUKW, sDAB)
                           ' A TNAR list compared with a TDAR list gives this message and no rows.
                           Assert.Equal({"Formate passen nicht zusammen!"}, s.Meldungen)
                           Assert.Equal(0, s.Viewer.ListView1.Items.Count)
                       End Sub)
    End Sub

End Class
