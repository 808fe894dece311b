' Walks every contact, group and company reached through ActFramework and splits the text of each
' of their history entries into a short Regarding line and the remaining Details. Starten logs on
' through the frmAnmeldung dialog and then runs three passes in a fixed order: contacts, groups,
' companies. Each pass fetches the record list, fetches each record's histories and hands them to
' ScanProtokolliste. That method rebuilds one text per entry with
' GetGanzerTextVonProtokollEintrag, splits it again, flattens the title with KillEnter and writes
' the entry back when needed. The three counters are shared by Starten and ScanProtokolliste, and
' progress and errors reach the caller only through the four events.
Imports Act.Shared
Imports Act.Framework
Imports Act.Framework.Histories
Imports Act.Framework.Sorting
Imports Act.Framework.Relations
Imports Act.Framework.Groups
Imports Act.Framework.Contacts
Imports Act.Framework.Companies
Imports Act.Framework.Products
Imports Act.Framework.ComponentModel
Imports Act.Shared.Assertions

Public Class clSplitHistory

    ''' <summary>
    ''' FehlerMessage carries a full old/new dump of an entry whose write-back threw. InfoMessage
    ''' carries log lines. DatensatzChanged names the record being scanned and is set to an empty
    ''' string after each pass.
    ''' </summary>
    Public Event FehlerMessage(ByVal sText As String)
    Public Event DatensatzChanged(ByVal sDatensatz As String)
    Public Event InfoMessage(ByVal sText As String)
    ''' <summary>
    ''' The second argument is the number of entries scanned so far in the current pass; the third
    ''' is how many of those were changed.
    ''' </summary>
    Public Event StatusChanged(ByVal sStatus As String, ByVal lGesamt As Long, ByVal lGeaendert As Long)

    Private m_sPAD As String

    ''' <summary>
    ''' Both credentials start as the constructor values. They are overwritten only after a
    ''' successful logon, so a later Starten call prefills the dialog with the last working name and
    ''' password.
    ''' </summary>
    Private m_sBenutzername As String
    Private m_sKennwort As String
    Private m_ACTFW As ActFramework

    ''' <summary>
    ''' Starten clears this flag at its start, so a Stoppen call made before Starten has no effect.
    ''' It is checked only after all histories of one record are scanned, so a stop takes effect
    ''' between records.
    ''' </summary>
    Private m_bAbbruch As Boolean

    ''' <summary>
    ''' Entries skipped for empty text or a negative detail length are counted in none of the three
    ''' fields. The sum of the three is therefore the number of entries actually evaluated.
    ''' </summary>
    Private m_lAnzahlNichtGeaenderte As Long 'enthält die Anzahl Protokolleinträge, die ohne Änderung durchsucht wurden
    Private m_lAnzahlGeaendert As Long 'enthält die Anzahl Protokolleinträge, die geändert wurden
    Private m_lAnzahlNichtAenderbar As Long 'enthält die Anzahl Protokolleinträge, bei deren Änderung ein Fehler auftrat

    Public Property Benutzername() As String
        Get
            ' The name used for the last successful logon, or the constructor value if none has
            ' happened yet.
            Return m_sBenutzername
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Only creates the framework object; the database given by sPADDatei is opened later, in
    ''' Starten.
    ''' </summary>
    Public Sub New(ByVal sPADDatei As String, Optional ByVal sBenutzername As String = "")
        m_sPAD = sPADDatei

        m_ACTFW = New ActFramework()

        m_sBenutzername = sBenutzername
        m_sKennwort = ""
    End Sub

    Public Sub Stoppen()
        m_bAbbruch = True
    End Sub

    ''' <summary>
    ''' Runs synchronously on the calling thread and shows modal dialogs and message boxes, so it
    ''' blocks until all three passes finish, a stop is requested or the logon is cancelled.
    ''' </summary>
    Public Sub Starten()
        Dim oContact As Contact
        Dim oGroup As Group
        Dim oCompany As Company
        Dim oContactList As ContactList
        Dim oGroupList As GroupList
        Dim oCompanyList As CompanyList
        Dim lObjektAnzahl As Long
        Dim lObjektCnt As Long
        Dim bFehler As Boolean
        Dim oHistoryList As HistoryList

        m_bAbbruch = False

        Dim frmAnmeldung As New frmAnmeldung

        With frmAnmeldung
            .txbBenutzername.Text = m_sBenutzername
            .txbKennwort.Text = m_sKennwort

            ' The dialog reopens after each failed logon with the values typed so far. Only Cancel
            ' or a successful LogOn leaves the loop.
            Do
                .ShowDialog()
                If .DialogResult = System.Windows.Forms.DialogResult.Cancel Then
                    RaiseEvent StatusChanged("Anmeldung wurde abgebrochen.", 0, 0)
                    GoTo LBL_Exit
                Else
                    RaiseEvent StatusChanged("Anmeldung an ACT!-Datenbank...", 0, 0)
                    Try
                        m_ACTFW.LogOn(m_sPAD, .txbBenutzername.Text, .txbKennwort.Text)
                        bFehler = False
                    Catch exp As Exception
                        ' Err.Description holds the text of the exception just caught by LogOn.
                        MsgBox("Es ist ein Fehler bei der Anmeldung an die ACT!-Datenbank aufgetreten." & vbCrLf & Err.Description, MsgBoxStyle.Exclamation)
                        RaiseEvent StatusChanged("Anmeldung wurde abgebrochen.", 0, 0)
                        bFehler = True
                    End Try
                End If
            Loop While bFehler

            RaiseEvent StatusChanged("Anmeldung war erfolgreich.", 0, 0)
            RaiseEvent InfoMessage(String.Format("Anmeldung an ACT!-Datenbank '{0}' auf Host '{1}' durchgeführt.", m_ACTFW.CurrentDatabase, m_ACTFW.CurrentHost))
            ' Credentials are copied back only here, after LogOn succeeded.
            m_sBenutzername = .txbBenutzername.Text
            m_sKennwort = .txbKennwort.Text

            'Counter zurücksetzen ....
            m_lAnzahlNichtGeaenderte = 0
            ' Because the counters restart here, the StatusChanged totals also restart at zero for
            ' the group and company passes.
            m_lAnzahlGeaendert = 0
            m_lAnzahlNichtAenderbar = 0

            'Kontakte von ACT! abholen
            oContactList = m_ACTFW.Contacts.GetContacts(Nothing)
            ' The count is used only for progress text; the loop itself walks the list with For
            ' Each.
            lObjektAnzahl = oContactList.Count
            lObjektCnt = 0

            RaiseEvent InfoMessage(String.Format("Verarbeitung der Protokolleinträge von {0} Kontakten...", lObjektAnzahl))

            For Each oContact In oContactList

                ' lObjektCnt is still zero-based here but is incremented before StatusChanged. The
                ' first contact therefore shows as "0. Kontakt" while the status reads "1/N".
                RaiseEvent DatensatzChanged(String.Format("{0}. Kontakt: {1}", lObjektCnt, oContact.FullName))

                ' Contacts use the two-argument GetHistories overload. Groups and companies below
                ' use the five-argument form with AggregationType.HistoryItems.
                oHistoryList = m_ACTFW.Histories.GetHistories(Nothing, oContact)
                If oHistoryList.Count <> 0 Then
                    Call ScanProtokolliste(oHistoryList)
                End If

                lObjektCnt = lObjektCnt + 1

                RaiseEvent StatusChanged("Durchsuche Protokolleinträge der Kontakte (" & lObjektCnt.ToString & "/" & lObjektAnzahl.ToString & " Kontakten)", m_lAnzahlGeaendert + m_lAnzahlNichtAenderbar + m_lAnzahlNichtGeaenderte, m_lAnzahlGeaendert)

                ' The jump skips the summary of this pass and all later passes, and goes straight
                ' to the logoff at LBL_Exit.
                If m_bAbbruch Then
                    RaiseEvent InfoMessage("Der Vorgang wurde abgebrochen.")
                    GoTo LBL_Exit
                End If

            Next
            RaiseEvent InfoMessage("Verarbeitung der Protokolleinträge in den Kontakten abgeschlossen.")
            RaiseEvent InfoMessage(String.Format("Anzahl der geänderten Protokolleinträge: {0}", m_lAnzahlGeaendert))
            RaiseEvent InfoMessage(String.Format("Anzahl der nicht geänderten Protkolleinträge: {0}", m_lAnzahlNichtGeaenderte))
            RaiseEvent InfoMessage(String.Format("Anzahl der nicht änderbaren Protokolleinträge: {0}", m_lAnzahlNichtAenderbar))
            RaiseEvent InfoMessage(String.Format("Summe der durchsuchten Protokolleinträge: {0}", m_lAnzahlNichtAenderbar + m_lAnzahlGeaendert + m_lAnzahlNichtGeaenderte))
            RaiseEvent InfoMessage("---------------------------------------------")

            'Aufräumen...
            oContact = Nothing
            ' Only the list references are dropped here; the framework session stays open for the
            ' next pass.
            oContactList = Nothing

            RaiseEvent DatensatzChanged("")

            'Counter zurücksetzen ....
            m_lAnzahlNichtGeaenderte = 0
            m_lAnzahlGeaendert = 0
            m_lAnzahlNichtAenderbar = 0

            'Gruppen von ACT! abholen
            oGroupList = m_ACTFW.Groups.GetGroups(Nothing)
            lObjektAnzahl = oGroupList.Count
            lObjektCnt = 0

            RaiseEvent InfoMessage(String.Format("Verarbeitung der Protokolleinträge von {0} Gruppen...", lObjektAnzahl))

            For Each oGroup In oGroupList

                RaiseEvent DatensatzChanged(String.Format("{0}. Gruppe: {1}", lObjektCnt, oGroup.Name))

                ' Same handling as for contacts, applied to the histories of one group.
                oHistoryList = m_ACTFW.Histories.GetHistories(Nothing, oGroup, AggregationType.HistoryItems, Nothing, False)
                If oHistoryList.Count <> 0 Then
                    Call ScanProtokolliste(oHistoryList)
                End If

                lObjektCnt = lObjektCnt + 1

                RaiseEvent StatusChanged("Durchsuche Protokolleinträge der Gruppen (" & lObjektCnt.ToString & "/" & lObjektAnzahl.ToString & " Gruppen)", m_lAnzahlGeaendert + m_lAnzahlNichtAenderbar + m_lAnzahlNichtGeaenderte, m_lAnzahlGeaendert)

                If m_bAbbruch Then
                    RaiseEvent InfoMessage("Der Vorgang wurde abgebrochen.")
                    GoTo LBL_Exit
                End If

            Next
            RaiseEvent InfoMessage("Verarbeitung der Protokolleinträge in den Gruppen abgeschlossen.")
            RaiseEvent InfoMessage(String.Format("Anzahl der geänderten Protokolleinträge: {0}", m_lAnzahlGeaendert))
            RaiseEvent InfoMessage(String.Format("Anzahl der nicht geänderten Protkolleinträge: {0}", m_lAnzahlNichtGeaenderte))
            RaiseEvent InfoMessage(String.Format("Anzahl der nicht änderbaren Protokolleinträge: {0}", m_lAnzahlNichtAenderbar))
            RaiseEvent InfoMessage(String.Format("Summe der durchsuchten Protokolleinträge: {0}", m_lAnzahlNichtAenderbar + m_lAnzahlGeaendert + m_lAnzahlNichtGeaenderte))
            RaiseEvent InfoMessage("---------------------------------------------")

            'Aufräumen...
            oGroup = Nothing
            oGroupList = Nothing

            RaiseEvent DatensatzChanged("")

            'Counter zurücksetzen ....
            m_lAnzahlNichtGeaenderte = 0
            m_lAnzahlGeaendert = 0
            m_lAnzahlNichtAenderbar = 0

            'Firmen von ACT! abholen
            oCompanyList = m_ACTFW.Companies.GetCompanies(Nothing)
            lObjektAnzahl = oCompanyList.Count
            lObjektCnt = 0

            RaiseEvent InfoMessage(String.Format("Verarbeitung der Protokolleinträge von {0} Firmen...", lObjektAnzahl))

            For Each oCompany In oCompanyList

                RaiseEvent DatensatzChanged(String.Format("{0}. Firma: {1}", lObjektCnt, oCompany.Name))

                ' Same handling as for contacts, applied to the histories of one company.
                oHistoryList = m_ACTFW.Histories.GetHistories(Nothing, oCompany, AggregationType.HistoryItems, Nothing, False)
                If oHistoryList.Count <> 0 Then
                    Call ScanProtokolliste(oHistoryList)
                End If

                lObjektCnt = lObjektCnt + 1

                RaiseEvent StatusChanged("Durchsuche Protokolleinträge der Firmen (" & lObjektCnt.ToString & "/" & lObjektAnzahl.ToString & " Firmen)", m_lAnzahlGeaendert + m_lAnzahlNichtAenderbar + m_lAnzahlNichtGeaenderte, m_lAnzahlGeaendert)

                If m_bAbbruch Then
                    RaiseEvent InfoMessage("Der Vorgang wurde abgebrochen.")
                    GoTo LBL_Exit
                End If

            Next
            RaiseEvent InfoMessage("Verarbeitung der Protokolleinträge in den Firmen abgeschlossen.")
            RaiseEvent InfoMessage(String.Format("Anzahl der geänderten Protokolleinträge: {0}", m_lAnzahlGeaendert))
            RaiseEvent InfoMessage(String.Format("Anzahl der nicht geänderten Protkolleinträge: {0}", m_lAnzahlNichtGeaenderte))
            RaiseEvent InfoMessage(String.Format("Anzahl der nicht änderbaren Protokolleinträge: {0}", m_lAnzahlNichtAenderbar))
            RaiseEvent InfoMessage(String.Format("Summe der durchsuchten Protokolleinträge: {0}", m_lAnzahlNichtAenderbar + m_lAnzahlGeaendert + m_lAnzahlNichtGeaenderte))
            RaiseEvent InfoMessage("---------------------------------------------")

            'Aufräumen...
            oCompany = Nothing
            oCompanyList = Nothing

            RaiseEvent DatensatzChanged("")

            RaiseEvent InfoMessage("Der Vorgang wurde beendet.")
            ' An empty status with zero counts marks the normal end of the run.
            RaiseEvent StatusChanged("", 0, 0)

' Reached on a cancelled logon, on a stop and after the company pass. LogOff runs only when a
' session is open, so cancelling the first dialog does not call it.
LBL_Exit:
            If Not (m_ACTFW Is Nothing) Then
                If m_ACTFW.IsLoggedOn Then
                    m_ACTFW.LogOff()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' For each entry: rebuild the full text, pick the title/details split, shorten the title to at
    ''' most 256 characters, then write back and count. Each negative detail length puts the text on
    ''' the clipboard, shows a message box and skips the entry uncounted.
    ''' </summary>
    Private Sub ScanProtokolliste(ByRef ProtokollListe As HistoryList)

        Dim lPosition As Long
        Dim lPositionDetails As Long
        Dim lAnzahlZeichen As Long
        Dim oHistory As History

        Dim sText As String
        Dim sTitel As String
        Dim sTitelOhneEnter As String
        Dim sDetails As String
        Dim bVermerkeSindDetails As Boolean

        sText = ""
        sTitel = ""
        sDetails = ""
        sTitelOhneEnter = ""

        lAnzahlZeichen = 0

        For Each oHistory In ProtokollListe
            ' Reset for every entry; when set, it forces a write-back even if the title is
            ' unchanged, so the "details:" marker is removed from the text.
            bVermerkeSindDetails = False
            'Text des Protokolleintrages holen
            sText = GetGanzerTextVonProtokollEintrag(oHistory)
            If sText.Length = 0 Then GoTo Nächster_Eintrag

            'suche den Vermerk nach Details:
            lPositionDetails = InStr(sText.ToLower, "details:")
            ' InStr is 1-based and case-insensitive here through ToLower. Example: "Anruf Details:
            ' Rückruf" (22 chars) gives position 7, title Substring(0,6) trimmed to "Anruf", count
            ' 22-(7+8-1)=8, details Substring(14,8) trimmed to "Rückruf"; the marker itself is
            ' dropped.
            If lPositionDetails > 0 Then
                'Es wurde ein 'Details:' gefunden, also Text vor dem 'Details:' in den Betreff einfügen
                sTitel = sText.Substring(0, lPositionDetails - 1).Trim
                'nun die Länge in Details
                lAnzahlZeichen = sText.Length - (lPositionDetails + "details:".Length - 1)
                If lAnzahlZeichen < 0 Then
                    CopyTextToClipboard(sText)
                    MsgBox("Die Detaillänge (1) des Eintrages ist negativ:" & lAnzahlZeichen.ToString & vbCrLf & "Der ganze Text des Eintrages wurde in die Zwischenablage kopiert." & vbCrLf & "Der Eintrag wird ignoriert.")
                    GoTo Nächster_Eintrag
                End If
                sDetails = sText.Substring(lPositionDetails + "details:".Length - 1, lAnzahlZeichen).Trim
                bVermerkeSindDetails = True
            Else
                'suche den Vermerk nach einem Zeilenvorschub
                lPosition = InStr(sText, vbCrLf)
                ' Example: "Titel" & vbCrLf & "Rest" (11 chars) gives position 6, title
                ' Substring(0,5)="Titel", count 11-(6+2-1)=4, details Substring(7,4)="Rest".
                If lPosition > 0 Then
                    sTitel = sText.Substring(0, lPosition - 1).Trim 'Text des Protokolleintrages bis zum ersten Zeilenvorschub kopieren 
                    lAnzahlZeichen = sText.Length - (lPosition + vbCrLf.Length - 1) 'Anzahl länge in Details
                    If lAnzahlZeichen < 0 Then
                        CopyTextToClipboard(sText)
                        MsgBox("Die Detaillänge (2) des Eintrages ist negativ:" & lAnzahlZeichen.ToString & vbCrLf & "Der ganze Text des Eintrages wurde in die Zwischenablage kopiert." & vbCrLf & "Der Eintrag wird ignoriert.")
                        GoTo Nächster_Eintrag
                    End If
                    sDetails = sText.Substring(lPosition + vbCrLf.Length - 1, lAnzahlZeichen).Trim 'Text nach dem ersten Zeilenvorschub kopieren
                Else
                    'es gibt keinen Zeilenvorschub
                    If sText.Length > 256 Then 'wenn das doch trotzdem länger als 256 Zeichen ist, den ganzen Text in die Details und nichts in den Betreff 
                        sTitel = ""
                        sDetails = sText
                    Else
                        'den ganzen Text in Betreff und 256 Zeichen länge
                        sTitel = sText
                        ' A single line of at most 256 characters becomes the whole title with
                        ' empty details.
                        sDetails = ""
                    End If
                End If
            End If

            ' Each round first tests the flattened title. If it is still too long, the part after
            ' the first vbCrLf is moved to the front of the details and the shorter title is
            ' tested again. Example: 300 chars with vbCrLf after char 100 leaves a 100-char title
            ' after one round.
            Do 'Titel auf gültige Länge checken....

                'mögliche Zeilenvorschübe aus dem Titel entfernen
                sTitelOhneEnter = KillEnter(sTitel)

                ' The limit is inclusive: a flattened title of exactly 256 characters is kept.
                If sTitelOhneEnter.Length <= 256 Then 'Titel ist kürzer als 256 Zeichen
                    sTitel = sTitelOhneEnter
                    Exit Do
                Else 'Titel ist länger als 256 zeichen...
                    ' InStr runs on the unflattened sTitel, which still contains its line breaks.
                    lPosition = InStr(sTitel, vbCrLf)
                    If lPosition > 0 Then 'enthält trotzdem noch Zeilenvorschübe, also Text ab dem 1. Zeilenvorschub in die Details kopieren ...
                        'nun die Länge zu den Details hinzufügen
                        lAnzahlZeichen = sTitel.Length - (lPosition + vbCrLf.Length - 1) 'Anzahl länge in Details
                        If lAnzahlZeichen < 0 Then
                            CopyTextToClipboard(sText)
                            MsgBox("Die Detaillänge (3) des Eintrages ist negativ:" & lAnzahlZeichen.ToString & vbCrLf & "Der ganze Text des Eintrages wurde in die Zwischenablage kopiert." & vbCrLf & "Der Eintrag wird ignoriert.")
                            GoTo Nächster_Eintrag
                        End If
                        ' The split-off part is prepended, so details from earlier rounds stay
                        ' after it in their original order.
                        sDetails = sTitel.Substring(lPosition + vbCrLf.Length - 1, lAnzahlZeichen).Trim & vbCrLf & sDetails
                        sTitel = sTitel.Substring(0, lPosition - 1).Trim
                    Else '...sonst den ganzen Text in die Details kopieren
                        ' With no line break left to split at, the full original sText replaces
                        ' the details, not the details built in earlier rounds.
                        sTitel = ""
                        sDetails = sText
                        Exit Do
                    End If
                End If
            Loop

            ' The new title is compared with the entry's current Regarding. An entry whose title
            ' already matches and had no "details:" marker is counted as unchanged and not
            ' touched.
            If sTitel <> oHistory.Regarding Or bVermerkeSindDetails Then
                Try
                    If modHaupt.g_Registrierung.RegistrierungsModus <> MSReg3Lib.clMSReg3Lib.enmRegistrierungsModus.Vollversion_Lizenziert Then
                        'Protokolleintrag ändern
                        oHistory.Regarding = sTitel
                        oHistory.Details = sDetails
                        oHistory.Update()
                    End If
                    ' Counted as changed only when no error came, else it counts as not changeable.
                    m_lAnzahlGeaendert = m_lAnzahlGeaendert + 1
                Catch exp As Exception
                    ' The dump ends each value with [ENDE] so its exact end, including trailing
                    ' spaces or line breaks, is visible.
                    m_lAnzahlNichtAenderbar = m_lAnzahlNichtAenderbar + 1
                    RaiseEvent FehlerMessage(m_lAnzahlNichtAenderbar.ToString & ". FEHLER! Beim Ändern eines Protokolleintrages ist ein Fehler aufgetreten." & vbCrLf & "Fehlerbeschreibung: " & Err.Description & vbCrLf & "Alter Betreff: " & oHistory.Regarding & "[ENDE]" & vbCrLf & "Alten Details: " & oHistory.Details & "[ENDE]" & vbCrLf & "Neuer Betreff: " & sTitel & "[ENDE]" & vbCrLf & "Neue  Details: " & sDetails & "[ENDE]" & vbCrLf & "----------------------------------------------")
                End Try
            Else
                m_lAnzahlNichtGeaenderte = m_lAnzahlNichtGeaenderte + 1
            End If
