Imports System
Imports System.Text.RegularExpressions

Public Class clString

    ''' <summary>
    ''' Pairs a matched Value with the 1-based Index just past it, as returned by REinstr and
    ''' REgetNext.
    ''' </summary>
    Structure strInstr
        Dim Index As Integer
        Dim Value As String
    End Structure

    ''' <summary>
    ''' Text selects case-insensitive comparison and Binary selects exact comparison.
    ''' </summary>
    Enum instrOption
        Text = 0
        Binary = 1
    End Enum

    ''' <summary>
    ''' Returns the text from i up to the next sep and moves i past sep, so repeated calls walk a
    ''' delimited string: i=1, tx "a,b,c", sep "," gives j=2, returns "a" and sets i to 3. When sep
    ''' is not found, it returns "" and leaves i unchanged, so a last field with no trailing sep is
    ''' not returned.
    ''' </summary>
    Public Function GetString(ByRef i As Integer, ByRef tx As String, ByRef sep As String, ByVal mode As instrOption) As String

        Dim j As Integer

        Select Case mode
            Case instrOption.Text
                j = InStr(i, tx, sep, CompareMethod.Text)
            Case instrOption.Binary
                j = InStr(i, tx, sep)
        End Select

        If j = 0 Then
            Return ""
        Else
            GetString = Mid(tx, i, j - i)
            i = j + Len(sep)
        End If

    End Function


    ''' <summary>
    ''' Returns the text between the next sep1 and the following sep2: i=1, tx "x[ab]y", sep1 "[",
    ''' sep2 "]" makes ShiftNext give 3, and GetString returns "ab" and leaves i at 6. A missing
    ''' sep1 returns "" with i unchanged, while a missing sep2 still leaves i moved past sep1.
    ''' </summary>
    Public Function GetIntString(ByRef i As Integer, ByRef tx As String _
                   , ByRef sep1 As String, ByRef sep2 As String, ByVal mode As instrOption) As String

        Dim a As Integer = ShiftNext(i, tx, sep1, mode)
        If i = a Then Return ""
        i = a
        Return GetString(i, tx, sep2, mode)

    End Function


    ''' <summary>
    ''' Moves i past spaces and past characters with codes below 14 (tab, line feed, carriage return
    ''' and other control codes); the result can be Len(tx)+1 when only such characters remain.
    ''' </summary>
    Public Function SkipSpace(ByRef i As Integer, ByRef tx As String) As Integer
        Do While i <= Len(tx) AndAlso (StrComp(Mid(tx, i, 1), " ", CompareMethod.Text) = 0 Or _
            Asc(Mid(tx, i, 1)) < 14)
            i = i + 1
        Loop
        Return i
    End Function


    ''' <summary>
    ''' Returns the position just after the next key at or after i, or i itself when key is absent,
    ''' and does not change i: i=1, tx "ab=cd", key "=" gives 4.
    ''' </summary>
    Public Function ShiftNext(ByRef i As Integer, ByRef tx As String, ByRef key As String, ByVal mode As instrOption) As Integer
        Dim result As Integer

        Select Case mode
            Case instrOption.Text
                result = InStr(i, tx, key, CompareMethod.Text)
            Case instrOption.Binary
                result = InStr(i, tx, key, CompareMethod.Binary)
        End Select

        If result = 0 Then
            Return i
        Else
            Return result + Len(key)
        End If
    End Function


    ''' <summary>
    ''' Searches backward from i with InStrRev and returns the position just after that match, or i
    ''' when there is none.
    ''' </summary>
    Public Function ShiftRevNext(ByRef i As Integer, ByRef tx As String, ByRef key As String, ByVal mode As instrOption) As Integer
        Dim result As Integer

        Select Case mode
            Case instrOption.Text
                result = InStrRev(tx, key, i, CompareMethod.Text)
            Case instrOption.Binary
                result = InStrRev(tx, key, i, CompareMethod.Binary)
        End Select

        If result = 0 Then
            Return i
        Else
            Return result + Len(key)
        End If
    End Function

    ''' <summary>
    ''' Matches key case-insensitively against the tail of tx that starts at i; mat.Index is 0-based
    ''' within that tail, so i=3, tx "abX12", key "\d+" gives the tail "X12", Value "12" and Index
    ''' 3+1+2=6. An invalid pattern or an out-of-range i lands in the Catch, which returns "" and i.
    ''' </summary>
    Public Function REinstr(ByVal i As Integer, ByVal tx As String, ByVal key As String) As strInstr

        REinstr.Value = ""
        REinstr.Index = i

        Try
            Dim tS As String = Right(tx, Len(tx) - i + 1)
            Dim reg As Regex = New Regex(key, RegexOptions.IgnoreCase)
            Dim mat As Match = reg.Match(tS)
            If mat.Success Then
                REinstr.Value = mat.Value
                REinstr.Index = i + mat.Index + Len(REinstr.Value)
            End If

        Catch
            REinstr.Value = ""
            REinstr.Index = i
        End Try

    End Function

    ''' <summary>
    ''' Skips past the first match of key, then returns the next run of characters that are not
    ''' spaces, commas, ideographic spaces, the Japanese comma or full stop, or line breaks; when
    ''' key does not match, the run search starts at i itself.
    ''' </summary>
    Public Function REgetNext(ByVal i As Integer, ByVal tx As String, ByVal key As String) As strInstr

        REgetNext.Value = ""
        REgetNext.Index = i
        i = REinstr(i, tx, key).Index

        Dim pt As String = "[^ ,　、。\n\r]+"
        With REinstr(i, tx, pt)
            REgetNext.Value = .Value
            REgetNext.Index = .Index
        End With

    End Function


    ''' <summary>
    ''' Parses a leading number after the first case-insensitive key: tx "size=42kb", key "=" gives
    ''' i=5, Right gives "42kb", and Val returns 42, so the result is "42". An absent key makes i 0
    ''' and returns "", while text after key with no digits returns "0".
    ''' </summary>
    Public Function GetNextVal(ByRef tx As String, ByRef key As String) As String

        Dim i As Integer
        With Me
            i = .ShiftNext(1, tx, key, instrOption.Text) - 1
        End With

        If i = 0 Then Return ""
        Return Trim(Str(Val(Right(tx, Len(tx) - i))))

    End Function

    ''' <summary>
    ''' Works only when tx begins with key, returning the trimmed remainder up to the first line
    ''' feed: "Name: Bob" plus vbLf plus "Age", with key "Name:", gives "Bob".
    ''' </summary>
    Public Function GetNext(ByRef tx As String, ByRef key As String) As String

        Dim i As Integer = InStr(tx, key, CompareMethod.Text)
        Dim result As String

        If i = 1 Then
            result = Trim(Right(tx, Len(tx) - Len(key)))
            Dim j As Integer = InStr(result, vbLf)
            If j Then
                result = Left(result, j - 1)
            End If
        Else
            result = ""
        End If
        Return result

    End Function

    ''' <summary>
    ''' Returns the trimmed text before key when key occurs at position 3 or later and tx begins
    ''' with 平, H, h, 2 or 0; in every other case it returns "".
    ''' </summary>
    Public Function GetDatePre(ByRef tx As String, ByRef key As String) As String

        Dim i As Integer = InStr(tx, key, CompareMethod.Text)
        If i > 2 Then
            Dim o As String = Left(tx, 1)
            If o = "平" _
             Or o = "H" _
             Or o = "h" _
             Or o = "2" _
             Or o = "0" Then
                Return Trim(Left(tx, i - 1))
            End If
        End If
        Return ""

    End Function

End Class
