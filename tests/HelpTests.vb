Public Class HelpTests
    ''' <summary>cmdHelp_Click opens the help file from the program's own folder when no "\bin" is in the path.</summary>
    <Fact>
    Public Sub HelpFileIsInTheProgramsFolder()
        Dim programFolder As String = IO.Path.GetDirectoryName(GetType(frmMain).Assembly.Location)
        Assert.True(IO.File.Exists(IO.Path.Combine(programFolder, "2399TableLoaderHelp.chm")))
    End Sub
End Class
