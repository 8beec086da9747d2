''' <summary>Load File and Save Configuration against the device stand-in, a 2399.</summary>
Public Class LoaderTests
    Inherits FormTest

    Public Sub New(ByVal program As ProgramFixture)
        MyBase.New(program)
        Form.cmdInitCP.PerformClick()
    End Sub

    ''' <summary>
    ''' Writes a table under the tree's root, such as "sub/table.csv", selects it there by expanding
    ''' each folder on its way, enables Load File as clicking the file does, and presses it.
    ''' </summary>
    Private Sub LoadTable(ByVal name As String, ByVal ParamArray lines As String())
        ' The name is relative to the fixture's folder, which is the current directory and the
        ' tree's root, and "sub" already exists there.
        IO.File.WriteAllLines(name, lines)
        Dim node As TreeNode = Form.TreeView1.Nodes(0)
        For Each part In name.Split("/"c)
            ' Expand reads the folder afresh, so the file just written appears, and IndexOf picks
            ' the child whose text matches this path part.
            node = node.Nodes(Array.IndexOf(Expand(node), part))
        Next
        Form.TreeView1.SelectedNode = node
        ' PerformClick does nothing while the button is disabled.
        Form.cmdLoadTable.Enabled = True
        Form.cmdLoadTable.PerformClick()
    End Sub

    <Fact>
    Public Sub GoodTableLoads()
        LoadTable("good.csv", "2399,", "4,0", "Number,Name,Units", "0,UNUSED", "1,TEMP,DEGC,,", "2,A,B,C,D,E,F,G")
        Assert.StartsWith("File successfully loaded", Form.txtResults.Text)
        Assert.Equal("1, TEMP, DEGC", Program.Device.Table(1))
        Assert.Equal("2, A, B, C, D, E", Program.Device.Table(2))
        Assert.True(Form.cmdSave.Enabled)
    End Sub

    <Fact>
    Public Sub RefusedLineFailsTheLoad()
        LoadTable("refused.csv", "2399,", "2,0", "3,OK", "-3,BAD")
        Assert.StartsWith("Load failed", Form.txtResults.Text)
        Assert.EndsWith("ASSIGN:ANSI 3, OK" & vbCrLf & "ASSIGN:ANSI -3, BAD Command has ESR error of 32", Form.txtResults.Text)
        Assert.False(Form.cmdSave.Enabled)
    End Sub

    <Fact>
    Public Sub TableInASubfolderLoads()
        LoadTable("sub/deep.csv", "2399,", "1,0", "7,DEPTH,M")
        Assert.StartsWith("File successfully loaded", Form.txtResults.Text)
        Assert.Equal("7, DEPTH, M", Program.Device.Table(7))
    End Sub

    <Fact>
    Public Sub LoadWithNoFileSelectedAsksForOne()
        Form.TreeView1.SelectedNode = Nothing
        Assert.Equal({"Invalid file type"}, Answering(AddressOf Form.cmdLoadTable.PerformClick))
        Assert.False(Form.cmdLoadTable.Enabled)
    End Sub

    ''' <summary>Cancel on the title and No on either warning stop the load before any command.</summary>
    <Fact>
    Public Sub AnswersThatStopTheLoad()
        Assert.Equal({"File Title"}, Answering(Sub() LoadTable("titled.csv", "2399,Titled", "1,0", "11,TITLED"), DialogResult.Cancel))
        ' The second line's values trigger the warnings: a count of 101 here, and a third value of
        ' 5 below.
        Assert.Equal({"Possible command count error"}, Answering(Sub() LoadTable("many.csv", "2399,", "101,0", "12,MANY"), DialogResult.No))
        Assert.Equal({"Possible delaytime error"}, Answering(Sub() LoadTable("slow.csv", "2399,", "1,0,5", "13,SLOW"), DialogResult.No))
        ' None of these entries reached the device, because each answer stops the load before any
        ' command is sent.
        Assert.False(Program.Device.Table.Keys.Intersect({11, 12, 13}).Any())
        Assert.False(Form.cmdSave.Enabled)
    End Sub

    <Fact>
    Public Sub LostPortFailsTheLoad()
        ' Closing the port first makes the load's first write fail.
        Form.MSComm1.Close()
        Assert.Contains("Sout Error", Answering(Sub() LoadTable("lost.csv", "2399,", "1,0", "14,LOST")))
        Assert.DoesNotContain("successfully", Form.txtResults.Text)
        Assert.False(Form.cmdSave.Enabled)
    End Sub

    <Fact>
    Public Sub SaveStoresTheLoadedTable()
        LoadTable("saved.csv", "2399,", "1,0", "9,FLOW,GPM")
        Form.cmdSave.PerformClick()
        Assert.Equal("Save operation complete.  Reboot the UUT now", Form.txtResults.Text)
        Assert.Contains("9, FLOW, GPM", IO.File.ReadAllLines("COM3.sav"))
    End Sub
End Class
