Imports System.IO

''' <summary>
''' The configuration as modHaupt loads it at the start and saves it at the end.
''' </summary>
Public Class KonfigurationTests

    ''' <summary>
    ''' The settings are saved into a temporary folder, and XDG_CONFIG_HOME points there, so the
    ''' file lies at &lt;folder&gt;/CleanHistory/CleanHistory.xml, where Main is expected to find
    ''' it.
    ''' </summary>
    <Fact>
    Public Sub Der_naechste_Start_bringt_Datei_Benutzer_und_Fenster_zurueck()
        Dim sOrdner As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
        Dim sDatei As String = Path.Combine(sOrdner, "CleanHistory", "CleanHistory.xml")
        Dim sPAD As String = Datenbank.Schreiben()
        Dim oVorher As New clKonfiguration With {.optPADDatei = sPAD, .optBenutzername = "Tester"}
        oVorher.optHauptForm = New clWindowSettings With {.Left = 40, .Top = 30, .Width = 500, .Height = 420}
        oVorher.Save(sDatei)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", sOrdner)
        Dim asGesehen(1) As String
        Dim oFenster As Rectangle

        Using oBenutzer As New Benutzer
            oBenutzer.Bei("frmHaupt", Sub(f)
                                          asGesehen(0) = Benutzer.Feld(Of TextBox)(f, "txbPADDatei").Text
                                          oFenster = f.Bounds
                                          ' The window is moved to 60,50 so that the saved
                                          ' position can only match if the current bounds are
                                          ' written on closing, not the loaded 40,30.
                                          f.Location = New Point(60, 50)
                                          Benutzer.Feld(Of Button)(f, "cmdStartStop").PerformClick()
                                      End Sub) _
                .Bei("frmAnmeldung", Sub(f)
                                         asGesehen(1) = Benutzer.Feld(Of TextBox)(f, "txbBenutzername").Text
                                         Benutzer.Feld(Of Button)(f, "cmdAbbrechen").PerformClick()
                                     End Sub) _
                .Bei("frmHaupt", Sub(f) f.Close(), Function(f) Benutzer.Feld(Of Button)(f, "cmdStartStop").Text = "&Start")
            modHaupt.Main()
            oBenutzer.Fertig()
        End Using

        Assert.Equal({sPAD, "Tester"}, asGesehen)
        ' The window's bounds on first display must equal the saved 40,30,500,420.
        Assert.Equal(New Rectangle(40, 30, 500, 420), oFenster)
        Dim oNachher As clKonfiguration = clKonfiguration.Load(sDatei)
        Assert.Equal({sPAD, "Tester"}, {oNachher.optPADDatei, oNachher.optBenutzername})
        With oNachher.optHauptForm
            ' Only the position changes to 60,50, while the size stays 500x420 and the state is
            ' expected to be Normal.
            Assert.Equal({60, 50, 500, 420, FormWindowState.Normal}, {.Left, .Top, .Width, .Height, .State})
        End With
    End Sub

    <Fact>
    Public Sub Eine_fehlende_Datei_gibt_die_Vorgaben_und_eine_kaputte_einen_Fehler_mit_Pfad()
        Dim sDatei As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".xml")
        ' The file was never created, so Load returns the defaults, which are two empty strings.
        Dim oVorgaben As clKonfiguration = clKonfiguration.Load(sDatei)
        Assert.Equal({"", ""}, {oVorgaben.optPADDatei, oVorgaben.optBenutzername})

        ' This is deliberately truncated XML, and the exception message is expected to name the
        ' exact path.
        File.WriteAllText(sDatei, "<clKonfiguration><optPADDatei>")
        Dim oFehler As Exception = Assert.Throws(Of Exception)(Sub() clKonfiguration.Load(sDatei))
        Assert.Equal("Die Konfigurations Datei '" & sDatei & "' konnte nicht geladen werden.", oFehler.Message)
    End Sub

End Class
