Partial Public Class frmHaupt
    Inherits System.Windows.Forms.Form

#Region " Vom Windows Form Designer generierter Code "

    'Die Form überschreibt den Löschvorgang der Basisklasse, um Komponenten zu bereinigen.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich
    'Sie kann mit dem Windows Form-Designer modifiziert werden.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents txbPADDatei As System.Windows.Forms.TextBox
    Friend WithEvents cmdAuswahl As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents grpDatenbank As System.Windows.Forms.GroupBox
    Friend WithEvents grpProtokoll As System.Windows.Forms.GroupBox
    Friend WithEvents StatusBar As System.Windows.Forms.StatusBar
    Friend WithEvents cmdBeenden As System.Windows.Forms.Button
    Friend WithEvents cmdStartStop As System.Windows.Forms.Button
    Friend WithEvents plStatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents txbInfo As System.Windows.Forms.TextBox
    Friend WithEvents grpDatensatz As System.Windows.Forms.GroupBox
    Friend WithEvents txbAktuellerDatensatz As System.Windows.Forms.TextBox
    Friend WithEvents plGesamt As System.Windows.Forms.StatusBarPanel
    Friend WithEvents plGeaendert As System.Windows.Forms.StatusBarPanel
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents picBanner As System.Windows.Forms.PictureBox
    Friend WithEvents ilBanner As System.Windows.Forms.ImageList
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmHaupt))
        Me.grpDatenbank = New System.Windows.Forms.GroupBox
        Me.cmdAuswahl = New System.Windows.Forms.Button
        Me.txbPADDatei = New System.Windows.Forms.TextBox
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.grpProtokoll = New System.Windows.Forms.GroupBox
        Me.txbInfo = New System.Windows.Forms.TextBox
        Me.StatusBar = New System.Windows.Forms.StatusBar
        Me.plStatus = New System.Windows.Forms.StatusBarPanel
        Me.plGesamt = New System.Windows.Forms.StatusBarPanel
        Me.plGeaendert = New System.Windows.Forms.StatusBarPanel
        Me.cmdBeenden = New System.Windows.Forms.Button
        Me.cmdStartStop = New System.Windows.Forms.Button
        Me.grpDatensatz = New System.Windows.Forms.GroupBox
        Me.txbAktuellerDatensatz = New System.Windows.Forms.TextBox
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.picBanner = New System.Windows.Forms.PictureBox
        Me.ilBanner = New System.Windows.Forms.ImageList(Me.components)
        Me.grpDatenbank.SuspendLayout()
        Me.grpProtokoll.SuspendLayout()
        CType(Me.plStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.plGesamt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.plGeaendert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDatensatz.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpDatenbank
        '
        Me.grpDatenbank.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpDatenbank.Controls.Add(Me.cmdAuswahl)
        Me.grpDatenbank.Controls.Add(Me.txbPADDatei)
        Me.grpDatenbank.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpDatenbank.Location = New System.Drawing.Point(8, 40)
        Me.grpDatenbank.Name = "grpDatenbank"
        Me.grpDatenbank.Size = New System.Drawing.Size(280, 56)
        Me.grpDatenbank.TabIndex = 0
        Me.grpDatenbank.TabStop = False
        Me.grpDatenbank.Text = "ACT!-Datenbank (PAD)"
        '
        'cmdAuswahl
        '
        Me.cmdAuswahl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAuswahl.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdAuswahl.Location = New System.Drawing.Point(200, 22)
        Me.cmdAuswahl.Name = "cmdAuswahl"
        Me.cmdAuswahl.Size = New System.Drawing.Size(64, 24)
        Me.cmdAuswahl.TabIndex = 1
        Me.cmdAuswahl.Text = "&Auswahl"
        '
        'txbPADDatei
        '
        Me.txbPADDatei.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txbPADDatei.Location = New System.Drawing.Point(16, 24)
        Me.txbPADDatei.Name = "txbPADDatei"
        Me.txbPADDatei.Size = New System.Drawing.Size(168, 20)
        Me.txbPADDatei.TabIndex = 0
        Me.txbPADDatei.Text = ""
        '
        'grpProtokoll
        '
        Me.grpProtokoll.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpProtokoll.Controls.Add(Me.txbInfo)
        Me.grpProtokoll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpProtokoll.Location = New System.Drawing.Point(8, 168)
        Me.grpProtokoll.Name = "grpProtokoll"
        Me.grpProtokoll.Size = New System.Drawing.Size(280, 78)
        Me.grpProtokoll.TabIndex = 1
        Me.grpProtokoll.TabStop = False
        Me.grpProtokoll.Text = "Protokoll"
        '
        'txbInfo
        '
        Me.txbInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txbInfo.Location = New System.Drawing.Point(16, 24)
        Me.txbInfo.Multiline = True
        Me.txbInfo.Name = "txbInfo"
        Me.txbInfo.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txbInfo.Size = New System.Drawing.Size(248, 40)
        Me.txbInfo.TabIndex = 0
        Me.txbInfo.Text = ""
        '
        'StatusBar
        '
        Me.StatusBar.Location = New System.Drawing.Point(0, 296)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.plStatus, Me.plGesamt, Me.plGeaendert})
        Me.StatusBar.ShowPanels = True
        Me.StatusBar.Size = New System.Drawing.Size(296, 22)
        Me.StatusBar.TabIndex = 2
        '
        'plStatus
        '
        Me.plStatus.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.plStatus.ToolTipText = "Informationen"
        Me.plStatus.Width = 140
        '
        'plGesamt
        '
        Me.plGesamt.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.plGesamt.ToolTipText = "Anzahl durchsuchter Protokolleinträge"
        Me.plGesamt.Width = 70
        '
        'plGeaendert
        '
        Me.plGeaendert.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.plGeaendert.ToolTipText = "Anzhal geänderter Protokolleinträge"
        Me.plGeaendert.Width = 70
        '
        'cmdBeenden
        '
        Me.cmdBeenden.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdBeenden.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdBeenden.Location = New System.Drawing.Point(32, 257)
        Me.cmdBeenden.Name = "cmdBeenden"
        Me.cmdBeenden.Size = New System.Drawing.Size(88, 24)
        Me.cmdBeenden.TabIndex = 3
        Me.cmdBeenden.Text = "&Beenden"
        '
        'cmdStartStop
        '
        Me.cmdStartStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdStartStop.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdStartStop.Location = New System.Drawing.Point(168, 257)
        Me.cmdStartStop.Name = "cmdStartStop"
        Me.cmdStartStop.Size = New System.Drawing.Size(88, 24)
        Me.cmdStartStop.TabIndex = 4
        Me.cmdStartStop.Text = "&Start"
        '
        'grpDatensatz
        '
        Me.grpDatensatz.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpDatensatz.Controls.Add(Me.txbAktuellerDatensatz)
        Me.grpDatensatz.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpDatensatz.Location = New System.Drawing.Point(8, 104)
        Me.grpDatensatz.Name = "grpDatensatz"
        Me.grpDatensatz.Size = New System.Drawing.Size(280, 56)
        Me.grpDatensatz.TabIndex = 5
        Me.grpDatensatz.TabStop = False
        Me.grpDatensatz.Text = "Aktueller Datensatz"
        '
        'txbAktuellerDatensatz
        '
        Me.txbAktuellerDatensatz.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txbAktuellerDatensatz.Location = New System.Drawing.Point(16, 24)
        Me.txbAktuellerDatensatz.Name = "txbAktuellerDatensatz"
        Me.txbAktuellerDatensatz.Size = New System.Drawing.Size(248, 20)
        Me.txbAktuellerDatensatz.TabIndex = 0
        Me.txbAktuellerDatensatz.Text = ""
        '
        'picBanner
        '
        Me.picBanner.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.picBanner.Image = CType(resources.GetObject("picBanner.Image"), System.Drawing.Image)
        Me.picBanner.Location = New System.Drawing.Point(80, 8)
        Me.picBanner.Name = "picBanner"
        Me.picBanner.Size = New System.Drawing.Size(130, 22)
        Me.picBanner.TabIndex = 6
        Me.picBanner.TabStop = False
        '
        'ilBanner
        '
        Me.ilBanner.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ilBanner.ImageSize = New System.Drawing.Size(130, 22)
        Me.ilBanner.ImageStream = CType(resources.GetObject("ilBanner.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilBanner.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmHaupt
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(296, 318)
        Me.Controls.Add(Me.picBanner)
        Me.Controls.Add(Me.grpDatensatz)
        Me.Controls.Add(Me.cmdStartStop)
        Me.Controls.Add(Me.cmdBeenden)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.grpProtokoll)
        Me.Controls.Add(Me.grpDatenbank)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(304, 345)
        Me.Name = "frmHaupt"
        Me.Text = "CleanHistory"
        Me.grpDatenbank.ResumeLayout(False)
        Me.grpProtokoll.ResumeLayout(False)
        CType(Me.plStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.plGesamt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.plGeaendert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDatensatz.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
