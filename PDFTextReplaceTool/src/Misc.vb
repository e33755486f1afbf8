' Provides byte-level search helpers that locate ASCII text or delimiter bytes inside a raw byte
' buffer, a routine that pulls parenthesized text out of a content string, and parsers that turn a
' four-number box string into Single values. The search routines encode the target text with
' Encoding.ASCII and report 0-based indexes, with -1 meaning not found. The box routines split the
' string with Declarations.MyTextMisc.ParseArray and parse each number with the invariant culture,
' so a dot is always the decimal separator.
Option Explicit On 
Imports System
Imports System.Text
Imports System.Windows.Forms
Imports System.Management

Module Misc
    ''' <summary>
    ''' Returns True when the ASCII bytes of TextString appear in arr starting exactly at Index. An
    ''' empty TextString matches anywhere. Index plus the text length must stay within arr, or the
    ''' element access throws.
    ''' </summary>
    Public Function CompareEntry(ByVal arr() As Byte, ByVal TextString As String, ByVal Index As Integer) As Boolean
        Dim bArray() As Byte
        bArray = System.Text.Encoding.ASCII.GetBytes(TextString)
        Dim c As Integer
        Dim ln As Integer = bArray.Length
        For c = Index To Index + ln - 1
            If arr(c) <> bArray(c - Index) Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' Finds the first occurrence by using Array.IndexOf to find each character in turn, requiring
    ''' each one to sit right after the previous one. st holds the expected position and ind the
    ''' candidate start. For arr = "abxabc" and "abc", "a" is found at 0 and "b" at 1, but "c" is
    ''' next found at 5 rather than 2, so matching restarts. It then finds "a" at 3, "b" at 4 and
    ''' "c" at 5, and returns 3.
    ''' </summary>
    Public Function FindString(ByRef arr() As Byte, ByVal TextString As String) As Integer
        Dim ln1 As Integer
        Dim ind As Integer ' first occurence index
        Dim ind2 As Integer 'second
        Dim st As Integer = 0
        Dim c As Integer = 0
        Dim bArray() As Byte
        Dim ln2 As Integer = TextString.Length
        ln1 = arr.Length

        ' A buffer shorter than the text cannot contain it, so no search is needed.
        If ln1 < ln2 Then FindString = -1 : Exit Function

        bArray = System.Text.Encoding.ASCII.GetBytes(TextString)
        Do
            ind2 = Array.IndexOf(arr, bArray(c), st)
            If ind2 = -1 Then
                If c = 0 Then
                    Return -1
                Else
                    ' A later character missing from the rest of the buffer resets c, and scanning
                    ' goes on looking for the first character from the next byte.
                    c = 0
                    ' Now we must start the loop form the begining 
                End If
            Else
                If c = 0 Then ind = ind2 : st = ind2
                ' Success needs the last character exactly at the expected position. A
                ' one-character string returns on its first hit, because ind2 equals st there.
                If c = ln2 - 1 And ind2 = st Then Return ind
                ' A later character found further on than expected means the bytes are not
                ' contiguous, so matching restarts from the first character, one byte past the
                ' failed start.
                If (c > 0) And (ind2 > st) Then ' we have found the first character, but it is a wrong position
                    'so...
                    c = 0 : st = ind
                    ' Now we must start the loop form the begining 
                Else
                    c = c + 1
                End If
            End If
            st = st + 1
        Loop Until st >= ln1
        Return -1
    End Function
    ''' <summary>
    ''' Searches backward from the end of arr, comparing from the last character of TextString
    ''' toward the first, and returns the start index of the last occurrence, or -1. For arr = "bcc"
    ''' and "bc", "c" matches at 2 and "b" fails at 1. The scan resumes at 1 with the last
    ''' character, matches "c" at 1 and "b" at 0, and returns 0.
    ''' </summary>
    Public Function FindStringRev(ByRef arr() As Byte, ByVal TextString As String) As Integer
        Dim bArray() As Byte
        bArray = System.Text.Encoding.ASCII.GetBytes(TextString)
        Dim j As Integer
        Dim ln As Integer = bArray.Length
        Dim i As Integer = arr.Length - 1
        j = ln - 1
        Do
            If arr(i) = bArray(j) Then
                If j = 0 Then
                    Return i
                Else
                    j = j - 1
                End If
            Else
                ' A failed partial match resumes one byte before where it began.
                i = i + ln - 1 - j : j = ln - 1
            End If
            i = i - 1
        Loop Until i < 0
        Return -1
    End Function
    ''' <summary>
    ''' Returns the smallest index at or after index that holds any byte from the table, or -1 when
    ''' none occurs. It calls Array.IndexOf once per table entry and keeps the nearest hit.
    ''' </summary>
    Public Function FindWhiteSpace(ByRef testArray() As Byte, ByVal index As Integer, ByRef DelimeterType As Integer) As Integer
        Dim ind As Integer = -1
        Dim c, c1 As Integer
        Dim Delimeters() As Byte = {13, 10, 32, 0, 9, 12, 91, 60}
        For c1 = 0 To 7
            c = Array.IndexOf(testArray, Delimeters(c1), index)
            If ind = -1 Then ind = c
            ' DelimeterType is written only when a later entry beats the nearest position found so
            ' far. It becomes the byte's own value for the last two table entries and 0 for the
            ' others.
            If c < ind And c <> -1 Then
                ind = c
                DelimeterType = 0
                If c1 = 6 Then DelimeterType = 91
                If c1 = 7 Then DelimeterType = 60
            End If
        Next
        Return ind
    End Function
    ''' <summary>
    ''' Joins, with no separators, the text inside each "(" ... ")" pair, closing each "(" at the
    ''' first ")" after it. For "(Hi) Tj (yo)" it returns "Hiyo". Nothing or an empty string comes
    ''' back unchanged, and a string with no "(" gives Nothing. An unclosed "(" also gives Nothing,
    ''' dropping any pairs already collected.
    ''' </summary>
    Public Function StreamToTextOnly(ByVal StreamText As String) As String
        'Extract the text between paranthesis
        If StreamText = Nothing Then Return StreamText
        StreamText = Replace(StreamText, vbLf, vbCrLf)
        Dim st As String = Nothing
        Dim ind1, ind2, c As Integer
        c = 0
        Do
            ' ind1 and ind2 are 1-based positions (IndexOf plus one), so they feed Mid directly,
            ' and 0 means not found.
            ind1 = StreamText.IndexOf("(", c) + 1
            If ind1 = 0 Then Exit Do
            ind2 = StreamText.IndexOf(")", ind1) + 1
            If ind2 = 0 Then Return Nothing
            st = st & Mid(StreamText, ind1 + 1, ind2 - ind1 - 1)
            ' Read as a 0-based index, c points just past the ")", so the next search starts after
            ' it.
            c = ind2
        Loop
        Return st
    End Function

    'Crop Box EqualStrings
    Public Function GetCropBox(ByVal CropBoxString As String) As Single()
        ' Returns the first four entries parsed as Single, or Nothing when fewer than four exist.
        ' Extra entries are ignored, and a non-numeric entry makes Single.Parse throw.
        Dim c As Integer
        Dim a() As String = Declarations.MyTextMisc.ParseArray(CropBoxString)
        If a.Length < 4 Then Return Nothing
        Dim c1(3) As Single
        For c = 0 To 3
            c1(c) = Single.Parse(a(c), Globalization.CultureInfo.InvariantCulture)
        Next
        Return c1
    End Function
    'Crop Box EqualStrings
    Public Function GetReplaceCropBoxByCorner(ByVal CropBoxString As String, ByVal Corner As Integer) As Single()
        ' Builds a quarter box for Corner: every corner halves the third and fourth values, and
        ' only the first two outputs differ. With "0 0 612 792", corner 1 gives 0 396 306 396,
        ' corner 2 gives 306 396 306 396, corner 3 gives 0 0 306 396 and corner 4 gives 306 0 306
        ' 396.
        Dim c As Integer
        Dim a() As String = Declarations.MyTextMisc.ParseArray(CropBoxString)
        If Corner = 0 Then Return Nothing
        If a.Length < 4 Then Return Nothing
        Dim c1(3) As Single
        For c = 0 To 3
            c1(c) = Single.Parse(a(c), Globalization.CultureInfo.InvariantCulture)
        Next
        Dim c2(3) As Single
        Select Case Corner
            Case 0
                Return Nothing
            Case 1  'Top Left
                c2(0) = c1(0)
                c2(1) = c1(3) / 2
                c2(2) = c1(2) / 2
                c2(3) = c1(3) / 2
            Case 2  'Top Right
                c2(0) = c1(2) / 2
                c2(1) = c1(3) / 2
                c2(2) = c1(2) / 2
                c2(3) = c1(3) / 2
            Case 3  'Bottom Left
                c2(0) = c1(0)
                c2(1) = c1(0)
                c2(2) = c1(2) / 2
                c2(3) = c1(3) / 2

            Case 4  'Bottom Right
                c2(0) = c1(2) / 2
                c2(1) = c1(0)
                c2(2) = c1(2) / 2
                c2(3) = c1(3) / 2

        End Select
        ' A nonzero Corner outside 1 to 4 matches no case and returns four zeros.
        Return c2
    End Function

End Module
