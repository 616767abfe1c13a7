Module Module1
    Sub Main(ByVal CmdArgs() As String)
        Dim Result As String
        Dim values() As Double
        Dim EDLFile As IO.StreamReader
        Dim AllText, Delimiter As String
        Dim CreatedFiles As String
        Dim EDLItems(), ValueItems() As String
        Dim i, j, k As Integer

        Dim OutputFile As IO.FileStream
        Dim OutputWriter As IO.StreamWriter

        For i = 0 To CmdArgs.Length - 1 '//CmdArgs is the command line argument: the file that Sage drags its output files into
            Result &= "<Version>2" & vbCrLf
            ' Left drops the last three characters, so "show.edl" becomes "show.mpg"; the same
            ' stem names the .VPrj output.
            Result &= "<Filename>" & Left(CmdArgs(i), CmdArgs(i).Length - 3) & "mpg" & vbCrLf
            Result &= "<MPEG Stream Type>2" & vbCrLf
            Result &= "<SyncAdjustment>0" & vbCrLf

            EDLFile = IO.File.OpenText(CmdArgs(i))
            AllText = EDLFile.ReadToEnd()
            Delimiter = vbCrLf
            EDLItems = Split(AllText, Delimiter) '//EDLITEMS = each line by itself (1 from to pair for each line)

            For j = 0 To UBound(EDLItems)
                Delimiter = vbTab
                ' Empty lines, such as one after a trailing line break, are skipped but still use
                ' up a cut number, because cuts are numbered by line index j.
                If EDLItems(j) <> "" Then
                    ValueItems = Split(EDLItems(j), Delimiter)
                    ReDim values(UBound(ValueItems))
                    For k = 0 To UBound(ValueItems)
                        ' Each field is scaled by 333667 before it is written, so a start of 1.5
                        ' becomes 500500.5.
                        values(k) = CType(ValueItems(k), Double) * 333667
                    Next k
                    Result += "<Cut " + j.ToString + ">" + values(0).ToString + ":" + values(1).ToString + vbCrLf
                End If
            Next j
            EDLFile.Close() '//close the original edl file that Sage dropped into this file
            OutputFile = New IO.FileStream(Left(CmdArgs(i), CmdArgs(i).Length - 3) & "VPrj", IO.FileMode.Create)
            OutputWriter = New IO.StreamWriter(OutputFile)
            OutputWriter.Write(Result)
            OutputWriter.Close()
            ' Clearing Result keeps the next file's project from repeating this one's header and
            ' cuts.
            Result = ""
            If CreatedFiles = "" Then '//the first time through this loop, we really do not want a comma there, or we would have ", " at the beginning.
                CreatedFiles = Left(CmdArgs(i), CmdArgs(i).Length - 3) & "VPrj"
            Else '//if we have more than one file to edit, we want a comma
                CreatedFiles = CreatedFiles & ", " & Left(CmdArgs(i), CmdArgs(i).Length - 3) & "VPrj"
            End If
        Next i
        If CmdArgs.Length = 0 Then
            Console.WriteLine("Please drag a compatible file into SageRedo")
        End If
        Console.WriteLine() '//add a blank line for clarity's sake
        If CmdArgs.Length = 1 Then
            Console.WriteLine("The file " & CreatedFiles & " was created.")
        ElseIf CmdArgs.Length > 1 Then
            Console.WriteLine("The files " & CreatedFiles & " were created.")
        End If
        Console.WriteLine("Press enter to continue...")
        Console.ReadLine()
    End Sub
End Module
