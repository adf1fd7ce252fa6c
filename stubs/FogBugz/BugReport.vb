' Stand-in for the outside FogBugz.BugReport client (not served), with only the members TimeSnapper
' calls: it posts the report as an HTML form (BugzScout fields) to the submit URL it is given,
' through the default proxy, and returns the text of the tracker's <Success> reply.
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports System.Xml

Public Class BugReport
    Private m_url As String
    Private m_user As String
    Private m_description As String = ""
    Private m_exception As String = ""
    Private m_assemblies As String = ""

    Public Project As String = ""
    Public Area As String = ""
    Public Email As String = ""
    Public ForceNewBug As Boolean
    Public DefaultMsg As String = ""
    Public ExtraInformation As String = ""

    Public Sub New(ByVal url As String, ByVal user As String)
        m_url = url
        m_user = user
    End Sub

    ''' <summary>
    ''' The title names the exception type, the method that threw and the program version
    ''' (versionFormat gets Major, Minor, Build, Revision), so repeats of one fault land in one case.
    ''' </summary>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub SetException(ByVal ex As Exception, ByVal includeMessageInTitle As Boolean, ByVal versionFormat As String)
        ' A host without an entry assembly (a test host, another domain) gives the caller's version.
        Dim v As Version = If(Assembly.GetEntryAssembly(), Assembly.GetCallingAssembly()).GetName().Version
        m_description = ex.GetType().FullName
        If ex.TargetSite IsNot Nothing Then m_description &= " in " & ex.TargetSite.Name
        If includeMessageInTitle Then m_description &= ": " & ex.Message
        m_description &= " (" & String.Format(versionFormat, v.Major, v.Minor, v.Build, v.Revision) & ")"
        m_exception = ex.ToString()
    End Sub

    Public Sub AppendAssemblyList()
        Dim list As New StringBuilder("Loaded assemblies:" & vbNewLine)
        For Each a As Assembly In AppDomain.CurrentDomain.GetAssemblies()
            list.AppendLine(a.FullName)
        Next
        m_assemblies = list.ToString()
    End Sub

    Public Function Submit() As String
        Dim fields As New Specialized.NameValueCollection
        fields("ScoutUserName") = m_user
        fields("ScoutProject") = Project
        fields("ScoutArea") = Area
        fields("Description") = m_description
        fields("Extra") = ExtraInformation & vbNewLine & m_exception & vbNewLine & vbNewLine & m_assemblies
        fields("Email") = Email
        fields("ForceNewBug") = If(ForceNewBug, "1", "0")
        fields("ScoutDefaultMessage") = DefaultMsg
        fields("FriendlyResponse") = "0"
        Dim reply As New XmlDocument
        Using client As New WebClient
            reply.LoadXml(Encoding.UTF8.GetString(client.UploadValues(m_url, fields)))
        End Using
        If reply.DocumentElement.Name <> "Success" Then Throw New Exception(reply.DocumentElement.InnerText)
        Return reply.DocumentElement.InnerText
    End Function
End Class
