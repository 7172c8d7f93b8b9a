Imports System
Imports System.IO
Imports System.Text
Imports System.Net
Imports System.Net.Mail

Public Class clFileWeb


    ''' <summary>
    ''' Overwrites the file at Path with text (append False), creating it if it is absent; any
    ''' exception is swallowed, so callers learn the outcome only by comparing the result with "ok"
    ''' or "error".
    ''' </summary>
    Public Function Fs(ByVal Path As String, ByVal text As String) As String

        Try
            My.Computer.FileSystem.WriteAllText(Path, text, False)
            Return "ok"
        Catch
            Return "error"
        End Try

    End Function


    ''' <summary>
    ''' Works like Fs, but appends to an existing file instead of replacing it.
    ''' </summary>
    Public Function Fa(ByVal path As String, ByVal text As String) As String

        Try
            My.Computer.FileSystem.WriteAllText(path, text, True)
            Return "ok"
        Catch
            Return "error"
        End Try

    End Function


    ''' <summary>
    ''' Returns the whole file as text, or the literal "error" when the read throws.
    ''' </summary>
    Public Function Fl(ByVal path As String) As String

        Dim result As String = ""
        Try
            result = My.Computer.FileSystem.ReadAllText(path)
        Catch
            result = "error"
        End Try
        Return result

    End Function


    ''' <summary>
    ''' Each URLread overload forwards to mWebReader3; this one leaves user, pass and domain at "",
    ''' so the request carries no credentials.
    ''' </summary>
    Public Function URLread(ByRef url As String) As String
        Return mWebReader3(url)
    End Function


    Public Function URLread(ByVal url As String, ByVal user As String, ByVal pass As String) As String
        Return mWebReader3(url, user, pass)
    End Function


    ''' <summary>
    ''' A non-empty domein, together with user and pass, makes mWebReader3 build a domain-qualified
    ''' NetworkCredential.
    ''' </summary>
    Public Function URLread(ByVal url As String, ByVal user As String, ByVal pass As String, ByVal domein As String) As String
        Return mWebReader3(url, user, pass, domein)
    End Function




    ''' <summary>
    ''' Fetches url through WebRequest and decodes the body as Shift-JIS, choosing credentials the
    ''' same way that mWebReader3 does.
    ''' </summary>
    Private Function mWebReader(ByVal url As String, ByVal user As String, ByVal pass As String, ByVal domein As String) As String

        Try

            Dim rWebClient As WebRequest = WebRequest.Create(url)

            ' All three values set gives a domain credential, user and pass alone give a plain
            ' one, and anything else sends the request with no credentials.
            If user <> "" And pass <> "" And domein <> "" Then
                rWebClient.Credentials = New NetworkCredential(user, pass, domein)
            ElseIf user <> "" And pass <> "" Then
                rWebClient.Credentials = New NetworkCredential(user, pass)
            End If

            Dim sHTML As String = ""
            Dim webResponse As WebResponse = rWebClient.GetResponse()
            Using stream As Stream = webResponse.GetResponseStream()
                ' The body is always decoded as Shift-JIS, whatever charset the server declares.
                Using readstream As StreamReader = New StreamReader(stream, Encoding.GetEncoding("shift-jis"))
                    sHTML = readstream.ReadToEnd()
                End Using
            End Using
            Return sHTML
        Catch ex As Exception
            Return "error"
        End Try

    End Function

    ''' <summary>
    ''' Downloads the whole body as bytes with WebClient and decodes it as Shift-JIS; only the
    ''' user-and-password credential form is supported.
    ''' </summary>
    Private Function mWebReader2(ByVal url As String, ByVal user As String, ByVal pass As String) As String

        Try

            Dim rWebClient As WebClient = New WebClient()
            Dim objEnc As Encoding = Encoding.GetEncoding("shift-jis")
            If user <> "" And pass <> "" Then
                rWebClient.Credentials = New NetworkCredential(user, pass)
            End If

            Dim objData As Byte() = rWebClient.DownloadData(url)
            Return objEnc.GetString(objData)

        Catch ex As Exception
            Return "error"
        End Try

    End Function

    ''' <summary>
    ''' The optional parameters default to "", which is how the one-argument URLread ends up without
    ''' credentials; any exception, including the WebException that GetResponse raises for an error
    ''' HTTP status, becomes the string "error".
    ''' </summary>
    Private Function mWebReader3(ByVal url As String, Optional ByVal user As String = "", _
                                 Optional ByVal pass As String = "", _
                                 Optional ByVal domein As String = "") As String

        Try

            ' The assignment narrows WebRequest to HttpWebRequest, so a URL scheme that creates
            ' another request type throws here and ends in "error".
            Dim rHttpWebRequest As HttpWebRequest = HttpWebRequest.Create(url)
            Dim rEncoding As Encoding = Encoding.GetEncoding("shift-jis")

            If user <> "" And pass <> "" And domein <> "" Then
                rHttpWebRequest.Credentials = New NetworkCredential(user, pass, domein)
            ElseIf user <> "" And pass <> "" Then
                rHttpWebRequest.Credentials = New NetworkCredential(user, pass)
            End If

            Dim sHTML As String = ""
            Dim rHttpWebResponse As HttpWebResponse = rHttpWebRequest.GetResponse()
            Using stream As Stream = rHttpWebResponse.GetResponseStream()
                Using rStreamReader As StreamReader = New StreamReader(stream, rEncoding)
                    sHTML = rStreamReader.ReadToEnd()
                End Using
            End Using
            Return sHTML

        Catch ex As Exception
            Return "error"
        End Try
    End Function


    ''' <summary>
    ''' Builds an SMTP client from the MailSet, always sending the User/PW credential and using TLS
    ''' when MSet.TLS is true, sends one message, and reports "OK" or "error".
    ''' </summary>
    Public Shared Function SendMail(ByVal MSet As clXML2.MailSet) As String

        Try

            Using SmtpClient As SmtpClient = New SmtpClient()
            With SmtpClient
                .Host = MSet.Host
                .Port = MSet.Port
                .DeliveryMethod = SmtpDeliveryMethod.Network
                .Credentials = New Net.NetworkCredential(MSet.User, MSet.PW)
                .EnableSsl = MSet.TLS

                ' The MailMessage constructor throws on a malformed address, and that too ends in
                ' "error".
                Using message As New MailMessage(MSet.FromAddress, MSet.ToAddress, MSet.Subject, MSet.Body)
                    .Send(message)
                End Using
            End With
            End Using
        Catch ex As Exception
            Return "error"
        End Try
        ' Reached only when Send returned without throwing.
        Return "OK"

    End Function


End Class
