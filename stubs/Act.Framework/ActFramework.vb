' Stand-in for the CRM's SDK (assembly Act.Framework), which can't be had here. It holds only
' what CleanHistory calls, and does that work on a database of its own plain XML format: the .pad
' file itself, a <database name="…" host="…"> with <user name="…" password="…"/> elements and
' <contact>, <group> and <company> elements (attribute name), each with its
' <history id="…"><regarding>…</regarding><details>…</details></history> entries.
' stubs/Beispiel.pad is such a database.
Imports System.Xml
Imports Act.Framework.Companies
Imports Act.Framework.Contacts
Imports Act.Framework.Groups
Imports Act.Framework.Histories

Namespace Act.Framework

    ''' <summary>
    ''' A session with one database. LogOn reads the records with their history entries; they stay
    ''' as read until the next logon, while History.Update writes into the file as it is then.
    ''' </summary>
    Public Class ActFramework

        Public ReadOnly Contacts As New ContactManager
        Public ReadOnly Groups As New GroupManager
        Public ReadOnly Companies As New CompanyManager
        Public ReadOnly Histories As New HistoryManager

        Private m_sPfad As String
        Private m_sDatenbank As String
        Private m_sHost As String

        Public Sub LogOn(ByVal padFile As String, ByVal userName As String, ByVal password As String)
            Dim oDatei As XmlDocument = Lesen(padFile)
            Dim oBenutzer As XmlElement = Nothing

            For Each oElement As XmlElement In oDatei.DocumentElement.SelectNodes("user")
                If oElement.GetAttribute("name") = userName Then oBenutzer = oElement
            Next
            If oBenutzer Is Nothing Then
                Throw New UnauthorizedAccessException("Der Benutzer '" & userName & "' ist in der Datenbank nicht bekannt.")
            End If
            If oBenutzer.GetAttribute("password") <> password Then
                Throw New UnauthorizedAccessException("Das Kennwort des Benutzers '" & userName & "' ist falsch.")
            End If

            Contacts.Liste.Clear()
            Groups.Liste.Clear()
            Companies.Liste.Clear()
            For Each oElement As XmlElement In oDatei.DocumentElement.SelectNodes("contact")
                Contacts.Liste.Add(New Contact(Me, oElement))
            Next
            For Each oElement As XmlElement In oDatei.DocumentElement.SelectNodes("group")
                Groups.Liste.Add(New Group(Me, oElement))
            Next
            For Each oElement As XmlElement In oDatei.DocumentElement.SelectNodes("company")
                Companies.Liste.Add(New Company(Me, oElement))
            Next

            m_sDatenbank = oDatei.DocumentElement.GetAttribute("name")
            m_sHost = oDatei.DocumentElement.GetAttribute("host")
            m_sPfad = padFile
        End Sub

        Public Sub LogOff()
            m_sPfad = Nothing
        End Sub

        Public ReadOnly Property IsLoggedOn() As Boolean
            Get
                Return m_sPfad IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property CurrentDatabase() As String
            Get
                Return m_sDatenbank
            End Get
        End Property

        Public ReadOnly Property CurrentHost() As String
            Get
                Return m_sHost
            End Get
        End Property

        ''' <summary>
        ''' Writes one entry's subject and details into the file as it is now, so that what others
        ''' changed since the logon stays. An entry that is no longer there can't be written.
        ''' </summary>
        Friend Sub Schreiben(ByVal sId As String, ByVal sRegarding As String, ByVal sDetails As String)
            If Not IsLoggedOn Then Throw New InvalidOperationException("Es besteht keine Anmeldung an der Datenbank.")

            Dim oDatei As XmlDocument = Lesen(m_sPfad)
            For Each oEintrag As XmlElement In oDatei.GetElementsByTagName("history")
                If oEintrag.GetAttribute("id") = sId Then
                    Feld(oEintrag, "regarding").InnerText = sRegarding
                    Feld(oEintrag, "details").InnerText = sDetails

                    ' Line breaks are written as character references, so that reading the file
                    ' gives back CR LF exactly.
                    Dim oEinstellungen As New XmlWriterSettings
                    oEinstellungen.NewLineHandling = NewLineHandling.Entitize
                    Using oWriter As XmlWriter = XmlWriter.Create(m_sPfad, oEinstellungen)
                        oDatei.Save(oWriter)
                    End Using
                    Return
                End If
            Next
            Throw New InvalidOperationException("Der Protokolleintrag '" & sId & "' ist nicht mehr in der Datenbank.")
        End Sub

        Private Shared Function Lesen(ByVal sPfad As String) As XmlDocument
            Dim oDatei As New XmlDocument
            oDatei.PreserveWhitespace = True
            Try
                oDatei.Load(sPfad)
            Catch ex As Exception
                Throw New InvalidOperationException("Die Datenbank '" & sPfad & "' kann nicht gelesen werden: " & ex.Message, ex)
            End Try
            Return oDatei
        End Function

        ''' <summary>
        ''' The child element of that name, added when it is missing.
        ''' </summary>
        Friend Shared Function Feld(ByVal oEintrag As XmlElement, ByVal sName As String) As XmlElement
            Dim oFeld As XmlElement = CType(oEintrag.SelectSingleNode(sName), XmlElement)
            If oFeld Is Nothing Then oFeld = CType(oEintrag.AppendChild(oEintrag.OwnerDocument.CreateElement(sName)), XmlElement)
            Return oFeld
        End Function

    End Class

    ''' <summary>
    ''' A contact, group or company with its history entries, as read at the logon.
    ''' </summary>
    Public MustInherit Class Record

        Friend ReadOnly Bezeichnung As String
        Friend ReadOnly Eintraege As New HistoryList

        Friend Sub New(ByVal oFramework As ActFramework, ByVal oElement As XmlElement)
            Bezeichnung = oElement.GetAttribute("name")
            For Each oEintrag As XmlElement In oElement.SelectNodes("history")
                Eintraege.Add(New History(oFramework, oEintrag))
            Next
        End Sub

    End Class

