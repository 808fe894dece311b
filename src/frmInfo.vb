Option Strict On
Imports System.Reflection
Imports Microsoft.Win32
Imports MSReg3Lib
Imports System.Text.RegularExpressions

Public Class frmInfo

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' This one page is both the page searched for the version cell and the page opened when the
    ''' user accepts an update.
    ''' </summary>
    Private Const cWebSite As String = "http://www.addon-vendor.example/m_addons_cleanhistory.htm"
    Private Sub frmInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim oAssembly As Assembly

        oAssembly = Assembly.GetExecutingAssembly

        '' Copyright
        Dim oAssemblyCopyright As AssemblyCopyrightAttribute = _
        CType(Attribute.GetCustomAttribute(oAssembly, _
        GetType(AssemblyCopyrightAttribute)), AssemblyCopyrightAttribute)

        '' Company
        Dim oAssemblyCompany As AssemblyCompanyAttribute = _
        CType(Attribute.GetCustomAttribute(oAssembly, _
        GetType(AssemblyCompanyAttribute)), AssemblyCompanyAttribute)

        '' ProductName
        Dim oAssemblyProduct As AssemblyProductAttribute = _
        CType(Attribute.GetCustomAttribute(oAssembly, _
        GetType(AssemblyProductAttribute)), AssemblyProductAttribute)

        '' Assembly GUID
        Dim oAssemblyGuid As System.Runtime.InteropServices.GuidAttribute = _
        CType(Attribute.GetCustomAttribute(oAssembly, _
        GetType(System.Runtime.InteropServices.GuidAttribute)), _
        System.Runtime.InteropServices.GuidAttribute)

        ' The title joins company and product after the fixed prefix; for example, company "X" and
        ' product "Y" give "Info über X Y".
        Me.Text = String.Format("Info über {0} {1}", oAssemblyCompany.Company, oAssemblyProduct.Product)
        lbProdukt.Text = oAssemblyProduct.Product
        txbVersion.Text = String.Format("Version {0}", Application.ProductVersion)
        lbCopyright.Text = String.Format("Copyright {0}. Alle Rechte vorbehalten.", oAssemblyCopyright.Copyright)

        ' Only these three modes write to txbRegistrierung; any other mode leaves the box with its
        ' designer text.
        Select Case g_Registrierung.RegistrierungsModus
            Case clMSReg3Lib.enmRegistrierungsModus.enmREG_MODUS_DEMO
                txbRegistrierung.Text = String.Format("Testversion" & vbCrLf & _
                                                      "Dauer der Testphase: {0} Tage bzw. {1} Aufrufe" & vbCrLf & _
                                                      "Hinweis: {2}", _
                                                      g_Registrierung.Testdauer, _
                                                      g_Registrierung.Testversuche, _
                                                      g_Registrierung.HinweisTestVersion _
                                                      )
            ' The licence number is LizenzKuerzel and LizenzZiffern joined by a hyphen; for
            ' example, "AB" and "1234" give "AB-1234".
            Case clMSReg3Lib.enmRegistrierungsModus.enmREG_MODUS_SYSTEM
                txbRegistrierung.Text = String.Format("Arbeitsplatzlizenz Systemnummer: {0}" & vbCrLf & _
                                                      "Lizenznummer: {1}" & vbCrLf & _
                                                      "Registriecode: {2}", _
                                                      g_Registrierung.Systemnummer, _
                                                      g_Registrierung.LizenzKuerzel & "-" & g_Registrierung.LizenzZiffern, _
                                                      g_Registrierung.RegCodeEingabe _
                                                      )
            ' Systemnummer is still passed as argument 0, but this text uses only placeholders 1
            ' and 2, so the system number is not shown for a company licence.
            Case clMSReg3Lib.enmRegistrierungsModus.enmREG_MODUS_SERIAL
                txbRegistrierung.Text = String.Format("Firmenlizenz" & vbCrLf & _
                                                      "Lizenznummer: {1}" & vbCrLf & _
                                                      "Registriecode: {2}", _
                                                      g_Registrierung.Systemnummer, _
                                                      g_Registrierung.LizenzKuerzel & "-" & g_Registrierung.LizenzZiffern, _
                                                      g_Registrierung.RegCodeEingabe _
                                                      )
        End Select

        ' Each call adds one line; ImageRuntimeVersion is the runtime the assembly was built
        ' against, and Environment.Version is the runtime now executing it.
        PrintDetails(String.Format("Programmpfad: {0}", Application.StartupPath))
        PrintDetails(String.Format("Programm GUID: {0}", oAssemblyGuid.Value.ToString))
        PrintDetails(String.Format("Compiled Framework: {0}", oAssembly.ImageRuntimeVersion))
        PrintDetails(String.Format("Running Framework: {0}", Environment.Version.ToString))
        Dim oRef As AssemblyName
        Dim ref As AssemblyName()
        ref = oAssembly.GetReferencedAssemblies

        ' Writes one line per entry, in the order GetReferencedAssemblies returns them.
        For Each oRef In ref
            PrintDetails(String.Format("Referenzierte Assembly: {0} {1}", oRef.Name, oRef.Version))
        Next

        ToolTip.SetToolTip(picBanner, "Besuchen Sie unsere Internetseite unter www.addon-vendor.example")

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The first line is written without a line break, and each later line gets a leading vbCrLf,
    ''' so the box has no blank first or last line; this relies on the box being empty before Load's
    ''' first call.
    ''' </summary>
    Private Sub PrintDetails(ByVal sText As String)

        If txbProgrammdetails.Text.Length = 0 Then
            txbProgrammdetails.Text = sText
        Else
            txbProgrammdetails.AppendText(vbCrLf & sText)
        End If

    End Sub

    Private Sub picBanner_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picBanner.Click
        Process.Start("http://www.addon-vendor.example/")
    End Sub

    Private Sub picBanner_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBanner.MouseHover
        ' Index 1 is the hover image, index 2 the pressed image and index 0 the normal one, so
        ' ilBanner needs at least three images.
        picBanner.Image = ilBanner.Images.Item(1)
    End Sub

    Private Sub picBanner_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picBanner.MouseLeave
        picBanner.Image = ilBanner.Images.Item(0)
    End Sub

    Private Sub picBanner_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBanner.MouseDown
        picBanner.Image = ilBanner.Images.Item(2)
    End Sub

    Private Sub picBanner_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBanner.MouseUp
        ' MouseUp and MouseLeave both restore image 0, so the banner returns to normal whether the
        ' button is released or the pointer leaves.
        picBanner.Image = ilBanner.Images.Item(0)
    End Sub

    Private Sub cmdSearchForUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearchForUpdates.Click

        Dim oBrowser As HTTPBrowser
        Dim i As Integer
        Dim sVersionHTML As String
        Dim oVersionHTML As Version = Nothing

        Me.Cursor = Cursors.WaitCursor
        ' The pattern captures the contents of a td cell whose id is "version" into the named
        ' group "Version"; IgnoreCase lets the tag's letter case differ from the pattern.
        oBrowser = New HTTPBrowser(cWebSite, Nothing, "<td id=""version"">(?<Version>.*)</td>", RegexOptions.Compiled Or RegexOptions.IgnoreCase)
        oBrowser.Browse()

        ' A failed download is reported, and Search is never run on it.
        If oBrowser.HasAnError Then
            MsgBox(oBrowser.ErrorMessage, MsgBoxStyle.Exclamation)
        Else
            oBrowser.Search()
            ' Each match gets its own comparison and message box, so a page with two version cells
            ' shows two messages.
            If oBrowser.MatchCount > 0 Then
                For i = 0 To oBrowser.MatchCount - 1
                    ' The indexer takes a match index and a group name and returns that group's
                    ' captured text.
                    sVersionHTML = oBrowser(i, "Version")
                    If oBrowser.HasAnError Then
                        MsgBox(oBrowser.ErrorMessage, MsgBoxStyle.Exclamation)
                    Else
                        ' Compared as version numbers, so an older page version, or one with fewer parts, is
                        ' no update.
                        If Version.TryParse(sVersionHTML, oVersionHTML) AndAlso oVersionHTML <= Assembly.GetExecutingAssembly.GetName.Version Then
                            MsgBox("Diese Installation ist die aktuellste Version des Programmes.", MsgBoxStyle.Information)
                        Else
                            If MsgBox(String.Format("Auf der Internetseite des Programmes gibt es eine neuere Version '{0}'.", sVersionHTML) & vbCrLf & _
                                        "Soll die Internetseite für den Download dieser Version im Browser angezeigt werden.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                ' Opens the same product page that was searched, in the default
                                ' browser.
                                Process.Start(cWebSite)
                            End If
                        End If
                    End If
                Next
            Else
                MsgBox("Es wurde keine neuere Version gefunden.", MsgBoxStyle.Information)
            End If
        End If
        ' Reached after every branch, including the error message boxes, so the wait cursor is
        ' always reset when the handler completes normally.
        Me.Cursor = Cursors.Default
    End Sub


End Class
