Imports System.IO

''' <summary>
''' The cleanup run as the main window starts it: logon, splitting, writing back, stop and errors.
''' </summary>
Public Class BereinigungTests

    ''' <summary>
    ''' 200 letters, a space and 55 letters make a line of exactly 256 characters. Entry 4 of
    ''' Aufteilungsregeln expects this line to stay whole as the subject.
    ''' </summary>
    Private Shared ReadOnly Zeile256 As String = New String("a"c, 200) & " " & New String("b"c, 55)

    <Fact>
    Public Sub Auswahl_setzt_die_gewaehlte_PAD_Datei_ein()
        ' The database has only the user and no records. The test needs only a real file path to
        ' type into the file dialog.
        Dim sPfad As String = Datenbank.Schreiben()
        Using oBenutzer As New Benutzer, oHaupt As New frmHaupt
            ' The step is queued before the click, so the timer runs it while PerformClick on
            ' cmdAuswahl is still waiting in the modal file dialog.
            oBenutzer.Bei("DialogForm", Sub(f)
                                            ' The first combo box with empty text is taken as the
                                            ' file name field.
                                            f.Controls.OfType(Of ComboBox).First(Function(c) c.Text = "").Text = sPfad
                                            f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                                        End Sub)
            oHaupt.Show()
            Benutzer.Feld(Of Button)(oHaupt, "cmdAuswahl").PerformClick()
            oBenutzer.Fertig()
            Assert.Equal(sPfad, Benutzer.Feld(Of TextBox)(oHaupt, "txbPADDatei").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Start_teilt_die_Eintraege_aller_Arten_und_schreibt_sie_zurueck()
        ' Each of the three record types gets entries. Entries 1 and 3 split at the line break,
        ' entry 2 splits at the Details marker, and entry 4 has nothing to split.
        Dim sPfad As String = Datenbank.Schreiben(
            <contact name="Anna"><%= Eintrag("1", "Anruf" & vbCrLf & "Rückruf am Montag") %><%= Eintrag("2", "Angebot Details: folgt") %></contact>,
            <group name="Messe"><%= Eintrag("3", "Stand" & vbCrLf & "Halle 4") %></group>,
            <company name="Muster GmbH"><%= Eintrag("4", "Schon kurz") %></company>)

        ' Benutzer is created first so its timer is already running when Starten clicks Start. The
        ' test expects the logon dialog to have been answered and the run finished by the time
        ' Starten returns, because Fertig and the file reads follow straight away.
        Using oBenutzer As Benutzer = New Benutzer().Anmelden("geheim"), oHaupt As frmHaupt = Starten(sPfad)
            oBenutzer.Fertig()
            Assert.Equal({"Anruf", "Rückruf am Montag"}, Lesen(sPfad, "1"))
            Assert.Equal({"Angebot", "folgt"}, Lesen(sPfad, "2"))
            Assert.Equal({"Stand", "Halle 4"}, Lesen(sPfad, "3"))
            Assert.Equal({"Schon kurz", ""}, Lesen(sPfad, "4"))
            ' The counters start again for each type.
            Dim sProtokoll As String = Protokoll(oHaupt)
            ' Per type, the expected counts are contacts 2 changed and 0 unchanged, groups 1 and
            ' 0, and companies 0 and 1.
            Assert.Matches("Kontakten abgeschlossen\.\r\n.*geänderten Protokolleinträge: 2\r\n.*nicht geänderten Protkolleinträge: 0", sProtokoll)
            Assert.Matches("Gruppen abgeschlossen\.\r\n.*geänderten Protokolleinträge: 1\r\n.*nicht geänderten Protkolleinträge: 0", sProtokoll)
            Assert.Matches("Firmen abgeschlossen\.\r\n.*geänderten Protokolleinträge: 0\r\n.*nicht geänderten Protkolleinträge: 1", sProtokoll)
            Assert.EndsWith("Der Vorgang wurde beendet.", sProtokoll)
            ' After the run, the Start/Stop button shows its Start caption again.
            Assert.Equal("&Start", Benutzer.Feld(Of Button)(oHaupt, "cmdStartStop").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Start_verweigert_ein_leeres_Feld_und_eine_fehlende_Datei()
        ' Each OK answers one message box in turn: the first for the blank path "  " and the
        ' second for the missing file.
        Using oBenutzer As Benutzer = New Benutzer().Meldung("OK").Meldung("OK"), oHaupt As frmHaupt = Starten("  ")
            Benutzer.Feld(Of TextBox)(oHaupt, "txbPADDatei").Text = Path.Combine(Path.GetTempPath(), "fehlt.pad")
            Benutzer.Feld(Of Button)(oHaupt, "cmdStartStop").PerformClick()
            oBenutzer.Fertig()
            Assert.Equal({"Bitte wählen Sie zuvor eine ACT!-Datenbank aus.", "Die angegebene PAD-Datei wurde nicht gefunden."}, oBenutzer.Meldungen)
            ' Neither refusal may start a run, so nothing is written to the log.
            Assert.Equal("", Protokoll(oHaupt))
        End Using
    End Sub

    <Fact>
    Public Sub Falsches_Kennwort_fragt_erneut_und_Abbrechen_beendet_ohne_Aenderung()
        Dim sPfad As String = Datenbank.Schreiben(<contact name="Anna"><%= Eintrag("1", "Anruf" & vbCrLf & "Text") %></contact>)
        Dim sVorher As String = File.ReadAllText(sPfad)

        ' The steps are queued before the window starts, and they run in this order: a wrong
        ' password, OK on the error box, then Abbrechen on the logon dialog shown again.
        Using oBenutzer As New Benutzer
            oBenutzer.Anmelden("falsch").Meldung("OK").Bei("frmAnmeldung", Sub(f) Benutzer.Feld(Of Button)(f, "cmdAbbrechen").PerformClick())
            Using oHaupt As frmHaupt = Starten(sPfad)
                oBenutzer.Fertig()
                ' Single proves the logon failed exactly once before the cancel.
                Assert.Contains("Das Kennwort des Benutzers 'Tester' ist falsch.", oBenutzer.Meldungen.Single)
                Assert.Equal("Anmeldung wurde abgebrochen.", Benutzer.Feld(Of StatusBar)(oHaupt, "StatusBar").Panels(0).Text)
                Assert.Equal("", Protokoll(oHaupt))
                ' The file is compared byte for byte with its contents from before the test.
                Assert.Equal(sVorher, File.ReadAllText(sPfad))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Stop_endet_nach_dem_laufenden_Datensatz()
        Dim sPfad As String = Datenbank.Schreiben(
            <contact name="Anna"><%= Eintrag("1", "Anruf" & vbCrLf & "Text") %></contact>,
            <contact name="Bernd"><%= Eintrag("2", "Brief" & vbCrLf & "Text") %></contact>)
        ' The user clicks Stop while the first record is shown. Until the run has ended, Start and
        ' Beenden stay out of reach.
        Dim aoWaehrendDesEndes() As Object = Nothing
        ' The handlers are attached after Show and before Start. This one clicks Stop once the
        ' first contact appears as the current record.
        Dim oStop As Action(Of frmHaupt) = Sub(h)
                                               AddHandler Benutzer.Feld(Of TextBox)(h, "txbAktuellerDatensatz").TextChanged,
                                                   Sub(o, e)
                                                       If CType(o, TextBox).Text = "0. Kontakt: Anna" Then Benutzer.Feld(Of Button)(h, "cmdStartStop").PerformClick()
                                                   End Sub
                                               ' Each change of the log overwrites the captured
                                               ' state, so what is kept is the button caption and
                                               ' Beenden's state at the last log write.
                                               AddHandler Benutzer.Feld(Of TextBox)(h, "txbInfo").TextChanged,
                                                   Sub(o, e) aoWaehrendDesEndes = {Benutzer.Feld(Of Button)(h, "cmdStartStop").Text, Benutzer.Feld(Of Button)(h, "cmdBeenden").Enabled}
                                           End Sub

        ' "Yes" confirms the cancel question that the Stop click opens.
        Using oBenutzer As Benutzer = New Benutzer().Anmelden("geheim").Meldung("Yes"), oHaupt As frmHaupt = Starten(sPfad, oStop)
            oBenutzer.Fertig()
            Assert.Equal("Sind Sie sicher, dass Sie den Vorgang abbrechen wollen?", oBenutzer.Meldungen.Single)
            Assert.EndsWith("Der Vorgang wurde abgebrochen.", Protokoll(oHaupt))
            Assert.Equal({"&Stop", False}, aoWaehrendDesEndes)
            ' Anna, the running record, is still split. Bernd's entry is never touched.
            Assert.Equal({"Anruf", "Text"}, Lesen(sPfad, "1"))
            Assert.Equal({"Brief" & vbCrLf & "Text", ""}, Lesen(sPfad, "2"))
            Dim oPanels As StatusBar.StatusBarPanelCollection = Benutzer.Feld(Of StatusBar)(oHaupt, "StatusBar").Panels
            ' The status bar keeps the progress from the moment of the stop: 1 of 2 contacts.
            Assert.Equal({"Durchsuche Protokolleinträge der Kontakte (1/2 Kontakten)", "1", "1"}, {oPanels(0).Text, oPanels(1).Text, oPanels(2).Text})
        End Using
    End Sub

    <Fact>
    Public Sub Ein_nicht_schreibbarer_Eintrag_wird_gemeldet_und_der_Lauf_geht_weiter()
        Dim sPfad As String = Datenbank.Schreiben(
            <contact name="Anna"><%= Eintrag("1", "Anruf" & vbCrLf & "Text") %></contact>,
            <company name="Muster GmbH"><%= Eintrag("2", "Besuch" & vbCrLf & "Text") %><%= Eintrag("3", "Brief" & vbCrLf & "Text") %></company>)
        ' Another user deletes entry 2 right after the logon.
        Dim oLoeschen As Action(Of frmHaupt) = Sub(h) AddHandler Benutzer.Feld(Of TextBox)(h, "txbInfo").TextChanged,
            Sub(o, e)
                ' The handler runs on every log change. After the first deletion, FirstOrDefault
                ' finds nothing and it returns early.
                Dim oDatenbank As XElement = XElement.Load(sPfad)
                Dim oEintrag As XElement = oDatenbank...<history>.FirstOrDefault(Function(x) x.@id = "2")
                If oEintrag Is Nothing Then Return
                oEintrag.Remove()
                ' The file is saved with the same entitized line breaks, so CR LF in the other
                ' entries survives. The program still holds entry 2 from its logon, so writing it
                ' fails.
                Speichern(oDatenbank, sPfad)
            End Sub

        Using oBenutzer As Benutzer = New Benutzer().Anmelden("geheim"), oHaupt As frmHaupt = Starten(sPfad, oLoeschen)
            oBenutzer.Fertig()
            Dim sProtokoll As String = Protokoll(oHaupt)
            ' The error names the company record by its index and name.
            Assert.Contains("FEHLER bei 0. Firma: Muster GmbH" & vbCrLf, sProtokoll)
            Assert.Contains("1. FEHLER! Beim Ändern eines Protokolleintrages ist ein Fehler aufgetreten.", sProtokoll)
            ' The entry that could not be written counts as not changeable only.
            Assert.Matches("Firmen abgeschlossen\.\r\n.*geänderten Protokolleinträge: 1\r\n.*\r\n.*nicht änderbaren Protokolleinträge: 1\r\n.*Summe der durchsuchten Protokolleinträge: 2", sProtokoll)
            Assert.EndsWith("Der Vorgang wurde beendet.", sProtokoll)
            ' The entry after the failed one is still written, so the run went on.
            Assert.Equal({"Brief", "Text"}, Lesen(sPfad, "3"))
        End Using
    End Sub

    <Fact>
    Public Sub Aufteilungsregeln()
        ' A single 300-character line has no line break and no marker. The expected result moves
        ' the whole text to details and leaves the subject empty.
        Dim sLang As String = New String("x"c, 300)
        Dim sPfad As String = Datenbank.Schreiben(
            <contact name="Anna">
                <%= Eintrag("1", "Kurz DETAILS: Mehr" & vbCrLf & "Text") %>
                <%= Eintrag("2", "Zeile 1" & vbCrLf & "Zeile 2" & vbCrLf & "Zeile 3") %>
                <%= Eintrag("3", sLang) %>
                <%= Eintrag("4", Zeile256 & vbCrLf & "Zweite Zeile Details: Rest") %>
                <%= Eintrag("5", " Eins  zwei" & vbCrLf & "drei    vier details:x") %>
                <%= Eintrag("6", "Fertig", "Schon getrennt") %>
                <%= Eintrag("7", "", "Ohne Betreff") %>
                <%= Eintrag("8", "Titel" & vbCrLf & "Mehr", "Rest") %>
                <%= Eintrag("9", "Titel" & vbCrLf & "Zwei", "Titel" & vbCrLf & "Zwei" & vbCrLf & "Drei") %>
                <%= Eintrag("10", "Bleibt") %>
            </contact>)

        Using oBenutzer As Benutzer = New Benutzer().Anmelden("geheim"), oHaupt As frmHaupt = Starten(sPfad)
            oBenutzer.Fertig()
            ' The marker is matched in any case: DETAILS here, Details and details below. The text
            ' before the marker becomes the subject.
            Assert.Equal({"Kurz", "Mehr" & vbCrLf & "Text"}, Lesen(sPfad, "1"))
            Assert.Equal({"Zeile 1", "Zeile 2" & vbCrLf & "Zeile 3"}, Lesen(sPfad, "2"))
            Assert.Equal({"", sLang}, Lesen(sPfad, "3"))
            ' The 256-character first line stays as the subject. In the details, the marker on the
            ' second line turns into a line break: "Zweite Zeile", CR LF, "Rest".
            Assert.Equal({Zeile256, "Zweite Zeile" & vbCrLf & "Rest"}, Lesen(sPfad, "4"))
            ' The runs of spaces collapse, the line break becomes a space, and the leading space
            ' is dropped, giving "Eins zwei drei vier". Only "x" follows the marker.
            Assert.Equal({"Eins zwei drei vier", "x"}, Lesen(sPfad, "5"))
            ' Already split entries and those without subject stay as they are and are not counted,
            ' and the entries after them are still split.
            Assert.Equal({"Fertig", "Schon getrennt"}, Lesen(sPfad, "6"))
            Assert.Equal({"", "Ohne Betreff"}, Lesen(sPfad, "7"))
            ' The rest of the subject is put in front of the existing details, joined by a line
            ' break.
            Assert.Equal({"Titel", "Mehr" & vbCrLf & "Rest"}, Lesen(sPfad, "8"))
            ' The details already begin with the full subject text, so only "Zwei" and "Drei"
            ' remain, with no repeat.
            Assert.Equal({"Titel", "Zwei" & vbCrLf & "Drei"}, Lesen(sPfad, "9"))
            ' Eight entries are counted as searched: the ten less entries 6 and 7. Entry 10 is
            ' searched but stays unchanged, so seven are changed.
            Assert.Contains("Summe der durchsuchten Protokolleinträge: 8", Protokoll(oHaupt))
            Assert.Contains("Anzahl der geänderten Protokolleinträge: 7", Protokoll(oHaupt))
        End Using
    End Sub

End Class
