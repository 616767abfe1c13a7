''' <summary>
''' Tests drive the converter end to end: each writes cut lists into a temporary folder, passes
''' their paths to Main, then checks the console report and the project file written beside each
''' list. Edl makes the inputs that Run then hands to the program.
''' </summary>
Public Class Module1Tests
    ''' <summary>
    ''' xUnit builds a new instance per test, so each test gets its own empty folder.
    ''' </summary>
    Private ReadOnly Folder As String = Directory.CreateTempSubdirectory().FullName

    ' Starts the program as a file dragged onto it would, and returns what it reported.
    Private Function Run(ParamArray paths() As String) As String
        Dim report As New StringWriter()
        ' An empty input makes any console read return end of input instead of waiting.
        Console.SetIn(New StringReader(""))
        Console.SetOut(report)
        SageRedo.Module1.Main(paths)
        Return report.ToString()
    End Function

    Private Function Edl(name As String, text As String) As String
        Dim path = IO.Path.Combine(Folder, name)
        File.WriteAllText(path, text)
        Return path
    End Function

    ' The four lines every project starts with, naming the video beside the cut list.
    Private Function Header(mpg As String) As String
        Return "<Version>2" & vbCrLf & "<Filename>" & Path.Combine(Folder, mpg) & vbCrLf &
               "<MPEG Stream Type>2" & vbCrLf & "<SyncAdjustment>0" & vbCrLf
    End Function

    <Fact>
    Public Sub ConvertsOneCutList()
        Dim show = Edl("show.edl", "1.5" & vbTab & "3" & vbCrLf & vbCrLf & "2" & vbTab & "4" & vbCrLf)
        Dim project = Path.Combine(Folder, "show.VPrj")
        Assert.Contains("The file " & project & " was created.", Run(show))
        ' Times become seconds times 333667, so 1.5 gives 500500.5 and 4 gives 1334668; the blank
        ' line still takes index 1, so the second cut is numbered 2.
        Assert.Equal(Header("show.mpg") & "<Cut 0>500500.5:1001001" & vbCrLf & "<Cut 2>667334:1334668" & vbCrLf, File.ReadAllText(project))
    End Sub

    <Fact>
    Public Sub ConvertsSeveralCutListsEachOnItsOwn()
        Dim a = Edl("a.edl", "1" & vbTab & "2" & vbCrLf & "3" & vbTab & "4" & vbCrLf)
        ' The third tab-separated column does not appear in the expected output.
        Dim b = Edl("b.edl", "1.5" & vbTab & "3" & vbTab & "0" & vbCrLf)
        Dim report = Run(a, b)
        ' Several results are reported in one sentence, comma-separated in argument order.
        Assert.Contains("The files " & Path.Combine(Folder, "a.VPrj") & ", " & Path.Combine(Folder, "b.VPrj") & " were created.", report)
        Assert.Equal(Header("b.mpg") & "<Cut 0>500500.5:1001001" & vbCrLf, File.ReadAllText(Path.Combine(Folder, "b.VPrj")))
    End Sub

    <Fact>
    Public Sub AsksForAFileWhenStartedWithNone()
        Assert.Contains("Please drag a compatible file into SageRedo", Run())
    End Sub
End Class
