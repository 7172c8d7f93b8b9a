' Keeps the program's settings in an XML file. The settings cover its IP check and update values
' and its mail values. Loading deserializes the flat Member class, decrypts both passwords and
' copies the fields into the nested AppSet structures. Saving builds a Member from an AppSet,
' encrypts its passwords and serializes it. CheckInifile first asks IniVerCheck to classify the
' file by its version tag. It then writes defaults, converts an older layout read through clXML,
' or leaves a current file untouched.
Imports System.IO
Imports System.Xml.Serialization

Public Class clXML2

    ''' <summary>
    ''' A Nothing CheckURL array from the file becomes an empty list, so the Member(AppSet)
    ''' constructor can later call ToArray on it. When the file is missing or unreadable, the blank
    ''' Member gives Nothing strings, zero Timer and UpMailEr, and False flags rather than the
    ''' newAppSet defaults.
    ''' </summary>
    Public Shared Function LoadIniXMlappSet(ByVal IniFilePath As String) As AppSet
        Dim member As Member
        Dim appset As New AppSet

        member = LoadIniXMLmember(IniFilePath)
        appset.ddnsSet.Version = member.Version
        appset.ddnsSet.IPDNS = member.IPDNS
        appset.ddnsSet.User = member.User
        appset.ddnsSet.Pw = member.PW
        appset.ddnsSet.CheckURL = New List(Of String)
        If member.CheckURL IsNot Nothing Then
            For Each s In member.CheckURL
                appset.ddnsSet.CheckURL.Add(s)
            Next
        End If
        appset.ddnsSet.UpdateURL = member.UpdateURL
        appset.ddnsSet.Timer = member.Timer
        appset.ddnsSet.Visible = member.Visible
        appset.ddnsSet.UpMailEr = member.UpMailEr
        appset.MailSet.Host = member.MailHost
        appset.MailSet.User = member.MailUser
        appset.MailSet.Port = member.MailPort
        appset.MailSet.PW = member.MailPW
        appset.MailSet.TLS = member.MailTLS
        appset.MailSet.FromAddress = member.MailFrom
        appset.MailSet.ToAddress = member.MailTo
        appset.MailSet.Enable = member.MailEnable
        Return appset
    End Function
    ''' <summary>
    ''' Every exception is swallowed, so a missing file or a failed deserialize returns a blank
    ''' Member. Decryption runs only after a successful deserialize. If Decrypt throws, the
    ''' deserialized Member comes back with the remaining passwords still in their stored form.
    ''' </summary>
    Private Shared Function LoadIniXMLmember(ByVal IniFilePath As String) As Member
        Dim member As Member = New Member

        If File.Exists(IniFilePath) Then
            Try
                Using fs As New FileStream(IniFilePath, FileMode.Open)
                    Dim xs As New XmlSerializer(GetType(Member))
                    member = CType(xs.Deserialize(fs), Member)
                End Using
                member.PW = clCrypto.Decrypt(member.PW)
                member.MailPW = clCrypto.Decrypt(member.MailPW)
            Catch ex As Exception
            End Try
        End If
        Return member
    End Function

    ''' <summary>
    ''' The Member is built fresh here, so the in-place encryption in SaveIniXMLmember leaves the
    ''' caller's AppSet passwords unencrypted.
    ''' </summary>
    Public Shared Function SaveIniXMLappSet(ByVal IniFIlePath As String, ByVal appset As AppSet) As Boolean
        Dim member As New Member(appset)
        Return SaveIniXMLmember(IniFIlePath, member)
    End Function

    ''' <summary>
    ''' Returns False on any exception. Encryption runs before the stream is opened, so a failed
    ''' Encrypt leaves the file untouched. A failure during Serialize comes after FileMode.Create
    ''' has already truncated the file.
    ''' </summary>
    Private Shared Function SaveIniXMLmember(ByVal IniFIlePath As String, ByVal member As Member) As Boolean
        'Member型のインスタンスを暗号化、XMLファイルに保存

        Try
            ' Encrypts in place, so the passed Member holds encrypted passwords afterwards.
            ' LoadIniXMLmember reverses both with Decrypt.
            member.MailPW = clCrypto.Encrypt(member.MailPW)
            member.PW = clCrypto.Encrypt(member.PW)

            'XmlSerializerオブジェクトの作成
            'オブジェクトの型を指定する
            Using fs As New FileStream(IniFIlePath, FileMode.Create)
                Dim serializer As New XmlSerializer(GetType(Member))
                serializer.Serialize(fs, member)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Returns a Japanese status message, or an empty string when the file is already current, so
    ''' an empty result means nothing was written.
    ''' </summary>
    Public Shared Function CheckInifile(ByVal IniFilePath As String) As String
        Select Case IniVerCheck(IniFilePath)
            Case 0
                'いらしかない
                Dim appset As AppSet
                appset = AppSet.IniSet()
                If SaveIniXMLappSet(IniFilePath, appset) Then
                    Return "設定ファイルini.xml を初期化"
                Else
                    Return "設定ファイルini.xml を作るのに失敗"
                End If

            Case 1 'シリアライズ前、昔のフォーマット
                Dim member As Member
                Dim ini As clXML.Member

                Try
                    ' Reads the older layout through clXML, copies its fields into a new Member,
                    ' and overwrites the same path with the serialized new layout.
                    ini = clXML.LoadIniXML(IniFilePath)
                    member = New Member

                    With ini
                        ' Stamps the running application's version, so the next IniVerCheck treats
                        ' the file as current once that version reads as 1.02 or higher.
                        member.Version = String.Format _
                                  ("{0}.{1:00}.{2:00}", My.Application.Info.Version.Major, _
                                   My.Application.Info.Version.Minor, _
                                  My.Application.Info.Version.Revision)
                        member.IPDNS = .Gip
                        member.User = .Usr
                        member.PW = .Pwd
                        member.CheckURL = .Chk
                        member.UpdateURL = .Upd
                        member.Timer = .Tim
                        member.Visible = .Vbl
                        ' The older layout has no value for this field, so it gets the same 3 that
                        ' newAppSet uses.
                        member.UpMailEr = 3

                        member.MailHost = .Host
                        member.MailUser = .MailUser
                        member.MailPW = .MailPW
                        member.MailPort = .MailPort
                        member.MailTLS = .MailSSL
                        member.MailFrom = .MailFrom
                        member.MailTo = .MailTo
                        member.MailEnable = .MailEnable

                    End With
                    Using fs As New FileStream(IniFilePath, FileMode.Create)
                        Dim serializer As New XmlSerializer(GetType(Member))
                        serializer.Serialize(fs, member)
                    End Using
                    Return "新しいバージョン用に設定ファイルini.xmlを書き換えた"

                Catch ex As Exception
                    Return "新しいバージョン用に設定ファイルini.xmlを書き換え失敗"
                End Try


            Case 2
                Return ""
            Case Else
                Return "バージョンの確認に失敗"

        End Select
    End Function

    ''' <summary>
    ''' Returns 0 when the file is missing, 2 when the version tag reads as 1.02 or later, and 1
    ''' otherwise, including when Val reads the version text as zero.
    ''' </summary>
    Private Shared Function IniVerCheck(ByVal filepath As String) As Integer
        If Not File.Exists(filepath) Then
            Return 0
        End If
        Dim Objfl As New clFileWeb
        Dim objString As New clString

        ' Lowercasing the whole text lets the lowercase tag search match regardless of how the tag
        ' was cased in the file.
        Dim Filestring As String = LCase(Objfl.Fl(filepath))

        Dim strtindex As Integer = 1
        Dim versionString As String = objString.GetIntString(strtindex, Filestring, "<version>",
                                                    "</version>", clString.instrOption.Text)
        ' Val reads the leading number and stops at the second dot. "1.03.07" gives 1.03 and
        ' returns 2, while "1.01.10" gives 1.01 and returns 1.
        Dim version As Single = Val(versionString)

        Select Case version
            Case 0.0
                Return 1

            Case Is >= 1.02F
                Return 2
            Case Else
                Return 1
        End Select

    End Function


    ''' <summary>
    ''' Each field is written under the element name shown. The XmlSerializer matches names
    ''' case-sensitively, so the file must keep the capital T in mailTo even though the others are
    ''' lowercase.
    ''' </summary>
    <Serializable()>
    Public Class Member
        '公開するプロパティ（シリアル化される)
        <XmlElement("version")>
        Public Version As String
        <XmlElement("ip")>
        Public IPDNS As String
        <XmlElement("user")>
        Public User As String
        <XmlElement("pw")>
        Public PW As String
        <XmlElement("checkurl")>
        Public CheckURL() As String
        <XmlElement("updateurl")>
        Public UpdateURL As String
        <XmlElement("timer")>
        Public Timer As Integer
        <XmlElement("visible")>
        Public Visible As Boolean
        <XmlElement("upmailer")>
        Public UpMailEr As Integer

        <XmlElement("mailhost")>
        Public MailHost As String
        <XmlElement("mailuser")>
        Public MailUser As String
        <XmlElement("mailpw")>
        Public MailPW As String
        <XmlElement("mailport")>
        Public MailPort As String
        <XmlElement("mailtls")>
        Public MailTLS As Boolean
        <XmlElement("mailfrom")>
        Public MailFrom As String
        <XmlElement("mailTo")>
        Public MailTo As String
        <XmlElement("mailenable")>
        Public MailEnable As Boolean

        ''' <summary>
        ''' XmlSerializer needs this public parameterless constructor to create the instance before
        ''' filling its fields.
        ''' </summary>
        Sub New()

        End Sub
        ''' <summary>
        ''' Requires appset.ddnsSet.CheckURL to be a list and not Nothing, because ToArray is called
        ''' on it. MailSet.Subject and Body have no Member field, so they are never saved.
        ''' </summary>
        Sub New(ByVal appset As AppSet)
            Version = appset.ddnsSet.Version
            IPDNS = appset.ddnsSet.IPDNS
            User = appset.ddnsSet.User
            PW = appset.ddnsSet.Pw
            CheckURL = appset.ddnsSet.CheckURL.ToArray
            UpdateURL = appset.ddnsSet.UpdateURL
            Timer = appset.ddnsSet.Timer
            Visible = appset.ddnsSet.Visible
            UpMailEr = appset.ddnsSet.UpMailEr

            MailHost = appset.MailSet.Host
            MailUser = appset.MailSet.User
            MailPort = appset.MailSet.Port
            MailPW = appset.MailSet.PW
            MailTLS = appset.MailSet.TLS
            MailFrom = appset.MailSet.FromAddress
            MailTo = appset.MailSet.ToAddress
            MailEnable = appset.MailSet.Enable
        End Sub
    End Class

    ''' <summary>
    ''' Copying an AppSet copies both inner structures by value, but the CheckURL list inside is
    ''' still shared by reference.
    ''' </summary>
    Public Structure AppSet
        Public ddnsSet As DDNSSet
        Public MailSet As MailSet

        ''' <summary>
        ''' Gives callers outside the class access to the private newAppSet defaults.
        ''' </summary>
        Shared Function IniSet() As AppSet
            Return newAppSet()

        End Function

    End Structure
    Public Structure DDNSSet
        Public Version As String
        Public User As String
        Public Pw As String
        Public IPDNS As String
        Public CheckURL As List(Of String)
        Public UpdateURL As String
        Public Timer As Integer
        Public Visible As Boolean
        Public UpMailEr As Integer
    End Structure

    Public Structure MailSet
        Public Host As String
        Public User As String
        Public PW As String
        Public Port As String
        Public TLS As Boolean
        Public FromAddress As String
        Public ToAddress As String
        Public Subject As String
        Public Body As String
        Public Enable As Boolean
    End Structure
    ''' <summary>
    ''' Builds the defaults written when no file exists: two check URLs, Timer 60, window visible,
    ''' UpMailEr 3, mail disabled and empty credentials. Version uses Major, Minor and Revision, so
    ''' Major 1, Minor 2 and Revision 5 format as "1.02.05".
    ''' </summary>
    Private Shared Function newAppSet() As AppSet
        Dim appset As New AppSet
        With appset.ddnsSet
            .Version = String.Format _
               ("{0}.{1:00}.{2:00}", My.Application.Info.Version.Major, _
                My.Application.Info.Version.Minor, _
               My.Application.Info.Version.Revision)
            .User = ""
            .Pw = ""
            .IPDNS = ""

            .CheckURL = New List(Of String)
            ' The query value is already percent-encoded and is stored exactly as written.
            .CheckURL.Add("http://domain.nifty.com/domain/DdnsIpChangeConfirm.do?DDNS_CHANGE_IP=IP%95%CF%8DX%83y%81%5B%83W%82%D6")
            .CheckURL.Add("http://checkip.dyndns.org/")
            .UpdateURL = "https://domain.nifty.com/cp/ddns/DdnsIpChangeAdd.do?change_type=ip"
            .Timer = 60
            .Visible = True
            .UpMailEr = 3
        End With

        With appset.MailSet
            .Host = ""
            .User = ""
            .PW = ""
            .Port = ""
            .TLS = False
            .FromAddress = ""
            .ToAddress = ""
            .Enable = False
        End With
        Return appset
    End Function

End Class
