Imports BNetzA_UKW

Public Class StartTests

    <Fact>
    Sub Start_zeigt_Titel_und_Standardstandort_und_bietet_die_Dateiauswahl()
        Sitzung.Starte(Sub(s)
                           BNetzA_UKW.My.MySettings.Default.Eigene_Breite = String.Empty
                           BNetzA_UKW.My.MySettings.Default.Eigene_Laenge = String.Empty
                           Dim titel As String = Nothing, breite As String = Nothing, laenge As String = Nothing
                           AddHandler s.Viewer.Shown, Sub()
                                                          titel = s.Viewer.Text
                                                          breite = s.Viewer.tbEigeneBreite.Text
                                                          laenge = s.Viewer.tbEigeneLaenge.Text
                                                          s.Viewer.BeginInvoke(New Action(AddressOf s.Viewer.Close))
                                                      End Sub
                           BNetzA_UKW.My.MyProject.Application.Run(New String() {})
                           Assert.True(s.Form2Gezeigt)
                           Assert.Equal("Datenbetrachter Senderdaten v1.0", titel)
                           Assert.Equal("09E0000", breite)
                           Assert.Equal("50N0000", laenge)
                       End Sub)
    End Sub

End Class
