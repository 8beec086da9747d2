''' <summary>Load File and Save Configuration against the device stand-in, a 2399.</summary>
Public Class LoaderTests
    Inherits FormTest

    Public Sub New(ByVal program As ProgramFixture)
        MyBase.New(program)
        Form.cmdInitCP.PerformClick()
    End Sub

    ''' <summary>Writes a table beside the tree's root, selects it there and presses Load File.</summary>
    Private Sub LoadTable(ByVal name As String, ByVal ParamArray lines As String())
        IO.File.WriteAllLines(name, lines)
        Dim root As TreeNode = Form.TreeView1.Nodes(0)
        Form.TreeView1.SelectedNode = root.Nodes(Array.IndexOf(Expand(root), name))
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
    Public Sub SaveStoresTheLoadedTable()
        LoadTable("saved.csv", "2399,", "1,0", "9,FLOW,GPM")
        Form.cmdSave.PerformClick()
        Assert.Equal("Save operation complete.  Reboot the UUT now", Form.txtResults.Text)
        Assert.Contains("9, FLOW, GPM", IO.File.ReadAllLines("COM3.sav"))
    End Sub
End Class
