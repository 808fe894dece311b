Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' Loads a web page and searches it with a regular expression, for the update check. Failures
''' are not thrown: HasAnError and ErrorMessage tell of the last download or group lookup.
''' </summary>
Public Class HTTPBrowser

    Private m_sURL As String
    Private m_oProxy As IWebProxy
    Private m_oRegex As Regex
    Private m_sSeite As String
    Private m_oTreffer As MatchCollection
    Private m_bHasAnError As Boolean
    Private m_sErrorMessage As String

    ''' <summary>
    ''' Without a proxy (Nothing) the system's proxy settings are used.
    ''' </summary>
    Public Sub New(ByVal sURL As String, ByVal oProxy As IWebProxy, ByVal sPattern As String, ByVal eOptions As RegexOptions)
        m_sURL = sURL
        m_oProxy = oProxy
        m_oRegex = New Regex(sPattern, eOptions)
    End Sub

    Public Sub Browse()
        m_bHasAnError = False
        Try
            Dim oClient As New WebClient
            If m_oProxy IsNot Nothing Then oClient.Proxy = m_oProxy
            m_sSeite = oClient.DownloadString(m_sURL)
        Catch ex As Exception
            m_bHasAnError = True
            m_sErrorMessage = String.Format("Die Internetseite '{0}' konnte nicht geladen werden.{1}{2}", m_sURL, vbCrLf, ex.Message)
        End Try
    End Sub

    Public Sub Search()
        m_oTreffer = m_oRegex.Matches(m_sSeite)
    End Sub

    Public ReadOnly Property MatchCount() As Integer
        Get
            Return m_oTreffer.Count
        End Get
    End Property

    ''' <summary>
    ''' The value of the named group in that match.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal iMatch As Integer, ByVal sGroupName As String) As String
        Get
            Dim oGruppe As Group = m_oTreffer(iMatch).Groups(sGroupName)
            m_bHasAnError = Not oGruppe.Success
            If m_bHasAnError Then
                m_sErrorMessage = String.Format("Der Treffer {0} auf der Internetseite '{1}' enthält keine Gruppe '{2}'.", iMatch, m_sURL, sGroupName)
            End If
            Return oGruppe.Value
        End Get
    End Property

    Public ReadOnly Property HasAnError() As Boolean
        Get
            Return m_bHasAnError
        End Get
    End Property

    Public ReadOnly Property ErrorMessage() As String
        Get
            Return m_sErrorMessage
        End Get
    End Property

End Class
