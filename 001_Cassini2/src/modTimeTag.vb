Option Strict Off
Option Explicit On
Imports System.Text.RegularExpressions
Public enum enumIsTimeTag
    IsTimeTag_Yes = 1
    IsTimeTag_No = 2
    IsTimeTag_EnhancedLRC = 3
End Enum
Public Class TimeTag
    ' IsTimeTag: examines the bnw line for a time tag.
    ' Returns Yes, No or Enhanced for an 'enhanced' LRC file that contains 2 or more 
    ' timetags. 
    Public Function IsTimeTag(ByVal S As String) As Integer
        Dim sLine() As String
        Dim sTimeTag() As String
        Dim sOne As String

        ' "Yes", all .bnw files are now 'enhanced',any file may contain
        ' line time tags.
        IsTimeTag = enumIsTimeTag.IsTimeTag_Yes
        ' Empty input returns Yes, because the result is set to Yes before any test.
        If S = "" Then Exit Function

        ' Look for a timetag on line 1. Validate the timetag is [mm:ss] [mm:ss:xx] or [mm:ss.xx]
        If Regex.IsMatch(S, "\[\d\d:\d\d]|\[\d\d:\d\d:\d\d]|\[\d\d:\d\d\.\d\d]") = False Then Exit Function

        ' Now, look for further timetags, if we find multiple ones ==> Enhanced LRC ( "enhanced=3")

        ' Split the string into lines
        sLine = Split(S, vbCrLf)

        For Each sOne In sLine
            ' Without a capture group the tags are dropped from the result, so a line with n tags
            ' splits into n+1 pieces.
            sTimeTag = Regex.Split(sOne, "\[\d\d:\d\d]|\[\d\d:\d\d:\d\d]|\[\d\d:\d\d\.\d\d]")

            ' UBound above 2 needs at least three tags on one line, e.g.
            ' "[00:01]a[00:02]b[00:03]c" gives four pieces, UBound 3.
            If UBound(sTimeTag) > 2 Then
            ' We found an 'enhanced lrc' at least one line has more than one timetag .
                IsTimeTag = enumIsTimeTag.IsTimeTag_EnhancedLRC
                Exit Function
            End If

        Next
        ' It seems that this is a 'Standard' lrc format
        IsTimeTag = enumIsTimeTag.IsTimeTag_No

    End Function

    Public Function RemoveTimeTag(ByVal S As String, Optional ByVal bDelAtLine As Boolean = False) As String
        Dim sLine() As String
        Dim sNewLine As String
        Dim sOneLine As String


        If S = String.Empty Then
            RemoveTimeTag = S
        Else
            ' Removeall time tags including enhanced tags (always good!)
            RemoveTimeTag = Regex.Replace(S, "\[\d\d:\d\d]|\[\d\d:\d\d:\d\d]|\[\d\d:\d\d\.\d\d]", String.Empty)


            ' Tags are already gone here, so "[00:01]@ar=x" becomes "@ar=x" and is dropped as an
            ' at tag line.
            If bDelAtLine Then
                S = RemoveTimeTag
                sLine = Split(S, vbCrLf)
                sNewLine = ""
                For Each sOneLine In sLine
                    ' At least one character must come before "=", so "@=x" is kept.
                    If Regex.IsMatch(sOneLine, "^@.+=") = False Then
                        sNewLine = sNewLine & sOneLine & vbCrLf
                    End If
                Next
                ' Drops the vbCrLf added after the last kept line; if every line was dropped the
                ' result is empty.
                If sNewLine.Length >= 2 Then sNewLine = Left((sNewLine), sNewLine.Length - 2)
                RemoveTimeTag = sNewLine
            End If
        End If
    End Function

    ' returns true and updates the at tag structure if sLine conforms to the at tag  format.
    Public Function IsAtTagInLine(sLine As String, ByRef cAT As clsAtTag) As Boolean
        Dim sSplit() As String

        ' Needs "@" plus at least one more character.
        If sLine.Length < 2 Then Return False
        ' return false if line does not start with '@'
        If Left(sLine, 1) <> "@" Then Return False

        sLine = Right(sLine, sLine.Length - 1)

        ' return false if no '='
        If InStr(sLine, "=") <= 0 Then Return False

        ' split to 'name' and 'value'
        sSplit = Split(sLine, "=", 2)

        ' Trim the name
        sSplit(0) = Trim(sSplit(0))
        If UBound(sSplit) = 0 Then
            ReDim Preserve sSplit(1)
            sSplit(1) = ""
        Else
            sSplit(1) = Trim(sSplit(1))

        End If


        ' return false if name is null
        If sSplit(0) <= "" Then Return False

        ' return split data in the at tag structure
        cAT.sName = sSplit(0)
        cAT.sValue = sSplit(1)

        Return True

    End Function

    ' Add an 'at tag' to the dictionary
    Public Sub AtTagAdd(ByVal cAT As clsAtTag, ByRef dAtTag As Dictionary(Of String, clsAtTag))
        Dim sAT As clsAtTag
        Dim sKey As String

        ' the key is the lower case at tag name
        sKey = LCase(cAT.sName)

        If dAtTag.ContainsKey(sKey) = False Then dAtTag.Add(sKey, New clsAtTag)

        ' edit existing at tag/value pair in the dictionary
        sAT = dAtTag(sKey)
        sAT.sName = cAT.sName
        sAT.sValue = cAT.sValue


    End Sub
    ' TimeTag2mSec: convert a time tag to mSec
    Public Function TimeTag2mSec(ByVal sTimeTag As String) As Integer
        Dim Sec As Integer
        Dim Min As Integer

        ' Validate the timetag is [mm:ss], [mm:ss:xx] or [mm:ss.xx]
        If Regex.IsMatch(sTimeTag, "\[\d\d:\d\d]|\[\d\d:\d\d:\d\d]|\[\d\d:\d\d\.\d\d]") = False Then
            TimeTag2mSec = -1
        Else
            If Left(sTimeTag, 1) = "[" Then sTimeTag = Right(sTimeTag, sTimeTag.Length - 1)
            If Right(sTimeTag, 1) = "]" Then sTimeTag = Left(sTimeTag, sTimeTag.Length - 1)

            TimeTag2mSec = 0
            ' Length 5 is the bracketless "mm:ss" form; longer forms carry hundredths in the last
            ' two characters.
            If sTimeTag.Length = 5 Then
                Min = CInt(Left(sTimeTag, 2))
                TimeTag2mSec = Min * 1000 * 60
                Sec = CInt(Right(sTimeTag, 2))
                TimeTag2mSec = TimeTag2mSec + (Sec * 1000)
            Else
                Min = CInt(Left(sTimeTag, 2))
                TimeTag2mSec = Min * 1000 * 60
                Sec = CInt(Mid(sTimeTag, 4, 2))
                TimeTag2mSec = TimeTag2mSec + (Sec * 1000)
                Dim nHunSec As Integer = CInt(Right(sTimeTag, 2))
                TimeTag2mSec = TimeTag2mSec + (nHunSec * 10)
            End If
        End If

    End Function

    ' mSec2TimeTag: Converts mSec to a [mm:ss:xx] time tag  
    Public Function mSec2TimeTag(ByVal mSec As Integer) As String
        Dim Sec, Min, HunSec As Integer
        Dim Rem1, Rem2 As Integer
        Dim dHunSec As Decimal

        ' -1 is the failure value of TimeTag2mSec, mapped back to an empty string.
        If mSec = -1 Then Return ""

        Min = CInt(Format(mSec \ 60000, "00"))
        Rem1 = mSec - ((mSec \ 60000) * 60000)
        Sec = CInt(Format(Rem1 \ 1000, "00"))
        Rem2 = mSec - (mSec \ 1000) * 1000
        ' CInt rounds halves to even: 62505 ms gives 50.5 and then 50, while 62515 gives 51.5 and
        ' then 52.
        dHunSec = CDec(Rem2) / 10
        HunSec = CInt(dHunSec)

        ' Example 59995 ms: 99.5 rounds to 100, so hundredths become 0, seconds 60 become 0 and
        ' minutes 1, giving "[01:00:00]".
        If HunSec >= 100 Then
            ' rounding carries into the seconds
            HunSec = HunSec - 100
            Sec = Sec + 1
            If Sec >= 60 Then
                Sec = Sec - 60
                Min = Min + 1
            End If
        End If
        Return "[" & Format(Min, "00") & ":" & Format(Sec, "00") & ":" & Format(HunSec, "00") & "]"
    End Function

    ' Input  a String ( lyric line ) e.g "[00:00.00Line1Test1[00:01.02]Line1Test2[00:02]Line1Test3[02:10.22]Line1Test4 "
    ' *** Does not work on "special" formatted "enhanced" LRC files ( those with some time attag before time tags on subsequent lines.
    ' Output a string containing the line with the first timetag if any and the remainder of the string.
    ' "[00:00.00","Line1Test1[00:01.02]Line1Test2[00:02]Line1Test3[02:10.22]Line1Test4"
    Public Sub SeparateTimeTag(ByVal sInput As String, ByRef sTimeTag As String, ByRef sLine As String)
        Dim sSplit() As String

        sTimeTag = ""

        ' we can split this with a regular expression that contains one capture group
        sSplit = Regex.Split(sInput, "(\[\d\d:\d\d]|\[\d\d:\d\d:\d\d]|\[\d\d:\d\d\.\d\d])")

        ' No result if its empty
        If UBound(sSplit) = 0 Then
            sTimeTag = ""
            sLine = sInput
        Else
            ' First element is the line time tag or empty element
            sLine = sSplit(0) & sSplit(2)

            ' if time tag is present return it

            sTimeTag = sSplit(1)

            ' Enhanced time tag found . . .
            If UBound(sSplit) > 2 Then
                ' Only text pieces are appended and later tags are dropped: "a[00:01]b[00:02]c"
                ' gives tag "[00:01]" and line "abc".
                For i As Integer = 4 To UBound(sSplit) Step 2
                    sLine = sLine & sSplit(i)
                Next
            End If

        End If


    End Sub
End Class
