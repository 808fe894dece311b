Imports System.IO
Imports System.Reflection
Imports System.Xml

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Works the program's windows as a user would while the test waits in a modal call: a timer on
''' the test's thread runs the steps in turn, each one once its window is open. After a minute it
''' closes what is still open, so that a broken job fails its test instead of hanging it.
''' </summary>
Friend Class Benutzer
    Implements IDisposable

    Public ReadOnly Meldungen As New List(Of String)
    Private ReadOnly m_oSchritte As New Queue(Of Func(Of Boolean))
    Private ReadOnly m_dEnde As Date = Now.AddMinutes(1)
    Private m_oFehler As Exception
    Private WithEvents m_oTimer As New Timer With {.Interval = 1, .Enabled = True}

    ''' <summary>
    ''' Once a window of that type is open (and the condition holds), runs the action on it.
    ''' </summary>
    Public Function Bei(ByVal sFenster As String, ByVal oAktion As Action(Of Form), Optional ByVal oBedingung As Func(Of Form, Boolean) = Nothing) As Benutzer
        m_oSchritte.Enqueue(Function()
                                Dim oFenster As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.GetType.Name = sFenster AndAlso f.Visible)
                                If oFenster Is Nothing OrElse (oBedingung IsNot Nothing AndAlso Not oBedingung(oFenster)) Then Return False
                                ' Posted, so that a dialog that the action opens does not block the timer.
                                oFenster.BeginInvoke(Sub()
                                                         Try
                                                             oAktion(oFenster)
                                                         Catch ex As Exception
                                                             m_oFehler = ex
                                                         End Try
                                                     End Sub)
                                Return True
                            End Function)
        Return Me
    End Function

    ''' <summary>
    ''' Answers the next message box with that button and keeps its text.
    ''' </summary>
    Public Function Meldung(ByVal sKnopf As String) As Benutzer
        Return Bei("MessageBoxForm", Sub(f)
                                         Meldungen.Add(CStr(f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                         f.Controls.OfType(Of Button).First(Function(b) b.Text = sKnopf).PerformClick()
                                     End Sub)
    End Function

    Public Function Anmelden(ByVal sKennwort As String) As Benutzer
        Return Bei("frmAnmeldung", Sub(f)
                                       Feld(Of TextBox)(f, "txbBenutzername").Text = "Tester"
                                       Feld(Of TextBox)(f, "txbKennwort").Text = sKennwort
                                       Feld(Of Button)(f, "cmdOK").PerformClick()
                                   End Sub)
    End Function

    Private Sub m_oTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_oTimer.Tick
        If m_oSchritte.Count > 0 AndAlso m_oSchritte.Peek()() Then m_oSchritte.Dequeue()
        If Now > m_dEnde Then
            m_oTimer.Stop()
            m_oFehler = New TimeoutException(m_oSchritte.Count & " Schritte blieben offen.")
            For Each oFenster As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToArray()
                oFenster.Close()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fails when a step is left or went wrong.
    ''' </summary>
    Public Sub Fertig()
        If m_oFehler IsNot Nothing Then Throw New Exception("Ein Schritt ging schief.", m_oFehler)
        Assert.Empty(m_oSchritte)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_oTimer.Dispose()
    End Sub

    Public Shared Function Feld(Of T As Control)(ByVal oFenster As Control, ByVal sName As String) As T
        Return CType(oFenster.Controls.Find(sName, True)(0), T)
    End Function

End Class

''' <summary>
''' Test databases in the stand-in's format, written and read as the stand-in does, CR LF kept.
''' </summary>
Friend Module Datenbank

    Public Function Eintrag(ByVal sId As String, ByVal sBetreff As String, Optional ByVal sDetails As String = "") As XElement
        Return <history id=<%= sId %>><regarding><%= sBetreff %></regarding><details><%= sDetails %></details></history>
    End Function

    ''' <summary>
    ''' Writes a database with the user "Tester", password "geheim", and the given records.
    ''' </summary>
    Public Function Schreiben(ByVal ParamArray oSaetze() As XElement) As String
        Dim sPfad As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".pad")
        Speichern(<database name="Test" host="localhost"><user name="Tester" password="geheim"/><%= oSaetze %></database>, sPfad)
        Return sPfad
    End Function

    Public Sub Speichern(ByVal oDatenbank As XElement, ByVal sPfad As String)
        Using oWriter As XmlWriter = XmlWriter.Create(sPfad, New XmlWriterSettings With {.NewLineHandling = NewLineHandling.Entitize})
            oDatenbank.Save(oWriter)
        End Using
    End Sub

    ''' <summary>
    ''' Subject and details of that entry as the file holds them now.
    ''' </summary>
    Public Function Lesen(ByVal sPfad As String, ByVal sId As String) As String()
        Dim oEintrag As XElement = XDocument.Load(sPfad)...<history>.First(Function(h) h.@id = sId)
        Return {oEintrag.<regarding>.Value, oEintrag.<details>.Value}
    End Function

    ''' <summary>
    ''' Shows the main window, as modHaupt does, with that PAD path and clicks Start.
    ''' </summary>
    Public Function Starten(ByVal sPfad As String, Optional ByVal oVorbereiten As Action(Of frmHaupt) = Nothing) As frmHaupt
        modHaupt.g_Konfiguration = New clKonfiguration
        modHaupt.g_Registrierung = New MSReg3Lib.clMSReg3Lib
        Dim oHaupt As New frmHaupt
        oHaupt.Show()
        If oVorbereiten IsNot Nothing Then oVorbereiten(oHaupt)
        Benutzer.Feld(Of TextBox)(oHaupt, "txbPADDatei").Text = sPfad
        Benutzer.Feld(Of Button)(oHaupt, "cmdStartStop").PerformClick()
        Return oHaupt
    End Function

    Public Function Protokoll(ByVal oHaupt As frmHaupt) As String
        Return Benutzer.Feld(Of TextBox)(oHaupt, "txbInfo").Text
    End Function

End Module
