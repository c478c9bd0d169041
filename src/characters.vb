Imports System.IO
Imports System.Text

Module Characters
    ' Return a charcterset of symbles
    ' U+0020..U+007E
    ' The characterset must be encode in Unicode
    ' Each character lasts six bytes as \00XX\r\n
    Function symbol_charset() As String
        Dim result As String = ""

        For i As Integer = 32 To 126
            result = result + "00" + i.ToString("X2") + vbCrLf
        Next

        Return result
    End Function

    ' Return a character set of chinese charcters
    Function gb2312_charset() As String
        ' 72 lead bytes B0..F7 times 94 trail bytes A1..FE, two bytes each, gives 13536.
        Dim rawarray(72 * 94 * 2 - 1) As Byte
        Dim offset As Integer
        For first As Byte = &HB0 To &HD7
            For second As Byte = &HA1 To &HFE
                rawarray(offset) = first
                offset = offset + 1
                rawarray(offset) = second
                offset = offset + 1
            Next
        Next
        For first As Byte = &HD8 To &HF7
            For second As Byte = &HA1 To &HFE
                rawarray(offset) = first
                offset = offset + 1
                rawarray(offset) = second
                offset = offset + 1
            Next
        Next

        rawarray = Encoding.Convert(Encoding.GetEncoding("GB2312"), Encoding.Unicode, rawarray)

        Dim result As String = ""
        ' Visits each two-byte unit once: 13536 bytes give upper bound 13535, so i runs 0 to 6767.
        For i As Integer = 0 To rawarray.GetUpperBound(0) \ 2
            ' Encoding.Unicode is little-endian, so the high byte is printed first; bytes 4A 55
            ' become 554A.
            result = result + rawarray(i * 2 + 1).ToString("X2") + rawarray(i * 2).ToString("X2") + vbCrLf
        Next

        Return result
    End Function

    ' Return a character set between symbol cs and chinese cs
    ' Input charcterset must be encoded in UTF-16 little-endian
    ' Each character lasts six bytes as \00XX\r\n
    Function input_charset(ByVal input As String) As String
        Dim rawarray() As Byte = New UnicodeEncoding().GetBytes(input)

        Dim result As String = ""
        For i As Integer = 0 To rawarray.Length \ 2 - 1
            result = result + rawarray(i * 2 + 1).ToString("X2") + rawarray(i * 2).ToString("X2") + vbCrLf
        Next

        Return result
    End Function

    Sub Main()
        Dim sccs As String, gbcs As String
        sccs = symbol_charset()
        gbcs = gb2312_charset()
        Dim chineseccs As String = sccs + gbcs

        Dim input As String = ""
        Try
            ' Any failure, such as a missing input.txt, leaves input empty. The file is read as
            ' GB2312.
            Using reader As New StreamReader(".\input.txt", Encoding.GetEncoding("GB2312"))
                input = sccs + input_charset(reader.ReadToEnd)
            End Using
        Catch
        End Try

        Dim writer As StreamWriter
        writer = New StreamWriter(".\GB2312.txt")
        writer.Write(gbcs)
        writer.Close()

        writer = New StreamWriter(".\chinese.txt")
        ' Empty only if reading failed, since a successful read always starts with the symbol set.
        If input = "" Then
            writer.Write(chineseccs)
        Else
            writer.Write(input)
        End If
        writer.Close()
    End Sub
End Module
