' Wraps Visual Basic runtime string and conversion functions and adds zero-padded formatters for
' decimal, hex and binary text. The padding helpers call one another: gsCStr and gsHex trim the
' runtime output with gsTrim and cut it to width with gsRight, and gsBin walks the hex digits from
' Hex through gsMid. The module keeps no state, so its functions can be called in any order.
Namespace FN
Module basFunction
    Function giVal(ByVal V As String) As Integer
        ' Val reads leading numeric characters and stops at the first one it cannot parse, so
        ' "12abc" gives 12 and "" gives 0, before the result is converted to Integer.
        giVal = Val(V)
    End Function
    Function giInt(ByVal V As String) As Integer
        giInt = Conversion.Int(V)
    End Function
    Function goInt(ByVal V As String) As Integer
        goInt = Conversion.Int(V)
    End Function
    ''' <summary>
    ''' Only widths 2, 3, 4, 6, 8 and 10 pad; any other iSize returns the trimmed digits unchanged.
    ''' A longer number is cut to its rightmost digits, so 12345 at width 4 gives "2345".
    ''' </summary>
    Function gsCStr(ByVal V As Integer, ByVal iSize As Integer) As String
        Dim A As String

        ' Str puts a leading space before positive numbers, which is why the result is trimmed
        ' before padding.
        A = Str(V)
        A = gsTrim(A)
        If iSize = 2 Then A = gsRight("00" & A, 2)
        If iSize = 3 Then A = gsRight("000" & A, 3)
        If iSize = 4 Then A = gsRight("0000" & A, 4)
        If iSize = 6 Then A = gsRight("000000" & A, 6)
        If iSize = 8 Then A = gsRight("00000000" & A, 8)
        If iSize = 10 Then A = gsRight("0000000000" & A, 10)

        gsCStr = A
    End Function

    Function gsChr(ByVal V As Integer) As Char
        gsChr = Chr(V)
    End Function

    Function giLen(ByVal S As String) As Integer
        giLen = Len(S)
    End Function
    Function gsLeft(ByVal S As String, ByVal iLn As Integer) As String
        gsLeft = Left(S, iLn)
    End Function
    Function gsRight(ByVal S As String, ByVal iLn As Integer) As String
        gsRight = Right(S, iLn)
    End Function
    ''' <summary>
    ''' An iLn of 0 returns everything from iSt to the end of S instead of an empty string.
    ''' </summary>
    Function gsMid(ByVal S As String, ByVal iSt As Integer, ByVal iLn As Integer) As String
        Dim a As String
        If iLn <> 0 Then
            a = Mid(S, iSt, iLn)
        Else
            a = Mid(S, iSt)
        End If
        gsMid = a
    End Function
    Function gsTrim(ByVal S As String) As String
        gsTrim = Trim(S)
    End Function
    Function gsUpper(ByVal S As String) As String
        gsUpper = UCase(S)
    End Function
    Function gsDelete(ByVal S As String) As String
        ' Turns apostrophes into backticks, so "it's" becomes "it`s".
        gsDelete = Replace(S, "'", "`")
    End Function
    Function giInStr(ByVal P As Integer, ByVal S1 As String, ByVal S2 As String) As Integer
        ' CompareMethod.Text makes the search ignore case, so "B" is found in "abc" at position 2.
        giInStr = InStr(P, S1, S2, CompareMethod.Text)
    End Function
    ''' <summary>
    ''' Widths 2, 4, 6 and 8 pad or cut from the left, so 255 at width 4 gives "00FF".
    ''' </summary>
    Function gsHex(ByVal V As Integer, ByVal iSize As Integer) As String
        Dim A As String

        A = Hex(V)
        A = gsTrim(A)
        If iSize = 2 Then A = gsRight("00" & A, 2)
        If iSize = 4 Then A = gsRight("0000" & A, 4)
        If iSize = 6 Then A = gsRight("000000" & A, 6)
        If iSize = 8 Then A = gsRight("00000000" & A, 8)

        gsHex = A
    End Function
    ''' <summary>
    ''' Builds the bit string by expanding each hex digit into four bits. For example, 5 has hex
    ''' "5", which gives "0101", and width 8 makes that "00000101".
    ''' </summary>
    Function gsBin(ByVal V As Integer, ByVal iSize As Integer) As String
        Dim i As Integer, j As Integer
        Dim R As String, S As String
        Dim I1 As String
        R = ""
        I1 = Hex(V)
        I1 = gsTrim(I1)
        j = giLen(I1)
        If j > 0 Then
            For i = 1 To j
                S = gsMid(I1, i, 1)
                If S = "0" Then R = R & "0000"
                If S = "1" Then R = R & "0001"
                If S = "2" Then R = R & "0010"
                If S = "3" Then R = R & "0011"
                If S = "4" Then R = R & "0100"
                If S = "5" Then R = R & "0101"
                If S = "6" Then R = R & "0110"
                If S = "7" Then R = R & "0111"
                If S = "8" Then R = R & "1000"
                If S = "9" Then R = R & "1001"
                If S = "A" Then R = R & "1010"
                If S = "B" Then R = R & "1011"
                If S = "C" Then R = R & "1100"
                If S = "D" Then R = R & "1101"
                If S = "E" Then R = R & "1110"
                If S = "F" Then R = R & "1111"
            Next i
        End If

        ' Only widths 4, 8 and 16 pad or cut; any other width keeps every expanded nibble.
        If iSize = 4 Then R = gsRight("0000" & R, 4)
        If iSize = 8 Then R = gsRight("00000000" & R, 8)
        If iSize = 16 Then R = gsRight("0000000000000000" & R, 16)

        gsBin = R
    End Function
    Function giHex8ToInt(ByVal S As String) As Integer
        ' The "&H" prefix makes Val read S as hexadecimal, so "FF" gives 255.
        giHex8ToInt = giVal("&H" & S)
    End Function

    Sub gtSwap16(ByRef A As Integer, ByRef B As Integer)
        Dim C As Integer

        C = A
        A = B
        B = C

    End Sub

    Function goRGB(ByVal R As Integer, ByVal G As Integer, ByVal B As Integer) As Integer
        ' R goes in the highest byte and B in the lowest, so (1, 2, 3) gives 65536 + 512 + 3 =
        ' 66051.
        goRGB = R * 65536 + G * 256 + B
    End Function
End Module
End Namespace