' Target of every skip inside the loop; an entry reaching it through a GoTo is not counted.
Nächster_Eintrag:
        Next
    End Sub

    'ersetzt Zeilenvorschübe durch Leerzeichen und entfernt doppelte Leerzeichen
    Private Function KillEnter(ByVal sText As String) As String
        Dim bagain As Boolean

        ' Example: "  a" & vbCrLf & vbCrLf & "b  " becomes "  a  b  ", then "a  b" after Trim,
        ' then "a b". Only full vbCrLf pairs are replaced; a lone CR or LF stays in the text.
        If sText.Length = 0 Then Return sText

        'alle Zeilenvorschübe durch Leerzeichen ersetzen
        sText = Replace(sText, vbCrLf, " ")

        'alle vorangehenden und folgenden Leerzeichen entfernen
        sText = sText.Trim()

        'doppelte Leerzeichen löschen
        Do
            bagain = False
            ' One Replace pass can leave double spaces: four spaces become two, so the loop
            ' repeats until no double space remains.
            If InStr(sText, "  ") Then
                sText = Replace(sText, "  ", " ")
                bagain = True
            End If
        Loop While bagain = True
        Return sText
    End Function

    ''' <summary>
    ''' Merges Regarding and Details into one text for ScanProtokolliste. An empty Regarding yields
    ''' "", so entries with details only are skipped. A one-line Regarding with details that do not
    ''' start with it also yields "", leaving such entries untouched.
    ''' </summary>
    Private Function GetGanzerTextVonProtokollEintrag(ByRef Protokolleintrag As History) As String
        Dim sBetreff As String
        Dim sDetails As String
        Dim sNeuerText As String

        With Protokolleintrag
            ' Nothing values become empty strings so the Length checks below can run.
            If .Regarding Is Nothing Then
                sBetreff = ""
            Else
                sBetreff = .Regarding
            End If
            If .Details Is Nothing Then
                sDetails = ""
            Else
                sDetails = .Details
            End If
        End With
        If sBetreff.Length > 0 Then
            If InStr(sBetreff, vbCrLf) > 0 Then
                If sDetails.Length > 0 Then
                    ' InStr = 1 means the details begin with the full Regarding text. Example:
                    ' Regarding "Anruf", Details "Anruf bei Kunde" returns only the details, so
                    ' the title does not appear twice.
                    If InStr(sDetails, sBetreff) = 1 Then
                        sNeuerText = sDetails
                    Else
                        ' A multi-line title that the details do not repeat is put in front of the
                        ' details, joined by vbCrLf, so the split in ScanProtokolliste can
                        ' separate them again.
                        sNeuerText = sBetreff & vbCrLf & sDetails
                    End If
                Else
                    sNeuerText = sBetreff
                End If
            Else
                If sDetails.Length > 0 Then
                    If InStr(sDetails, sBetreff) = 1 Then
                        sNeuerText = sDetails
                    Else
                        sNeuerText = ""
                    End If
                Else
                    sNeuerText = sBetreff
                End If
            End If
        Else
            sNeuerText = ""
        End If
        Return sNeuerText
    End Function


    ''' <summary>
    ''' Puts the text on the clipboard as plain text. Any exception from the clipboard is swallowed,
    ''' so the message box and the scan continue either way.
    ''' </summary>
    Private Sub CopyTextToClipboard(ByVal sText As String)
        Dim DataObject As New System.Windows.Forms.DataObject()
        Try
            DataObject.SetData(System.Windows.Forms.DataFormats.Text, sText)
            System.Windows.Forms.Clipboard.SetDataObject(DataObject)
        Catch exp As Exception
        End Try
    End Sub

End Class
