Imports BNetzA_UKW

''' <summary>
''' Checks the start through the application framework, the question on closing with rows shown, the
''' own location at the next start, and the layout below 1200 pixels.
''' </summary>
Public Class StartTests

    <Fact>
    Sub Start_zeigt_Titel_und_Standardstandort_und_bietet_die_Dateiauswahl()
        Sitzung.Starte(Sub(s)
                           ' With the stored own location emptied, the default coordinates must
                           ' appear.
                           BNetzA_UKW.My.MySettings.Default.Eigene_Breite = String.Empty
                           BNetzA_UKW.My.MySettings.Default.Eigene_Laenge = String.Empty
                           Dim titel As String = Nothing, breite As String = Nothing, laenge As String = Nothing
                           ' The values are read once the form is shown, then the form is closed
                           ' through the message loop so that Application.Run returns.
                           AddHandler s.Viewer.Shown, Sub()
                                                          titel = s.Viewer.Text
                                                          breite = s.Viewer.tbEigeneBreite.Text
                                                          laenge = s.Viewer.tbEigeneLaenge.Text
                                                          s.Viewer.BeginInvoke(New Action(AddressOf s.Viewer.Close))
                                                      End Sub
                           BNetzA_UKW.My.MyProject.Application.Run(New String() {})
                           ' The file dialog Form2 opened at start, and with no paths queued the
                           ' session cancelled it.
                           Assert.True(s.Form2Gezeigt)
                           Assert.Equal("Datenbetrachter Senderdaten v1.0", titel)
                           Assert.Equal("09E0000", breite)
                           Assert.Equal("50N0000", laenge)
                       End Sub)
    End Sub

    <Fact>
    Sub Beenden_fragt_bei_gezeigten_Zeilen_und_der_eigene_Standort_gilt_beim_naechsten_Start()
        Dim sDatei As String = Datei(Satz("TNAR", "Berlin", "89.300"))
        Sitzung.Starte(Sub(s)
                           s.Oeffne(sDatei)
                           s.Viewer.btnAnzeigen.PerformClick()
                           s.Viewer.tbEigeneBreite.Text = "10E3000"
                           s.Viewer.tbEigeneLaenge.Text = "51N1500"
                           ' Answering No keeps the form open, so it is still visible after Close.
                           s.Antworten.Enqueue(DialogResult.No)
                           s.Viewer.Close()
                           Assert.True(s.Viewer.Visible)
                           s.Antworten.Enqueue(DialogResult.Yes)
                           s.Viewer.btnEnde.PerformClick()
                           Assert.False(s.Viewer.Visible)
                           ' Both closing attempts asked the same question.
                           Assert.Equal({BNetzA_UKW.My.Resources.sBeendenFrage, BNetzA_UKW.My.Resources.sBeendenFrage}, s.Meldungen)
                       End Sub)
        ' A new session starts with fresh forms, so these coordinates come from the settings, not
        ' from the old form.
        Sitzung.Starte(Sub(s)
                           s.Viewer.Show()
                           Assert.Equal("10E3000", s.Viewer.tbEigeneBreite.Text)
                           Assert.Equal("51N1500", s.Viewer.tbEigeneLaenge.Text)
                       End Sub)
    End Sub

    <Fact>
    Sub Unter_1200_Pixeln_rutschen_die_Frequenzfelder_in_die_zweite_Zeile()
        Sitzung.Starte(Sub(s)
                           s.Viewer.Show()
                           ' The form is set to Normal window state so that the width set below
                           ' takes effect.
                           s.Viewer.WindowState = FormWindowState.Normal
                           s.Viewer.Width = 1100
                           ' At 1100 pixels the frequency fields move into a second row at y 72,
                           ' and the list starts lower, at 99.
                           Assert.Equal(New Point(90, 72), s.Viewer.tbQRGVon.Location)
                           Assert.Equal(New Point(290, 72), s.Viewer.tbQRGBis.Location)
                           Assert.Equal(99, s.Viewer.ListView1.Top)
                           s.Viewer.Width = 1200
                           ' At 1200 pixels the fields stand one above the other at x 932, and the
                           ' list moves up to 70.
                           Assert.Equal(New Point(932, 14), s.Viewer.tbQRGVon.Location)
                           Assert.Equal(New Point(932, 43), s.Viewer.tbQRGBis.Location)
                           Assert.Equal(70, s.Viewer.ListView1.Top)
                       End Sub)
    End Sub

End Class
