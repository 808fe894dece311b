Partial Class frmAnmeldung
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbBenutzername As System.Windows.Forms.Label
    Friend WithEvents txbBenutzername As System.Windows.Forms.TextBox
    Friend WithEvents lbKennwort As System.Windows.Forms.Label
    Friend WithEvents txbKennwort As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdAbbrechen As System.Windows.Forms.Button

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist nur mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbBenutzername = New System.Windows.Forms.Label
        Me.txbBenutzername = New System.Windows.Forms.TextBox
        Me.lbKennwort = New System.Windows.Forms.Label
        Me.txbKennwort = New System.Windows.Forms.TextBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdAbbrechen = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbBenutzername
        '
        Me.lbBenutzername.Location = New System.Drawing.Point(8, 16)
        Me.lbBenutzername.Name = "lbBenutzername"
        Me.lbBenutzername.Size = New System.Drawing.Size(88, 16)
        Me.lbBenutzername.TabIndex = 0
        Me.lbBenutzername.Text = "&Benutzername:"
        '
        'txbBenutzername
        '
        Me.txbBenutzername.Location = New System.Drawing.Point(104, 12)
        Me.txbBenutzername.Name = "txbBenutzername"
        Me.txbBenutzername.Size = New System.Drawing.Size(176, 20)
        Me.txbBenutzername.TabIndex = 1
        Me.txbBenutzername.Text = ""
        '
        'lbKennwort
        '
        Me.lbKennwort.Location = New System.Drawing.Point(8, 44)
        Me.lbKennwort.Name = "lbKennwort"
        Me.lbKennwort.Size = New System.Drawing.Size(88, 16)
        Me.lbKennwort.TabIndex = 2
        Me.lbKennwort.Text = "&Kennwort:"
        '
        'txbKennwort
        '
        Me.txbKennwort.Location = New System.Drawing.Point(104, 40)
        Me.txbKennwort.Name = "txbKennwort"
        Me.txbKennwort.PasswordChar = Microsoft.VisualBasic.ChrW(42)
        Me.txbKennwort.Size = New System.Drawing.Size(176, 20)
        Me.txbKennwort.TabIndex = 3
        Me.txbKennwort.Text = ""
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(104, 76)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(84, 24)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "&OK"
        '
        'cmdAbbrechen
        '
        Me.cmdAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbbrechen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAbbrechen.Location = New System.Drawing.Point(196, 76)
        Me.cmdAbbrechen.Name = "cmdAbbrechen"
        Me.cmdAbbrechen.Size = New System.Drawing.Size(84, 24)
        Me.cmdAbbrechen.TabIndex = 5
        Me.cmdAbbrechen.Text = "Abbrechen"
        '
        'frmAnmeldung
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdAbbrechen
        Me.ClientSize = New System.Drawing.Size(290, 112)
        Me.Controls.Add(Me.cmdAbbrechen)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txbKennwort)
        Me.Controls.Add(Me.lbKennwort)
        Me.Controls.Add(Me.txbBenutzername)
        Me.Controls.Add(Me.lbBenutzername)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAnmeldung"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Anmeldung an der ACT!-Datenbank"
        Me.ResumeLayout(False)

    End Sub

End Class
