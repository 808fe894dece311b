Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' Diese Klasse speichert die Konfigurationseinstellungen.
''' </summary>
Public Class clKonfiguration

    ''' <summary>
    ''' XmlSerializer writes these public fields as elements of the file.
    ''' </summary>
    Public optPADDatei As String
    Public optBenutzername As String

    Public optHauptForm As clWindowSettings

    ''' <summary>
    ''' Die Einstellungen dieses Objektes werden in der angegebnen Datei gespeichert.
    ''' Falls die Datei nicht existiert, wird sie angelegt.
    ''' </summary>
    Public Sub Save(ByVal sPath As String)
        ' Creates a missing parent folder first. Every failure is rethrown with the path, the
        ' original exception kept as the inner one, and the writer is always closed.
        Dim pverzeichnis As DirectoryInfo
        Dim writer As StreamWriter = Nothing
        Try
            'Verzeichnis anlegen, falls noch nicht vorhanden
            pverzeichnis = Directory.GetParent(sPath)
            If Not pverzeichnis.Exists Then
                pverzeichnis.Create()
            End If

            Dim serializer As New XmlSerializer(GetType(clKonfiguration))
            writer = New StreamWriter(sPath)
            serializer.Serialize(writer, Me)
        Catch ex As Exception
            ' Directory.GetParent returns Nothing for a root path, and the resulting error is
            ' wrapped here as well.
            Throw New Exception("Die Konfigurations Datei '" & sPath & "' konnte nicht gespeichert werden.", ex)
        Finally
            If writer IsNot Nothing Then
                writer.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Die Einstellungen des Objektes werden aus der angegebnen Datei geladen.
    ''' </summary>
    Public Shared Function Load(ByVal sPath As String) As clKonfiguration
        Dim reader As StreamReader = Nothing
        Try

            ' A missing file is not an error: the defaults from the constructor are returned.
            If Not File.Exists(sPath) Then
                Return New clKonfiguration
            End If

            Dim deserializer As New XmlSerializer(GetType(clKonfiguration))
            reader = New StreamReader(sPath)
            Dim p As clKonfiguration = CType(deserializer.Deserialize(reader), clKonfiguration)
            ' Einstellungen zurückgeben
            Load = p
        Catch ex As Exception
            ' Malformed XML and read errors are wrapped with the path, and the reader is always
            ' closed.
            Throw New Exception("Die Konfigurations Datei '" & sPath & "' konnte nicht geladen werden.", ex)
        Finally
            If reader IsNot Nothing Then
                reader.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' XmlSerializer needs this public parameterless constructor. Its values are the defaults used
    ''' when no file exists.
    ''' </summary>
    Public Sub New()
        optPADDatei = ""
        optBenutzername = ""

        optHauptForm = New clWindowSettings
        optHauptForm.Left = 0
        optHauptForm.Top = 0
    End Sub

End Class


''' <summary>
''' Objekt zum speichern der Position eines Windows
''' </summary>
<Serializable()> _
Public Class clWindowSettings

    Public Top As Integer
    Public Left As Integer
    Public Width As Integer
    Public Height As Integer
    Public State As Integer
    ''' <summary>
    ''' XmlSerializer needs a public parameterless constructor. Fields not present in the file stay
    ''' 0.
    ''' </summary>
    Public Sub New()
    End Sub
End Class
