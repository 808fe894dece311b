Partial Class frmInfo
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

    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lbProdukt As System.Windows.Forms.Label
    Friend WithEvents lbCopyright As System.Windows.Forms.Label
    Friend WithEvents grpRegistrierung As System.Windows.Forms.GroupBox
    Friend WithEvents txbRegistrierung As System.Windows.Forms.TextBox
    Friend WithEvents grpProgrammdetails As System.Windows.Forms.GroupBox
    Friend WithEvents txbProgrammdetails As System.Windows.Forms.TextBox
    Friend WithEvents ilBanner As System.Windows.Forms.ImageList
    Friend WithEvents picBanner As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents txbVersion As System.Windows.Forms.TextBox
    Friend WithEvents cmdSearchForUpdates As System.Windows.Forms.Button

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist nur mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmInfo))
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lbProdukt = New System.Windows.Forms.Label
        Me.picBanner = New System.Windows.Forms.PictureBox
        Me.lbCopyright = New System.Windows.Forms.Label
        Me.grpRegistrierung = New System.Windows.Forms.GroupBox
        Me.txbRegistrierung = New System.Windows.Forms.TextBox
        Me.grpProgrammdetails = New System.Windows.Forms.GroupBox
        Me.txbProgrammdetails = New System.Windows.Forms.TextBox
        Me.ilBanner = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.txbVersion = New System.Windows.Forms.TextBox
        Me.cmdSearchForUpdates = New System.Windows.Forms.Button
        Me.grpRegistrierung.SuspendLayout()
        Me.grpProgrammdetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOK.Location = New System.Drawing.Point(160, 336)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(88, 24)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        '
        'lbProdukt
        '
        Me.lbProdukt.Location = New System.Drawing.Point(8, 40)
        Me.lbProdukt.Name = "lbProdukt"
        Me.lbProdukt.Size = New System.Drawing.Size(200, 16)
        Me.lbProdukt.TabIndex = 1
        Me.lbProdukt.Text = "Produkt"
        '
        'picBanner
        '
        Me.picBanner.Image = CType(resources.GetObject("picBanner.Image"), System.Drawing.Image)
        Me.picBanner.Location = New System.Drawing.Point(8, 8)
        Me.picBanner.Name = "picBanner"
        Me.picBanner.Size = New System.Drawing.Size(100, 22)
        Me.picBanner.TabIndex = 2
        Me.picBanner.TabStop = False
        '
        'lbCopyright
        '
        Me.lbCopyright.Location = New System.Drawing.Point(8, 64)
        Me.lbCopyright.Name = "lbCopyright"
        Me.lbCopyright.Size = New System.Drawing.Size(384, 16)
        Me.lbCopyright.TabIndex = 4
        Me.lbCopyright.Text = "Copyright"
        '
        'grpRegistrierung
        '
        Me.grpRegistrierung.Controls.Add(Me.txbRegistrierung)
        Me.grpRegistrierung.Location = New System.Drawing.Point(8, 88)
        Me.grpRegistrierung.Name = "grpRegistrierung"
        Me.grpRegistrierung.Size = New System.Drawing.Size(384, 112)
        Me.grpRegistrierung.TabIndex = 5
        Me.grpRegistrierung.TabStop = False
        Me.grpRegistrierung.Text = "Registrierung"
        '
        'txbRegistrierung
        '
        Me.txbRegistrierung.Location = New System.Drawing.Point(16, 24)
        Me.txbRegistrierung.Multiline = True
        Me.txbRegistrierung.Name = "txbRegistrierung"
        Me.txbRegistrierung.ReadOnly = True
        Me.txbRegistrierung.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txbRegistrierung.Size = New System.Drawing.Size(352, 72)
        Me.txbRegistrierung.TabIndex = 0
        Me.txbRegistrierung.Text = ""
        '
        'grpProgrammdetails
        '
        Me.grpProgrammdetails.Controls.Add(Me.txbProgrammdetails)
        Me.grpProgrammdetails.Location = New System.Drawing.Point(8, 208)
        Me.grpProgrammdetails.Name = "grpProgrammdetails"
        Me.grpProgrammdetails.Size = New System.Drawing.Size(384, 112)
        Me.grpProgrammdetails.TabIndex = 6
        Me.grpProgrammdetails.TabStop = False
        Me.grpProgrammdetails.Text = "Programmdetails"
        '
        'txbProgrammdetails
        '
        Me.txbProgrammdetails.Location = New System.Drawing.Point(16, 24)
        Me.txbProgrammdetails.Multiline = True
        Me.txbProgrammdetails.Name = "txbProgrammdetails"
        Me.txbProgrammdetails.ReadOnly = True
        Me.txbProgrammdetails.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txbProgrammdetails.Size = New System.Drawing.Size(352, 72)
        Me.txbProgrammdetails.TabIndex = 0
        Me.txbProgrammdetails.Text = ""
        '
        'ilBanner
        '
        Me.ilBanner.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilBanner.ImageSize = New System.Drawing.Size(100, 22)
        Me.ilBanner.ImageStream = CType(resources.GetObject("ilBanner.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilBanner.TransparentColor = System.Drawing.Color.Transparent
        '
        'txbVersion
        '
        Me.txbVersion.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txbVersion.Location = New System.Drawing.Point(216, 36)
        Me.txbVersion.Name = "txbVersion"
        Me.txbVersion.ReadOnly = True
        Me.txbVersion.Size = New System.Drawing.Size(176, 13)
        Me.txbVersion.TabIndex = 7
        Me.txbVersion.Text = ""
        Me.txbVersion.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdSearchForUpdates
        '
        Me.cmdSearchForUpdates.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSearchForUpdates.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdSearchForUpdates.Location = New System.Drawing.Point(296, 8)
        Me.cmdSearchForUpdates.Name = "cmdSearchForUpdates"
        Me.cmdSearchForUpdates.Size = New System.Drawing.Size(96, 24)
        Me.cmdSearchForUpdates.TabIndex = 10
        Me.cmdSearchForUpdates.Text = "&Updates"
        Me.ToolTip.SetToolTip(Me.cmdSearchForUpdates, "Überprüft im Internet, ob es eine neuere Version des Programmes gibt.")
        '
        'frmInfo
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(402, 376)
        Me.Controls.Add(Me.cmdSearchForUpdates)
        Me.Controls.Add(Me.txbVersion)
        Me.Controls.Add(Me.grpProgrammdetails)
        Me.Controls.Add(Me.grpRegistrierung)
        Me.Controls.Add(Me.lbCopyright)
        Me.Controls.Add(Me.picBanner)
        Me.Controls.Add(Me.lbProdukt)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInfo"
        Me.Text = "frmInfo"
        Me.grpRegistrierung.ResumeLayout(False)
        Me.grpProgrammdetails.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
