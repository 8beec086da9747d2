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

    ''' <summary>Expands the node afresh, so its children are read from disk, and returns their names.</summary>
    Protected Function Expand(ByVal node As TreeNode) As String()
        node.Collapse()
        node.Expand()
        Return node.Nodes.Cast(Of TreeNode).Select(Function(child) child.Text).ToArray()
    End Function

    ''' <summary>
    ''' Runs the step while answering the message boxes it shows, in order, with the given buttons
    ''' (Cancel once they run out); returns the boxes' titles.
    ''' </summary>
    Protected Function Answering(ByVal stepTaken As Action, ByVal ParamArray answers As DialogResult()) As List(Of String)
        Dim titles As New List(Of String)
        Using ticker As New Timer With {.Interval = 50}
            AddHandler ticker.Tick, Sub()
                                        For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(open) open IsNot Form AndAlso open.Visible AndAlso open.DialogResult = DialogResult.None).ToArray()
                                            box.DialogResult = If(titles.Count < answers.Length, answers(titles.Count), DialogResult.Cancel)
                                            titles.Add(box.Text)
                                        Next
                                    End Sub
            ticker.Start()
            stepTaken()
        End Using
        Return titles
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.MSComm1.Close()
        Form.Dispose()
    End Sub
End Class
