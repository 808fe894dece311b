Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports System.Threading

''' <summary>
''' The info window and its update check.
''' </summary>
Public Class InfoTests

    ''' <summary>
    ''' The info window is modal, so the handler registered here reads its texts while it is open
    ''' and then clicks OK, which lets the banner click return before the assertions run.
    ''' </summary>
    <Fact>
    Public Sub Das_Banner_oeffnet_die_Info_mit_Produkt_Version_Lizenz_und_Details()
        Dim asInhalt() As String = Nothing
        ' The shared registration field gets a new instance before the window opens, so the
        ' licence text checked below is built from that instance.
        modHaupt.g_Registrierung = New MSReg3Lib.clMSReg3Lib

        Using oBenutzer As New Benutzer, oHaupt As New frmHaupt
            oBenutzer.Bei("frmInfo", Sub(f)
                                         asInhalt = {f.Text, Benutzer.Feld(Of Label)(f, "lbProdukt").Text, Benutzer.Feld(Of TextBox)(f, "txbVersion").Text,
                                                     Benutzer.Feld(Of TextBox)(f, "txbRegistrierung").Text, Benutzer.Feld(Of TextBox)(f, "txbProgrammdetails").Text}
                                         Benutzer.Feld(Of Button)(f, "cmdOK").PerformClick()
                                     End Sub)
            oHaupt.Show()
            ' A PictureBox has no PerformClick and Control.OnClick is protected, so reflection is
            ' used to raise the banner's Click event as a user click would.
            GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Benutzer.Feld(Of PictureBox)(oHaupt, "picBanner"), {EventArgs.Empty})
            oBenutzer.Fertig()
        End Using

        ' Only the first three texts are compared exactly; the licence text and the details are
        ' checked below by pattern and by substring.
        Assert.Equal({"Info über Addon Vendor CleanHistory", "CleanHistory", "Version 1.0.0.0"}, asInhalt.Take(3))
        ' The pattern uses \r?\n so that either line ending is accepted between the licence lines.
        Assert.Matches("^Testversion\r?\nDauer der Testphase: 30 Tage bzw. 50 Aufrufe\r?\nHinweis: ", asInhalt(3))
        Assert.Contains("Programm GUID: 5b0d3f4e-8c2a-4f61-9e57-2d8a6c1b7f30", asInhalt(4))
    End Sub

    <Theory>
    <InlineData("<td id=""version"">{0}</td>", "OK", "Diese Installation ist die aktuellste Version des Programmes.")>
    <InlineData("<td id=""version"">0.9.1</td>", "OK", "Diese Installation ist die aktuellste Version des Programmes.")>
    <InlineData("<TD id=""version"">9.9.9.9</TD>", "No", "Auf der Internetseite des Programmes gibt es eine neuere Version '9.9.9.9'.")>
    <InlineData("<p>Bald mehr</p>", "OK", "Es wurde keine neuere Version gefunden.")>
    <InlineData(Nothing, "OK", "Die Internetseite 'http://www.addon-vendor.example/m_addons_cleanhistory.htm' konnte nicht geladen werden.")>
    Public Sub Die_Updatepruefung_antwortet_nach_der_Produktseite(ByVal sSeite As String, ByVal sKnopf As String, ByVal sAntwort As String)
        ' DefaultWebProxy is shared by the whole process, so the old value is kept and restored in
        ' the Finally block.
        Dim oProxy As IWebProxy = WebRequest.DefaultWebProxy
        ' The page is served on the loopback address, as the proxy that the request goes through.
        Dim oListener As New TcpListener(IPAddress.Loopback, 0)
        oListener.Start()
        ' Port 0 lets the system choose a free port, and the proxy is then pointed at that port so
        ' the update request reaches the listener.
        WebRequest.DefaultWebProxy = New WebProxy("127.0.0.1", CType(oListener.LocalEndpoint, IPEndPoint).Port)
        If sSeite Is Nothing Then
            ' When there is no page, the listener stops at once, so the request cannot connect and
            ' the check should report that the page could not be loaded.
            oListener.Stop()
        Else
            Dim sInhalt As String = String.Format(sSeite, GetType(frmInfo).Assembly.GetName.Version)
            ' A background thread does not keep the process alive if the listener never receives a
            ' connection.
            Call New Thread(Sub() Antworten(oListener, sInhalt)) With {.IsBackground = True}.Start()
        End If
        modHaupt.g_Registrierung = New MSReg3Lib.clMSReg3Lib

        Try
            Using oBenutzer As Benutzer = New Benutzer().Meldung(sKnopf), oInfo As New frmInfo
                oInfo.Show()
                Benutzer.Feld(Of Button)(oInfo, "cmdSearchForUpdates").PerformClick()
                oBenutzer.Fertig()
                ' Single requires exactly one message to have been shown, and its start must match
                ' the expected answer.
                Assert.StartsWith(sAntwort, oBenutzer.Meldungen.Single)
            End Using
        Finally
            WebRequest.DefaultWebProxy = oProxy
            oListener.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' Serves one connection: it reads the request headers up to the blank line and sends an
    ''' HTTP/1.0 response without Content-Length, so the body ends when the client is disposed.
    ''' </summary>
    Private Shared Sub Antworten(ByVal oListener As TcpListener, ByVal sSeite As String)
        Using oClient As TcpClient = oListener.AcceptTcpClient()
            Dim oStream As NetworkStream = oClient.GetStream()
            Dim oReader As New StreamReader(oStream)
            ' In VB, Nothing compares equal to "", so the loop also stops if the stream ends
            ' before a blank line arrives.
            Do While oReader.ReadLine() <> ""
            Loop
            Dim abAntwort() As Byte = Encoding.UTF8.GetBytes("HTTP/1.0 200 OK" & vbCrLf & "Content-Type: text/html" & vbCrLf & vbCrLf & sSeite)
            oStream.Write(abAntwort, 0, abAntwort.Length)
        End Using
    End Sub

End Class