End Namespace

Namespace Act.Framework.Contacts

    Public Class Contact
        Inherits Record

        Friend Sub New(ByVal oFramework As ActFramework, ByVal oElement As XmlElement)
            MyBase.New(oFramework, oElement)
        End Sub

        Public ReadOnly Property FullName() As String
            Get
                Return Bezeichnung
            End Get
        End Property

    End Class

    Public Class ContactList
        Inherits List(Of Contact)
    End Class

    Public Class ContactManager
        Friend ReadOnly Liste As New ContactList

        Public Function GetContacts(ByVal sortCriteria As Object) As ContactList
            Return Liste
        End Function
    End Class

End Namespace

Namespace Act.Framework.Groups

    Public Class Group
        Inherits Record

        Friend Sub New(ByVal oFramework As ActFramework, ByVal oElement As XmlElement)
            MyBase.New(oFramework, oElement)
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return Bezeichnung
            End Get
        End Property

    End Class

    Public Class GroupList
        Inherits List(Of Group)
    End Class

    Public Class GroupManager
        Friend ReadOnly Liste As New GroupList

        Public Function GetGroups(ByVal sortCriteria As Object) As GroupList
            Return Liste
        End Function
    End Class

End Namespace

Namespace Act.Framework.Companies

    Public Class Company
        Inherits Record

        Friend Sub New(ByVal oFramework As ActFramework, ByVal oElement As XmlElement)
            MyBase.New(oFramework, oElement)
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return Bezeichnung
            End Get
        End Property

    End Class

    Public Class CompanyList
        Inherits List(Of Company)
    End Class

    Public Class CompanyManager
        Friend ReadOnly Liste As New CompanyList

        Public Function GetCompanies(ByVal sortCriteria As Object) As CompanyList
            Return Liste
        End Function
    End Class

End Namespace

Namespace Act.Framework.Histories

    ''' <summary>
    ''' Which entries of a group or company are asked for: here always its own.
    ''' </summary>
    Public Enum AggregationType
        HistoryItems
    End Enum

    Public Class History

        Public Regarding As String
        Public Details As String

        Private ReadOnly m_oFramework As ActFramework
        Private ReadOnly m_sId As String

        Friend Sub New(ByVal oFramework As ActFramework, ByVal oEintrag As XmlElement)
            m_oFramework = oFramework
            m_sId = oEintrag.GetAttribute("id")
            Regarding = ActFramework.Feld(oEintrag, "regarding").InnerText
            Details = ActFramework.Feld(oEintrag, "details").InnerText
        End Sub

        Public Sub Update()
            m_oFramework.Schreiben(m_sId, Regarding, Details)
        End Sub

    End Class

    Public Class HistoryList
        Inherits List(Of History)
    End Class

    Public Class HistoryManager

        Public Function GetHistories(ByVal sortCriteria As Object, ByVal record As Record) As HistoryList
            Return record.Eintraege
        End Function

        Public Function GetHistories(ByVal sortCriteria As Object, ByVal record As Record, ByVal aggregation As AggregationType, ByVal filter As Object, ByVal flag As Boolean) As HistoryList
            Return record.Eintraege
        End Function

    End Class

End Namespace
