Imports System.IO
Imports System.Reflection
Imports Xunit

' One class, so that the tests, which change the process's current directory, run one at a time.
Public Class CharactersTests
    ' The 95 printable ASCII symbols, one code a line.
    Private Shared ReadOnly Symbols As String = String.Concat(Enumerable.Range(32, 95).Select(Function(c) c.ToString("X4") & vbCrLf))

    ' Runs the program's entry point, as Mono starts it, in a fresh folder, and returns that folder.
    Private Shared Function RunIn(input As Byte()) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        If input IsNot Nothing Then File.WriteAllBytes(Path.Combine(folder, "input.txt"), input)
        Dim previous As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = folder
        Try
            Assembly.Load("Characters").EntryPoint.Invoke(Nothing, Nothing)
        Finally
            Environment.CurrentDirectory = previous
        End Try
        Return folder
    End Function

    ' GB2312.txt always holds the whole set; chinese.txt too with no input.txt, and just the symbols with an empty one.
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub WritesTheWholeGB2312Set(emptyInput As Boolean)
        Dim folder As String = RunIn(If(emptyInput, New Byte() {}, Nothing))

        Dim gb2312 As String = File.ReadAllText(Path.Combine(folder, "GB2312.txt"))
        Dim lines() As String = gb2312.Split({vbCrLf}, StringSplitOptions.None)
        Assert.Equal(6768 + 1, lines.Length)
        Assert.Equal("554A", lines(0))
        Assert.Equal("9F44", lines(6767))
        Assert.Equal(Symbols & If(emptyInput, "", gb2312), File.ReadAllText(Path.Combine(folder, "chinese.txt")))
    End Sub

    <Fact>
    Public Sub WritesTheCodesOfInputTxt()
        ' 你好 in GB2312.
        Dim folder As String = RunIn(New Byte() {&HC4, &HE3, &HBA, &HC3})

        Assert.Equal(Symbols & "4F60" & vbCrLf & "597D" & vbCrLf, File.ReadAllText(Path.Combine(folder, "chinese.txt")))
        Assert.Equal(6768 * 6, New FileInfo(Path.Combine(folder, "GB2312.txt")).Length)
    End Sub
End Class
