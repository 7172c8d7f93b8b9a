Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Public Class clXML

    ''' <summary>
    ''' Defines the XML shape of the settings file, where each XmlElement attribute fixes an element
    ''' name (MailEnable is stored as "MialEnable"), so changing one stops existing files from
    ''' loading that field; the Chk array is written as repeated checkurl elements with no wrapper.
    ''' </summary>
    <Serializable()> _
    Public Class Member

        <XmlElement("visible")> _
        Public Vbl As String
        <XmlElement("ip")> _
        Public Gip As String
        <XmlElement("user")> _
        Public Usr As String
        <XmlElement("pw")> _
        Public Pwd As String
        <XmlElement("checkurl")> _
        Public Chk As String()
        <XmlElement("updateurl")> _
        Public Upd As String
        <XmlElement("timer")> _
        Public Tim As Integer

        <XmlElement("MailHost")> _
        Public Host As String
        <XmlElement("MailUser")> _
        Public MailUser As String
        <XmlElement("MailPW")> _
        Public MailPW As String
        <XmlElement("MailPort")> _
        Public MailPort As String
        <XmlElement("MailSSL")> _
        Public MailSSL As Boolean
        <XmlElement("MailFrom")> _
        Public MailFrom As String
        <XmlElement("MailTo")> _
        Public MailTo As String
        <XmlElement("MialEnable")> _
        Public MailEnable As Boolean


        ''' <summary>
        ''' XmlSerializer needs this parameterless constructor to create instances while
        ''' deserializing.
        ''' </summary>
        Sub New()
        End Sub

        ''' <summary>
        ''' Vbl is a String, so the Boolean Visible is stored as its text form, "True" or "False".
        ''' </summary>
        Sub New(ByVal Visible As Boolean, ByVal Ip As String, ByVal User As String, ByVal Pw As String, ByVal CheckUrl() As String, ByVal UpdateUrl As String, ByVal Timer As Integer, ByVal StrMail As clXML2.MailSet)
            Vbl = Visible
            Gip = Ip
            Usr = User
            Pwd = Pw
            Chk = CheckUrl
            Upd = UpdateUrl
            Tim = Timer
            Host = StrMail.Host
            MailUser = StrMail.User
            MailPort = StrMail.Port
            MailPW = StrMail.PW
            MailSSL = StrMail.TLS
            MailFrom = StrMail.FromAddress
            MailTo = StrMail.ToAddress
            MailEnable = StrMail.Enable
        End Sub

    End Class

    ''' <summary>
    ''' Returns a default Member, with every field unset, when the file does not exist or
    ''' deserialization throws, because the exception is swallowed.
    ''' </summary>
    Public Shared Function LoadIniXML(ByVal IniFilePath As String) As Member

        Dim result As New Member
        If File.Exists(IniFilePath) Then
            Try
                ' FileStream(path, FileMode.Open) requests read-write access, so a read-only file
                ' fails here and yields the default Member.
                Using fs As New FileStream(IniFilePath, FileMode.Open)
                    Dim SerialXML As New XmlSerializer(GetType(Member))
                    result = SerialXML.Deserialize(fs)
                End Using
            Catch ex As Exception
            End Try
        End If
        Return result

    End Function

    ''' <summary>
    ''' Serializes member to IniFIlePath and reports success as a Boolean rather than throwing.
    ''' </summary>
    Public Shared Function SaveIniXML(ByVal IniFIlePath As String, ByVal member As Member) As Boolean

        Dim iniDir As String = Nothing
        Try
            iniDir = Path.GetDirectoryName(Path.GetFullPath(IniFIlePath))
        Catch
        End Try
        ' GetFullPath throws on an invalid path and GetDirectoryName returns Nothing for a root
        ' path; both cases, and a missing directory, return False before anything is written.
        If iniDir Is Nothing OrElse Not Directory.Exists(iniDir) Then Return False

        Try
            ' FileMode.Create truncates an existing file, so a failure during Serialize can leave
            ' it partly written.
            Using fs As New FileStream(IniFIlePath, FileMode.Create)
                Dim SerialXML As New XmlSerializer(GetType(Member))
                SerialXML.Serialize(fs, member)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function


End Class
