' Holds support-contact data as JSON text from two sources: a Contacts.json file under the user's
' ApplicationData folder and, when built for Cloud, a web service. The constructor reads both at
' once, so a network failure surfaces as an exception from New, and IsConfigAvailable records
' whether either text is non-empty. AzureFeed parses the remote text cached at construction, while
' LocalFeed rereads the file on every call. SaveAnyChanges compares a new list against the file
' and rewrites the file through WriteFeed only when the serialized text differs.
Imports System.IO
Imports System.Net
Imports System.Web.Script.Serialization

Public Class ContactConfiguration

    Private m_appDataFolder As String

    Public Property LocalJSON As String
    Public Property AzureJSON As String
    Public Property IsConfigAvailable As Boolean

    Public Sub New(contactConfigurationFrom As ContactConfigurationFrom)
        LocalJSON = LocalJsonString()
        AzureJSON = AzureJsonString(contactConfigurationFrom)
        ' Must run after both strings are set, since it reads them.
        IsConfigAvailable = IsCollectionAvailable()
    End Sub

    Public Function IsCollectionAvailable() As Boolean
        If String.IsNullOrEmpty(LocalJSON) AndAlso String.IsNullOrEmpty(AzureJSON) Then
            Return False
        End If

        Return True
    End Function

    Public Function AzureFeed() As List(Of Plants)
        ' Parses only the text fetched in the constructor and never calls the service again, so a
        ' fresh remote feed needs a new instance.
        Dim JsonString = AzureJSON
        If JsonString Is Nothing Then
            Return Nothing
        End If
        Return GetPlants(JsonString)
    End Function

    ''' <summary>
    ''' Reads Contacts.json from the ApplicationData folder, where WriteFeed keeps it.
    ''' </summary>
    Public Function LocalFeed() As List(Of Plants)
        Dim JsonString As String = String.Empty
        Dim path As String = IO.Path.Combine(GetApplicationDataFolder(), "Contacts.json")
        ' Reads the file now rather than using LocalJSON, so it sees writes made by WriteFeed
        ' after construction.
        If File.Exists(path) Then
            JsonString = File.ReadAllText(path)
            Return GetPlants(JsonString)
        Else
            Return Nothing
        End If
    End Function

    Private Function GetApplicationDataFolder() As String
        Dim commonApplicationData As String = String.Empty

        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), commonApplicationData)
    End Function

    Public Function WriteFeed(plants As List(Of Plants)) As Boolean

        Dim jsonString = JsonHelper.JsonSerializer(Of List(Of Plants))(plants)
        Dim path As String = IO.Path.Combine(GetApplicationDataFolder(), "Contacts.json")

        File.WriteAllText(path, "[]") 'Overwrites previously saved contacts

        File.WriteAllText(path, jsonString) 'Saving updated contacts
        Return True
    End Function

    Public Function SaveAnyChanges(plants As List(Of Plants)) As Boolean
        Dim localPlant = LocalFeed()
        ' With no file yet, the list is written unconditionally.
        If localPlant Is Nothing Then
            WriteFeed(plants)
        Else
            Dim jsSerializer As New JavaScriptSerializer()
            ' Both lists are serialized and compared as text, so the same plants in a different
            ' order count as a change and trigger a rewrite.
            Dim doesMatch As Boolean = jsSerializer.Serialize(localPlant).Equals(jsSerializer.Serialize(plants))
            If Not doesMatch Then
                WriteFeed(plants)
            End If
        End If

    End Function

    Private Function GetURL() As String
        Return "http://contacts-host.example/api/SupportContacts"

    End Function

    Private Function GetPlants(jsonString As String) As List(Of Plants)
        Dim jsSerializer As JavaScriptSerializer = New JavaScriptSerializer()
        Return jsSerializer.Deserialize(Of List(Of Plants))(jsonString)
    End Function

    Private Function LocalJsonString() As String
        Dim contactFileString As String = String.Empty
        Dim path As String = IO.Path.Combine(GetApplicationDataFolder(), "Contacts.json")

        If File.Exists(path) Then
            contactFileString = File.ReadAllText(path)
        End If

        Return contactFileString
    End Function

    Private Function AzureJsonString(cConfigurationFrom As ContactConfigurationFrom) As String
        Dim jsonString As String = String.Empty

        ' For any other source the remote text stays empty, and only the local file counts toward
        ' IsConfigAvailable.
        If cConfigurationFrom = ContactConfigurationFrom.Cloud Then
            Dim qr_Url As String = GetURL()
            Dim qr_Request As WebRequest = WebRequest.Create(qr_Url)
            ' GetResponse blocks and throws a WebException on connection failure or an error
            ' status, and nothing here catches it.
            Dim qr_Response As WebResponse = qr_Request.GetResponse()

            Using reader As New StreamReader(qr_Response.GetResponseStream())
                jsonString = reader.ReadToEnd()
            End Using
        End If
        Return jsonString
    End Function
End Class
