''' <summary>
''' Checks the form as it starts: the revision text, and a tree rooted at the current folder that
''' lists folders before files and keys each image by "folder" or the file's extension, with those
''' keys present in ImageList2; collapsing a node must leave only its placeholder child.
''' </summary>
Public Class StartTests
    Inherits FormTest

    Public Sub New(ByVal program As ProgramFixture)
        MyBase.New(program)
    End Sub

    <Fact>
    Public Sub StartShowsRevisionAndTreeWithFoldersBeforeFiles()
        IO.File.WriteAllText("a.csv", "")
        Assert.Equal("Revised N17 03-30-2018", Form.txtRev.Text)
        Dim root As TreeNode = Form.TreeView1.Nodes(0)
        Assert.Equal(IO.Directory.GetCurrentDirectory(), root.Text)
        Dim names As String() = Expand(root)
        Assert.True(Array.IndexOf(names, "sub") < Array.IndexOf(names, "a.csv"))
        For Each node As TreeNode In root.Nodes
            ' "C:" is the fixture's link to this folder, so it counts as a folder.
            Dim key As String = If(node.Text = "sub" OrElse node.Text = "C:", "folder", IO.Path.GetExtension(node.Text))
            Assert.Equal(key, node.ImageKey)
        Next
        Dim csv As TreeNode = root.Nodes(Array.IndexOf(names, "a.csv"))
        Assert.True(Form.ImageList2.Images.ContainsKey(csv.ImageKey))
        Assert.True(Form.ImageList2.Images.ContainsKey(csv.SelectedImageKey))
    End Sub

    <Fact>
    Public Sub CollapseLeavesOnlyThePlaceholder()
        Dim root As TreeNode = Form.TreeView1.Nodes(0)
        Expand(root)
        root.Collapse()
        Assert.Equal({"*DUMMY*"}, root.Nodes.Cast(Of TreeNode).Select(Function(child) child.Text))
    End Sub
End Class
