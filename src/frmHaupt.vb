' Main window that runs one clSplitHistory job on a chosen .pad file and shows its progress. The
' Start click checks the path, locks the controls, builds a clSplitHistory from the path and the
' stored user name, and calls Starten, which runs on the UI thread and returns only when the run
' ends. While it runs, the object's events write log lines, the current record and counters into
' the form, and each handler calls DoEvents so the window repaints and a Stop click can still be
' handled. The button caption "&Start"/"&Stop" is the run-state flag read by both the click and
' the mouse-leave handlers. When the window closes, its position and state are saved to
' g_Konfiguration.
Partial Public Class frmHaupt
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' A new instance is created for every Start click. The Stop branch uses it without a check,
    ''' which relies on the caption reading "&amp;Stop" only after this field has been assigned.
    ''' </summary>
    Private WithEvents m_SplitHistory As clSplitHistory
    ''' <summary>
    ''' Base for the elapsed-time stamps in the log. It is reset only when txbInfo is empty, so
    ''' clearing the log restarts the clock at the next message.
    ''' </summary>
    Private m_dStartZeitpunkt As Date

    Private Sub cmdAuswahl_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles cmdAuswahl.Click

        With OpenFileDialog
            .Title = "Auswahl der ACT!-Datenbank"
            .Filter = "Pointer ACT! 7 Datenbank (*.pad)|*.pad"
            .CheckFileExists = True
            .Multiselect = False

            If .ShowDialog = DialogResult.Cancel Then Exit Sub

            ' The path is written only when it differs from the one already shown.
            If txbPADDatei.Text <> .FileName Then
                txbPADDatei.Text = .FileName

            End If

        End With

    End Sub

    Private Sub cmdBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBeenden.Click

        Me.Close()

    End Sub

    Private Sub cmdStartStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStartStop.Click

        ' The caption decides whether this click starts a run or stops it.
        If cmdStartStop.Text = "&Start" Then

            ' The trimmed value is written back, so the checks below and the path saved to
            ' g_Konfiguration both use it.
            txbPADDatei.Text = txbPADDatei.Text.Trim

            If txbPADDatei.Text.Length = 0 Then

                MsgBox("Bitte wählen Sie zuvor eine ACT!-Datenbank aus.", MsgBoxStyle.Information)
                Exit Sub

            End If

            If Not IO.File.Exists(txbPADDatei.Text) Then

                MsgBox("Die angegebene PAD-Datei wurde nicht gefunden.", MsgBoxStyle.Information)
                Exit Sub

            End If

            ' Voreinstellungen vornehmen
            EnableAll(False)
            ' The caption changes here, so a click during the run takes the Stop branch. That
            ' click is handled through the DoEvents calls in the event handlers.
            cmdStartStop.Text = "&Stop"

            ' Listenobjekt füllen
            m_SplitHistory = New clSplitHistory(txbPADDatei.Text, g_Konfiguration.optBenutzername)

            ' Starten
            m_SplitHistory.Starten()

            ' Re-initialisierung
            EnableAll(True)
            cmdStartStop.Text = "&Start"

            ' The user name is read back from the object, so the next run starts with whatever
            ' value it holds now.
            g_Konfiguration.optBenutzername = m_SplitHistory.Benutzername
            g_Konfiguration.optPADDatei = txbPADDatei.Text

        Else

            If MsgBox("Sind Sie sicher, dass Sie den Vorgang abbrechen wollen?", _
                MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then _
                Exit Sub

            ' Wenn "Stop" geklickt wurde
            ' The run still ends its current record, so the controls and the caption are reset only
            ' where Starten returns, above.

            ' Programmablauf stoppen
            m_SplitHistory.Stoppen()

            ' Saved here too, so the values are kept even if the window closes before Starten has
            ' returned.
            g_Konfiguration.optBenutzername = m_SplitHistory.Benutzername
            g_Konfiguration.optPADDatei = txbPADDatei.Text

        End If

    End Sub

#Region " Events vom ACT!-Objekt "

    Private Sub m_SplitHistory_InfoMessage(ByVal sText As String) Handles m_SplitHistory.InfoMessage

        If txbInfo.Text.Length = 0 Then m_dStartZeitpunkt = Now

        Dim sListe() As String = Split(sText, vbCrLf)
        Dim sZeit As String
        ' The stamp shows elapsed time since the first log line, not the time of day.
        Dim ts As TimeSpan = Now.Subtract(m_dStartZeitpunkt)

        ' Example: 65.042 seconds after the start gives "00:01:05 '042". Only the Hours part is
        ' used, so after one day the stamp starts again at 00.
        sZeit = Format(ts.Hours, "00") & ":" & Format(ts.Minutes, "00") & ":" & _
            Format(ts.Seconds, "00") & " '" & Format(ts.Milliseconds, "000")

        ' A multi-line message is split, and every line gets the same stamp on its own row.
        For i As Long = 0 To sListe.Length - 1

            ' The first line is assigned instead of appended, so the log never starts with an
            ' empty line.
            If txbInfo.Text.Length = 0 Then
                txbInfo.Text = sZeit & vbTab & sListe(i)

            Else
                txbInfo.AppendText(vbCrLf & sZeit & vbTab & sListe(i))

            End If

        Next i

        txbInfo.ScrollToCaret()
        System.Windows.Forms.Application.DoEvents()

    End Sub

    Private Sub EnableAll(ByVal bWert As Boolean)

        grpDatenbank.Enabled = bWert
        cmdAuswahl.Enabled = bWert
        cmdBeenden.Enabled = bWert

        If Not bWert Then
            Cursor = Cursors.WaitCursor

        Else
            Cursor = Cursors.Default

        End If

        ' Lets the enabled state and the cursor change show at once, before the long-running
        ' Starten blocks the thread.
        Application.DoEvents()

    End Sub

    Private Sub m_SplitHistory_DatensatzChanged(ByVal sDatensatz As String) Handles m_SplitHistory.DatensatzChanged

        txbAktuellerDatensatz.Text = sDatensatz
        Application.DoEvents()

    End Sub

    Private Sub m_SplitHistory_StatusChanged(ByVal sStatus As String, ByVal lGesamt As Long, ByVal lGeaendert As Long) _
        Handles m_SplitHistory.StatusChanged

        plStatus.Text = sStatus

        ' A count of zero is shown as an empty panel, not as "0".
        If lGesamt = 0 Then
            plGesamt.Text = ""

        Else
            plGesamt.Text = lGesamt.ToString

        End If

        If lGeaendert = 0 Then
            plGeaendert.Text = ""

        Else
            plGeaendert.Text = lGeaendert.ToString

        End If

        Application.DoEvents()

    End Sub

    Private Sub m_SplitHistory_FehlerMessage(ByVal sText As String) Handles m_SplitHistory.FehlerMessage

        If txbInfo.Text.Length = 0 Then m_dStartZeitpunkt = Now

        ' The error is tagged with the record last reported through DatensatzChanged, then logged
        ' with the same time stamps as info messages.
        sText = "FEHLER bei " & txbAktuellerDatensatz.Text & vbCrLf & sText

        Dim sListe() As String = Split(sText, vbCrLf)
        Dim sZeit As String
        Dim ts As TimeSpan = Now.Subtract(m_dStartZeitpunkt)

        sZeit = Format(ts.Hours, "00") & ":" & Format(ts.Minutes, "00") & ":" & _
            Format(ts.Seconds, "00") & " '" & Format(ts.Milliseconds, "000")

        For i As Long = 0 To sListe.Length - 1

            If txbInfo.Text.Length = 0 Then
                txbInfo.Text = sZeit & vbTab & sListe(i)

            Else
                txbInfo.AppendText(vbCrLf & sZeit & vbTab & sListe(i))

            End If

        Next i

        txbInfo.ScrollToCaret()
        System.Windows.Forms.Application.DoEvents()

    End Sub

#End Region

    Private Sub frmHaupt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ToolTip.SetToolTip(Me.cmdStartStop, "Startet bzw. stoppt den Vorgang der Protokollbereinigung")
        Me.ToolTip.SetToolTip(Me.cmdBeenden, "Beendet das Programm")
        Me.ToolTip.SetToolTip(Me.cmdAuswahl, "Auswahl einer PAD-Datei für eine ACT!-Datenbank.")
        Me.ToolTip.SetToolTip(Me.picBanner, "Zeigt Informationen zum Programm an")
        Me.picBanner.Image = ilBanner.Images(0)

    End Sub

    Private Sub frmHaupt_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' modHaupt.Main puts the window back this way at the next start. Position and size are
        ' taken from a normal window only, and a minimized window is not saved as minimized.
        With g_Konfiguration.optHauptForm
            If Me.WindowState = FormWindowState.Normal Then
                .Left = Me.Left
                .Top = Me.Top
                .Width = Me.Width
                .Height = Me.Height
            End If
            If Me.WindowState <> FormWindowState.Minimized Then .State = Me.WindowState
        End With

    End Sub

    Private Sub cmdStartStop_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStartStop.MouseHover
        ' While a run holds the wait cursor, hovering over the button shows the normal cursor so
        ' Stop looks clickable.
        Me.Cursor = System.Windows.Forms.Cursors.Default
        System.Windows.Forms.Application.DoEvents()

    End Sub

    Private Sub cmdStartStop_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStartStop.MouseLeave
        ' The wait cursor comes back only while a run is active, which the caption shows.
        If cmdStartStop.Text = "&Stop" Then
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            System.Windows.Forms.Application.DoEvents()

        End If

    End Sub

    Private Sub picBanner_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles picBanner.Click
        ' The info dialog is modal, so the main window is blocked until it is closed.
        Dim obj As frmInfo = New frmInfo

        obj.ShowDialog()

    End Sub

    Private Sub picBanner_MouseDown(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBanner.MouseDown
        ' Image 2 is shown while the mouse button is held down, image 1 while hovering, and image
        ' 0 otherwise.
        picBanner.Image = ilBanner.Images(2)

    End Sub

    Private Sub picBanner_MouseUp(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBanner.MouseUp
        picBanner.Image = ilBanner.Images(0)

    End Sub

    Private Sub picBanner_MouseHover(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles picBanner.MouseHover
        picBanner.Image = ilBanner.Images(1)

    End Sub

    Private Sub picBanner_MouseLeave(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles picBanner.MouseLeave
        picBanner.Image = ilBanner.Images(0)

    End Sub

End Class
