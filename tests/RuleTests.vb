' The rules the jobs rest on: reading addresses from pages, the ini version check, the password encryption.
Public Class RuleTests

    <Fact>
    Sub GetIPv4FindsTheFirstAddress()
        Assert.Equal("192.168.1.20", getIPv4("<p>Current IP Address: 192.168.1.20</p> 10.0.0.1"))
        ' Three numbers make no address, so the result is an empty string.
        Assert.Equal("", getIPv4("<p>no address 1.2.3</p>"))
    End Sub

    <Fact>
    Sub GetIPv6FindsOnlyThisHostsAddress()
        Assert.Equal("", getIPv6("<p>2001:db8::1</p>"))
        For Each ip In System.Net.Dns.GetHostAddresses(System.Net.Dns.GetHostName())
            If ip.AddressFamily = System.Net.Sockets.AddressFamily.InterNetworkV6 Then
                Assert.Equal(ip.ToString, getIPv6("<p>" & ip.ToString & "</p>"))
            End If
        Next
    End Sub

    ''' <summary>
    ''' A version below 1.02.00, or no version element at all, makes CheckInifile rewrite the file
    ''' and return the message, while 1.02.00 returns empty; in all three cases the file then loads
    ''' as 1.02.00.
    ''' </summary>
    <Theory>
    <InlineData("<version>1.01.00</version>", "新しいバージョン用に設定ファイルini.xmlを書き換えた")>
    <InlineData("<version>1.02.00</version>", "")>
    <InlineData("", "新しいバージョン用に設定ファイルini.xmlを書き換えた")>
    Sub IniVersionBelow102IsOldFormat(version As String, message As String)
        Dim path = System.IO.Path.GetTempFileName()
        File.WriteAllText(path, "<?xml version=""1.0""?><Member>" & version & "<visible>true</visible><ip>10.0.0.1</ip></Member>")
        Assert.Equal(message, clXML2.CheckInifile(path))
        Assert.Equal("1.02.00", clXML2.LoadIniXMlappSet(path).ddnsSet.Version)
        File.Delete(path)
    End Sub

    <Fact>
    Sub SkipSpaceStopsAtTheEndOfTheText()
        ' Positions count from 1: starting at 3, the space and the tab are skipped, and the
        ' result, 5, is one past the last character.
        Assert.Equal(5, New clString().SkipSpace(3, "ab " & vbTab))
    End Sub

    <Fact>
    Sub CryptoRoundTrip()
        Dim secret = clCrypto.Encrypt("パスワード pass")
        Assert.NotEqual("パスワード pass", secret)
        Assert.Equal("パスワード pass", clCrypto.Decrypt(secret))
    End Sub
End Class
