Imports System.IO

''' <summary>
''' Start of the program: loads the configuration, shows the main window as it was left and saves
''' the configuration when the window is closed.
''' </summary>
Public Module modHaupt

    Public g_Konfiguration As clKonfiguration
    Public g_Registrierung As MSReg3Lib.clMSReg3Lib

    <STAThread()> _
    Public Sub Main()
        Dim sKonfigurationsDatei As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "CleanHistory", "CleanHistory.xml")

        g_Konfiguration = clKonfiguration.Load(sKonfigurationsDatei)
        g_Registrierung = New MSReg3Lib.clMSReg3Lib

        Dim frmHaupt As New frmHaupt
        frmHaupt.txbPADDatei.Text = g_Konfiguration.optPADDatei
        frmHaupt.StartPosition = FormStartPosition.Manual
        ' The window scales itself to its font while it loads, so the saved size is set after that.
        AddHandler frmHaupt.Load, AddressOf frmHaupt_Load

        Application.Run(frmHaupt)

        g_Konfiguration.Save(sKonfigurationsDatei)
    End Sub

    Private Sub frmHaupt_Load(ByVal sender As Object, ByVal e As EventArgs)
        Dim frmHaupt As Form = CType(sender, Form)

        With g_Konfiguration.optHauptForm
            frmHaupt.Location = New Point(.Left, .Top)
            ' The defaults hold no size: the window keeps its own.
            If .Width > 0 Then frmHaupt.Size = New Size(.Width, .Height)
            frmHaupt.WindowState = CType(.State, FormWindowState)
        End With
    End Sub

End Module
