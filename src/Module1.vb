''' <summary>
''' Finds which local IPv6 address a text mentions, extracts the first IPv4-shaped text from a
''' string, and appends timestamped lines to a log file.
''' </summary>
Module Module1
	Public Function getIPv6(Tx As String) As String
		Dim ret As String = ""
		' Returns host name 
		Dim strHostName As String = System.Net.Dns.GetHostName()
		Dim ip As System.Net.IPAddress
		' Finds matching IP address in the returned array
		Dim arIPAddresses() As System.Net.IPAddress = System.Net.Dns.GetHostAddresses(strHostName)
		For Each ip In arIPAddresses
			If ip.AddressFamily = System.Net.Sockets.AddressFamily.InterNetworkV6 Then
				' InStr returns 0 when the address is absent, so any nonzero position counts as a
				' match; with no match the empty string is returned.
				If InStr(Tx, ip.ToString) Then
					ret = ip.ToString
					Exit For
				End If
			End If
		Next
		Return ret

	End Function
	Public Function getIPv4(Tx As String) As String
		Dim si As New clString
		Dim ERp As String = "(\d{1,3})\.(\d{1,3})\.(\d{1,3})\.(\d{1,3})"
		Dim MT As clString.strInstr = si.REinstr(1, Tx, ERp)
		Return MT.Value

	End Function

	Public Sub addLog(LogFilePath As String, Text As String)
		Dim T As String = Format(Now, "yyyy/MM/dd HH:mm:ss  ") & Text & vbCrLf
		Dim fs As New clFileWeb
		fs.Fa(LogFilePath, T)
	End Sub


End Module
