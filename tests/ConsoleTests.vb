''' <summary>Set, Send and Read against the device stand-in.</summary>
Public Class ConsoleTests
    Inherits FormTest

    Public Sub New(ByVal program As ProgramFixture)
        MyBase.New(program)
        Form.cmdInitCP.PerformClick()
    End Sub

    <Fact>
    Public Sub SetConnectsAndReadsTheModel()
        Assert.Equal("COM port opened at 9600" & vbCrLf & "Connected to Contoso, 2399, 1002399, 1.0", Form.txtResults.Text)
        Assert.Equal("2399", Form.ThisModel)
    End Sub

    <Fact>
    Public Sub SendShowsTheReplyToAQuery()
        Form.combCmd.Text = "*idn?"
        Form.cmdSend.PerformClick()
        Assert.Equal("Sent *idn?" & vbCrLf & "Contoso, 2399, 1002399, 1.0", Form.txtResults.Text)
    End Sub

    <Fact>
    Public Sub SendOfAnUnknownCommandShowsTheError()
        Form.combCmd.Text = "BOGUS"
        Form.cmdSend.PerformClick()
        Assert.Equal("Prompt returned Error  113", Form.txtError.Text)
        Assert.Equal("Sent BOGUS" & vbCrLf & "ESR Error on Send  113", Form.txtResults.Text)
    End Sub

    <Fact>
    Public Sub DisplayAllCharactersAndByteCount()
        Form.ckDispAll.Checked = True
        Form.ckByteCnt.Checked = True
        Form.combCmd.Text = "*idn?"
        Form.cmdSend.PerformClick()
        ' The count comes from the bytes read: the 27-character identity, then CR and LF, then the
        ' ">" prompt, which makes 30.
        Assert.Equal("Sent *idn?<lf>" & vbCrLf & "Contoso, 2399, 1002399, 1.0<cr><lf>>" & vbCrLf & "Count =  30", Form.txtResults.Text)
    End Sub

    <Fact>
    Public Sub ReadWithNothingPendingReportsIt()
        Form.cmdRead.PerformClick()
        Assert.Equal("Read error, response =", Form.txtResults.Text)
    End Sub
End Class
