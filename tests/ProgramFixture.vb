''' <summary>
''' One folder for the whole run, as the README's start lays it out: a "C:" link to itself and
''' the device stand-in (a 2399) on the port link COM3.
''' </summary>
Public Class ProgramFixture
    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "M239xTests" & Process.GetCurrentProcess().Id)
    Public ReadOnly Device As Device239x.Device239x

    Public Sub New()
        IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "sub"))
        IO.Directory.SetCurrentDirectory(Folder)
        Process.Start("ln", "-sfn . C:").WaitForExit()
        Device = New Device239x.Device239x("2399", "COM3")
        Dim line As New Threading.Thread(AddressOf Device.Run) With {.IsBackground = True}
        line.Start()
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class

''' <summary>Each test gets frmMain made and shown as the program's start does it.</summary>
<Collection("Program")>
Public MustInherit Class FormTest
    Implements IDisposable
    Protected ReadOnly Program As ProgramFixture
    Friend ReadOnly Form As frmMain

    Protected Sub New(ByVal program As ProgramFixture)
        Me.Program = program
        IO.Directory.SetCurrentDirectory(program.Folder)
        Form = New frmMain
        Form.Show()
    End Sub

    Protected Function Expand(ByVal node As TreeNode) As String()
        node.Expand()
        Return node.Nodes.Cast(Of TreeNode).Select(Function(child) child.Text).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.MSComm1.Close()
        Form.Dispose()
    End Sub
End Class
