' A serial-port terminal that sends typed commands to a connected unit, shows its replies, and
' loads a command table from a CSV file picked in a folder tree. cmdInitCP_Click must run first:
' it opens MSComm1, sets the terminator and reads the *IDN? reply into Company, ThisModel and
' SerNum. Send, Read and Load stay disabled until it does. Sout is the shared send-and-wait
' routine. It writes one command, waits for the reply line and the '>' prompt, and leaves the
' trimmed reply in Rdg and exceptions in ErrFlag. cmdLoadTable_Click sends each CSV command line
' through Sout and checks *ESR? after each, then enables Save, which stores the result with *SAV
' 0; the tree view lists folder contents only when a node is expanded.
Imports System.IO

Friend Class frmMain
    Inherits System.Windows.Forms.Form
    Dim defrm As Long, vi As Long
    Dim strRes As String
    Dim strVisaErr As New System.Text.StringBuilder
    Dim strMatch As New System.Text.StringBuilder

    ''' <summary>
    ''' Shared by Sout, cmdSend_Click and cmdRead_Click; cmdInitCP_Click configures and opens it,
    ''' and every write to it appends term.
    ''' </summary>
    Public MSComm1 As New System.IO.Ports.SerialPort
    Dim SPACE80S As String
    Public udlink As Long
    ''' <summary>
    ''' Line break placed between entries appended to txtResults.
    ''' </summary>
    Dim NL As String = vbCrLf
    Public Sendlock As Integer
    Public MsgSentFlg As Integer
    Public Device As Object
    Public IDNTestFlg As Integer   'Flag created for IDN test, do not want to use trash in Device string
    Public CMDloopFlg As Integer   'When checked, send button will use text in text box to send
    Public LpCount As Integer
    Public ResType As String
    Public HSType As String
    Public status As Long, Flags As Long
    Dim LANFlag As Boolean
    Dim AddrFlag As Boolean
    Dim PackFlag As Boolean
    Public AddrSetFlg As Boolean
    Dim addr As String
    Dim rxbufsize As Long
    Dim txbufsize As Long
    Dim LastOutStr As String
    ''' <summary>
    ''' Cleared at the start of each Sout call and set when its write or read throws; the table
    ''' loader stops as soon as it is set.
    ''' </summary>
    Public ErrFlag As Boolean
    Public QueryFlg As Boolean
    Dim OutStr As String
    Public RstTime As Short
    '-----------------------------------------------------------------------------
    Public DevSet As Short
    Public Dev As Short
    ''' <summary>
    ''' Reply from the last Sout call, cut at its first carriage return or line feed when longer
    ''' than three characters, and left empty when the query read timed out.
    ''' </summary>
    Public Rdg As String
    Public Cmdstr As String
    Public CmdLPFlg As Short
    Public ErrFlg As Short
    Dim Revdate As String = "03-30-2018"
    Dim HFileCtr As Short
    Public LoadSize As Integer   'size of downloading buffer
    Public FileSize As Integer   'size of Task600 file to be flashed
    Public Flash9kFlg As Boolean
    Public Flash8kFlg As Boolean
    Public Errstr As String
    Public path As String = "C:"
    ''' <summary>
    ''' Model field of the *IDN? reply, set in cmdInitCP_Click; the table loader compares it with
    ''' the file's model and uses it to pick the command prefix and the field limit.
    ''' </summary>
    Public ThisModel As String = ""
    Public Company As String = ""
    Public SerNum As String = ""
    Public OrigPath As String
    ''' <summary>
    ''' Text shown in place of the terminator when the display-all box is checked.
    ''' </summary>
    Public termsymbol As String = "<lf>"
    ''' <summary>
    ''' Appended to every command written to the port; it stays empty until cmdInitCP_Click sets it
    ''' to a line feed.
    ''' </summary>
    Public term As String

    'For treeview
    Private _uriFormat As String
    ''' <summary>
    ''' Root folder for the tree view, exposed through RootPath.
    ''' </summary>
    Private mRootPath As String = "C:\"

    ''' <summary>
    ''' Wraps mRootPath; UserControl1_Load sets it from the working directory and uses it as the
    ''' tree's root node.
    ''' </summary>
    Public Property RootPath() As String
        Get
            RootPath = mRootPath
        End Get
        Set(ByVal EnteredValue As String)
            mRootPath = EnteredValue
        End Set
    End Property

    ''' <summary>
    ''' Sets the initial button and display state, then moves the working directory to the folder
    ''' that contains bin.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtRev.Text = "Revised " + "N17 " + Revdate
        cmdInitCP.Enabled = True          'initcp button enabled to reset comport if needed
        cmdSend.Enabled = False
        cmdRead.Enabled = False
        cmdLoadTable.Enabled = False
        cmdSave.Enabled = False
        ckAutoQuery.Checked = True
        ckByteCnt.Checked = False
        ckDispAll.Checked = False
        SPACE80S = Space(100)
        NL = vbCrLf
        txtError.Text = ""
        txtResults.Text = ""
        combCmd.Text = ""
        Device = ""
        IDNTestFlg = 0
        CMDloopFlg = 0
        LANFlag = False
        LpCount = 0
        Timer1.Interval = 200     'Timer1 interval (msec) for reading input buffer
        txtResults.Enabled = True
        txtError.Enabled = False
        IDNTestFlg = 0
        ' Seeds the command box with three common IEEE 488.2 queries.
        combCmd.Items.Insert(0, "*esr?")
        combCmd.Items.Insert(1, "*idn?")
        combCmd.Items.Insert(2, "*stb?")
        strVisaErr.Capacity = 100
        path = "C:"
        'this code sets up the directory for the help file, note that the help file is assumed to be in the ...\Bin directory
        Dim CurrentPath As String
        Dim ln As Integer
        Dim pos As Integer
        CurrentPath = Directory.GetCurrentDirectory()
        If InStr(CurrentPath, "\bin") <> 0 Then
            ln = Len(CurrentPath)
            pos = InStr(CurrentPath, "\bin")
            ' Since ln - (ln - pos) is just pos, Left keeps everything up to and including the
            ' backslash before bin. Example: D:\App\bin\Debug finds \bin at 7 and gives D:\App\.
            ' Without \bin in the path, path stays C: and the working directory moves there.
            path = Microsoft.VisualBasic.Left(CurrentPath, ln - (ln - pos))
        End If
        Directory.SetCurrentDirectory(path)  'sets directory
        ' Kept so cmdExit_Click can put the working directory back to this folder.
        OrigPath = path
        'the code below is added in order to allow the calling program to find the bin directory to save csv files
        mRootPath = CurrentPath
        HelpButton = True
    End Sub

    ''' <summary>
    ''' Busy-waits on the Stopwatch's timestamp in seconds, which does not wrap at midnight, so the
    ''' form does not repaint or respond until it returns. Example: 0.2 spins for about 200 ms, 6.0
    ''' for six seconds.
    ''' </summary>
    Public Sub Tdelay(ByRef delaytime As Double)
        'delay function
        Try
            Dim begintime, Tyme As Double
            begintime = Stopwatch.GetTimestamp / Stopwatch.Frequency
            Do
                Tyme = Stopwatch.GetTimestamp / Stopwatch.Frequency
            Loop Until Tyme >= begintime + delaytime

        Catch tdelayerror As Exception
            MsgBox("Tdelay Error =" & tdelayerror.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the working directory chosen at load, then End stops the program at once without
    ''' raising the form's closing events.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click

        Directory.SetCurrentDirectory(OrigPath)
        End

    End Sub

    ''' <summary>
    ''' Writes the command box text plus term to the port and echoes it in txtResults. Any text
    ''' containing ? is a query and is handed to cmdRead_Click for the reply. Other commands only
    ''' wait for the '&gt;' prompt and show whatever text came before it.
    ''' </summary>
    Private Sub cmdSend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSend.Click
        Dim ichar As Integer
        Dim temp As String
        Dim i As Integer
        Dim errpos As Integer
        Dim errnum As Integer
        temp = ""
        txtError.Visible = False
        Try
            ' Drops stale bytes so the text read below belongs to this command.
            If MSComm1.BytesToRead <> 0 Then MSComm1.DiscardInBuffer()
            RstTime = 0
            MSComm1.Write(combCmd.Text & term)         'Pass control to COM port to send Text in cbx
            If ckDispAll.Checked = True Then
                txtResults.Text = "Sent " & combCmd.Text & termsymbol
            Else
                txtResults.Text = "Sent " & combCmd.Text
            End If
            If InStr(combCmd.Text, "?") <> 0 Then
                Call cmdRead_Click(cmdRead, New System.EventArgs())     'calls RD_RSP subroutine
                Exit Sub
            End If
            i = 0
            ' ReadExisting returns at once with whatever is buffered, so the limit counts polls
            ' rather than time; the loop ends on a '>' or after 20001 polls.
            Do
                temp = temp & MSComm1.ReadExisting
                i = i + 1
            Loop Until (InStr(temp, ">") Or (i > 20000))
            If i > 20000 Then
                txtError.Text = "Prompt not found. Uncheck Next Msg Prompt box if communicating with a non-Contoso device"
                txtError.Visible = True
                Console.Beep()
            End If

            'NOTE===================================
            'This stucture examines the response batch to get rid of the ESR Error from the last command string.
            'This enables the ESR error value to show up in the TXTResults box, identifying which individual command
            'string causes an error
            errpos = InStr(temp, "ERR")
            ' Example: temp = "OK ERR 5" plus CR LF and prompt puts ERR at 4, and Mid from 8
            ' starts at "5", so Val reads 5. temp is then cut to "OK " and given a fresh CR LF and
            ' prompt. Val stops at the first non-numeric character, and a zero code leaves temp
            ' unchanged.
            If errpos <> 0 Then
                errnum = Val(Mid$(temp, errpos + 4, errpos + 7))
                If errnum <> 0 Then
                    txtError.Text = "Prompt returned Error " & Str(errnum)
                    txtError.Visible = True
                    Console.Beep()
                    txtResults.Text = txtResults.Text & NL & "ESR Error on Send " & Str(errnum)
                    txtResults.Refresh()
                    temp = Microsoft.VisualBasic.Left(temp, errpos - 1) & vbCr & vbLf & ">"
                End If
            End If
            '=========================================================
            ichar = Len(temp)
            ' Replies of three characters or fewer, such as a bare CR LF and prompt, are not
            ' shown.
            If ichar > 3 Then
                ' The normal view keeps only the text before the first CR, then before the first
                ' LF; for example "+0" followed by CR LF and the prompt becomes "+0".
                If ckDispAll.Checked = False Then
                    If (InStr(temp, vbCr) <> 0) Then temp = Microsoft.VisualBasic.Left(temp, InStr(temp, vbCr) - 1)
                    If (InStr(temp, vbLf) <> 0) Then temp = Microsoft.VisualBasic.Left(temp, InStr(temp, vbLf) - 1)
                    If txtResults.Text = "" Then
                        txtResults.Text = temp
                    Else
                        txtResults.Text = txtResults.Text & NL & temp
                    End If
                Else
                    ' The display-all view spells out every CR and LF, so "+0" followed by CR LF
                    ' and '>' becomes "+0<cr><lf>>", showing the terminators and the prompt.
                    If ckDispAll.Checked = True Then
                        Do While (InStr(temp, vbCr) <> 0)
                            Dim len1 As Short
                            Dim crpos As Short
                            len1 = Len(temp)
                            crpos = InStr(temp, vbCr)
                            If crpos = 1 Then
                                temp = "<cr>" & Microsoft.VisualBasic.Right(temp, len1 - crpos)
                            Else
                                temp = Microsoft.VisualBasic.Left(temp, crpos - 1) & "<cr>" & Microsoft.VisualBasic.Right(temp, len1 - crpos)
                            End If
                        Loop
                        Do While (InStr(temp, vbLf) <> 0)
                            Dim len1 As Short
                            Dim crpos As Short
                            len1 = Len(temp)
                            crpos = InStr(temp, vbLf)
                            If crpos = 1 Then
                                temp = "<lf>" & Microsoft.VisualBasic.Right(temp, len1 - crpos)
                            Else
                                temp = Microsoft.VisualBasic.Left(temp, crpos - 1) & "<lf>" & Microsoft.VisualBasic.Right(temp, len1 - crpos)
                            End If
                        Loop

                        If txtResults.Text = "" Then
                            txtResults.Text = temp
                        Else
                            txtResults.Text = txtResults.Text & NL & temp      'send from totalized results to Results text box
                        End If
                    End If
                End If
                ' The count is the length taken before trimming or spelling out, so it includes
                ' the terminators and the prompt.
                If ckByteCnt.Checked = True Then
                    txtResults.Text = txtResults.Text & NL & "Count = " & Str(ichar)
                End If
            End If
        Catch cmdsenderror As Exception
            MsgBox("Send Clear Buffer-bytes to read error =" & cmdsenderror.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads a reply in two stages. It first polls until a line feed arrives and gives up with a
    ''' timeout message after 40001 polls. It then polls until the '&gt;' prompt. It checks for an
    ''' ERR code and shows the reply the same way cmdSend_Click does, and it clears CmdLPFlg on
    ''' timeout or read failure.
    ''' </summary>
    Private Sub cmdRead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRead.Click
        Dim errnum As Integer
        Dim errpos As Short
        Dim i As Integer
        Dim ichar As Short
        Dim tempresults As String
        Dim len1 As Short
        Dim crpos As Short
        tempresults = ""
        txtError.Visible = False
        RstTime = 0
        Try
            Call Tdelay(0.2)                           'at least 140 msec between command and response for LAN
            tempresults = ""
            i = 0
            Do
                tempresults = tempresults & MSComm1.ReadExisting()
                ' On timeout the partial text, if any, is shown so the operator sees what did
                ' arrive.
                If i > 40000 Then
                    txtError.Text = "Program Timeout - Controller not replying"
                    txtError.Visible = True
                    Console.Beep()
                    If tempresults = "" Then
                        txtResults.Text = "Nothing in the Buffer"
                    Else
                        txtResults.Text = "Bad response =" & tempresults
                    End If
                    CmdLPFlg = 0
                    Exit Sub
                End If
                i = i + 1
            Loop Until InStr(tempresults, vbLf)
            i = 0
            Do
                tempresults = tempresults & MSComm1.ReadExisting()
                i = i + 1
            Loop Until (InStr(tempresults, ">") Or (i > 20000))
            If i > 20000 Then
                txtError.Text = "Prompt not found."
                txtError.Visible = True
                Console.Beep()
            End If

            'NOTE===================================
            'This stucture examines the response batch to get rid of the ESR Error from the last command string.
            'This enables the ESR error value to show up in the TXTResults box, identifying which individual command
            'string causes an error
            errpos = InStr(tempresults, "ERR")
            ' Unlike cmdSend_Click, the text is cut just before ERR with no prompt added. Example:
            ' "5" CR LF "ERR 3" puts ERR at 4, Val reads 3 from position 8, and "5" CR LF is kept.
            If errpos <> 0 Then
                errnum = Val(Mid$(tempresults, errpos + 4, errpos + 7))
                If errnum <> 0 Then
                    txtError.Text = "Prompt returned Error " & Str(errnum)
                    txtError.Visible = True
                    Console.Beep()
                    txtResults.Text = txtResults.Text & NL & "ESR Error on Read " & Str(errnum)
                    txtResults.Refresh()
                    tempresults = Microsoft.VisualBasic.Left(tempresults, errpos - 1)
                End If
            End If
            '=========================================================

        Catch err1 As Exception
            txtResults.Text = "Read error, response =" & tempresults
            CmdLPFlg = 0
            Exit Sub
        End Try
        ichar = Len(tempresults)
        ' The first loop only ends once a line feed is present, so this is empty only when ERR sat
        ' at the very start and the trim removed everything.
        If ichar = 0 Then
            txtResults.Text = "Nothing in buffer"
            Exit Sub
        Else
            If ckDispAll.Checked = False Then
                If (InStr(tempresults, vbCr) <> 0) Then tempresults = Microsoft.VisualBasic.Left(tempresults, InStr(tempresults, vbCr) - 1)
                If (InStr(tempresults, vbLf) <> 0) Then tempresults = Microsoft.VisualBasic.Left(tempresults, InStr(tempresults, vbLf) - 1)
                If txtResults.Text = "" Then
                    txtResults.Text = tempresults
                Else
                    txtResults.Text = txtResults.Text & NL & tempresults
                End If
            Else
                If ckDispAll.Checked = True Then
                    Do While (InStr(tempresults, vbCr) <> 0)
                        len1 = Len(tempresults)
                        crpos = InStr(tempresults, vbCr)
                        If crpos = 1 Then
                            tempresults = "<cr>" & Microsoft.VisualBasic.Right(tempresults, len1 - crpos)
                        Else
                            tempresults = Microsoft.VisualBasic.Left(tempresults, crpos - 1) & "<cr>" & Microsoft.VisualBasic.Right(tempresults, len1 - crpos)
                        End If
                    Loop
                    Do While (InStr(tempresults, vbLf) <> 0)
                        len1 = Len(tempresults)
                        crpos = InStr(tempresults, vbLf)
                        If crpos = 1 Then
                            tempresults = "<lf>" & Microsoft.VisualBasic.Right(tempresults, len1 - crpos)
                        Else
                            tempresults = Microsoft.VisualBasic.Left(tempresults, crpos - 1) & "<lf>" & Microsoft.VisualBasic.Right(tempresults, len1 - crpos)
                        End If
                    Loop
                    If txtResults.Text = "" Then
                        txtResults.Text = tempresults
                    Else
                        txtResults.Text = txtResults.Text & NL & tempresults      'send from totalized results to Results text box
                    End If
                End If
            End If
            If ckByteCnt.Checked = True Then
                txtResults.Text = txtResults.Text & NL & "Count = " & Str(ichar)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each tick repeats a send: *IDN? when IDNTestFlg is 1, otherwise the command box text when
    ''' CMDloopFlg is 1, and nothing when both are 0. IDNTestFlg wins when both are set. A Windows
    ''' Forms timer ticks on the UI thread, so a new tick waits until the previous send returns.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        Try
            If CMDloopFlg = 0 And IDNTestFlg = 0 Then
            ElseIf IDNTestFlg = 1 Then
                combCmd.Text = "*IDN?"
                Call cmdSend_Click(cmdSend, New System.EventArgs())      'calls IDN test procedure if flag set
            ElseIf CMDloopFlg = 1 Then
                If combCmd.Text = "" Then
                    Console.Beep()
                    txtError.Text = "Command box empty"
                    txtError.Visible = True   'puts word into box so it is not empty
                Else
                    Call cmdSend_Click(cmdSend, New System.EventArgs())    'reads VISA input and edits if flag set
                End If
            End If
        Catch Timererr As Exception
            MsgBox("Timer1 Error =" & Timererr.Message)
        End Try
    End Sub

    Private Sub combCmd_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Try
            If e.KeyChar = vbCr Then
                Call cmdSend_Click(cmdSend, New System.EventArgs())     'send_click called with enter key (13) equivalent to mouse cmdSend.Click
            End If
        Catch ComboCMDKeyerror As Exception
            MsgBox("Device Command Window keypress Error =" & ComboCMDKeyerror.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Recursively adds a node for every subfolder under dir, depth first, with each node's text
    ''' holding the full folder path. A folder that cannot be listed gets an Access Denied child.
    ''' Each recursive call catches its own exception, so that note lands under the folder whose
    ''' listing failed.
    ''' </summary>
    Private Sub PopulateTreeView(ByVal dir As String, ByVal parentNode As TreeNode)
        Dim folder As String = String.Empty
        Try
            'Get a list of directories
            Dim folders As String() = Directory.GetDirectories(dir)
            If folders.Length <> 0 Then

                Dim childNode As TreeNode = Nothing
                For Each folder In folders
                    'Create a new node.
                    childNode = New TreeNode(folder)
                    'Add the node to the parent node.
                    parentNode.Nodes.Add(childNode)
                    'Recurse
                    PopulateTreeView(folder, childNode)
                Next

            End If

        Catch ex As UnauthorizedAccessException
            ' Display the node in red, because it is inaccessible.
            parentNode.Nodes.Add(folder & ": Access Denied")

        End Try
    End Sub

    Public Sub ProcessTree(ByVal Dir As String)

    End Sub

    ''' <summary>
    ''' Opens the compiled help file from the folder that contains bin, found from the startup path,
    ''' and Process.Start hands it to the program registered for .chm files. Without \bin in the
    ''' path it looks in the startup folder itself.
    ''' </summary>
    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        Dim thisApp As String
        Dim slen As Integer
        thisApp = Application.StartupPath
        slen = InStr(thisApp, "\bin")
        If slen <> 0 Then thisApp = Microsoft.VisualBasic.Left(thisApp, slen)
        Process.Start(thisApp & "\2399TableLoaderHelp.chm")    'calls help function, file located in code root directory
    End Sub

    ''' <summary>
    ''' Adds one root node for the current working directory, which frmMain_Load may have moved. A
    ''' *DUMMY* child is added so the node shows an expand arrow before its contents are read.
    ''' </summary>
    Private Sub UserControl1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim trNode As New TreeNode
        RootPath = Directory.GetCurrentDirectory       'used to be mRootPath
        'Sets root to directory where program was launched
        trNode.Text = RootPath
        ' Tag holds the full path that BeforeExpand lists and that the loader and the double-click
        ' handler open; Text is what the user sees.
        trNode.Tag = RootPath
        trNode.Nodes.Add("*DUMMY*")

        TreeView1.Nodes.Add(trNode)
        trNode.ImageKey = CacheShellIcon(RootPath)
        trNode.SelectedImageKey = trNode.ImageKey
    End Sub

    ''' <summary>
    ''' Putting the placeholder back makes the next expand read the disk again, so new files appear.
    ''' </summary>
    Private Sub TreeView1_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeCollapse
        e.Node.Nodes.Clear()
        e.Node.Nodes.Add("*DUMMY*")
    End Sub

    ''' <summary>
    ''' Lists the folder in the node's Tag when the node is expanded. Subfolders come first, each
    ''' with its own *DUMMY* child so it can expand later, then files. The placeholder is cleared
    ''' first so it never shows up as an entry.
    ''' </summary>
    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        path = "C:"
        txtResults.Text = path
        e.Node.Nodes.Clear()

        ' Only folder nodes get a placeholder child, and a node without children never expands, so
        ' Tag here always holds a folder path.
        Dim myDir As New DirectoryInfo(e.Node.Tag.ToString)
        Dim dInfo As DirectoryInfo
        For Each dInfo In myDir.GetDirectories
            Dim myNode As New TreeNode
            myNode.Tag = dInfo.FullName
            myNode.Text = dInfo.Name
            myNode.Nodes.Add("*DUMMY*")

            e.Node.Nodes.Add(myNode)
            myNode.ImageKey = CacheShellIcon(dInfo.FullName)
            myNode.SelectedImageKey = myNode.ImageKey
        Next

        Dim fInfo As FileInfo
        For Each fInfo In myDir.GetFiles
            Dim myNode As New TreeNode
            myNode.Tag = fInfo.FullName
            myNode.Text = fInfo.Name
            myNode.ImageKey = CacheShellIcon(fInfo.FullName)
            ' Files show the "-open" key when selected; CacheShellIcon stores the same image under
            ' both keys.
            myNode.SelectedImageKey = myNode.ImageKey & "-open"
            e.Node.Nodes.Add(myNode)
        Next
    End Sub

    ''' <summary>
    ''' Returns the ImageList2 key for a path: "folder" for any directory, or the file's extension,
    ''' so table.csv gives ".csv" and all files of one type share an icon. The first time a key is
    ''' seen, the image from GetShellopenIconAsImage is stored under key &amp; "-open" and again
    ''' under the key itself.
    ''' </summary>
    Public Function CacheShellIcon(ByVal argPath As String) As String
        Dim argPathKey As String = Nothing
        If Directory.Exists(argPath) Then
            argPathKey = "folder"
        ElseIf File.Exists(argPath) Then
            argPathKey = System.IO.Path.GetExtension(argPath)
        End If
        If Not ImageList2.Images.ContainsKey(argPathKey) Then
            ImageList2.Images.Add(argPathKey & "-open", GetShellopenIconAsImage(argPath))
            ImageList2.Images.Add(argPathKey, ImageList2.Images(argPathKey & "-open"))
        End If

        Return argPathKey
    End Function

    ''' <summary>
    ''' Folder nodes are ignored. For a file, the full path in Tag goes to Process.Start, which
    ''' opens it in the program associated with its type, and a failure is shown in a message box.
    ''' </summary>
    Private Sub TreeView1_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick
        If e.Node.ImageKey = "folder" Then Exit Sub
        If e.Node.Tag = "" Then Exit Sub
        Try
            System.Diagnostics.Process.Start(e.Node.Tag)
        Catch ex As Exception
            MessageBox.Show("Error opening file: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only a file node enables Load; the loader then checks the name for csv.
    ''' </summary>
    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        If e.Node.ImageKey = "folder" Then Exit Sub
        If e.Node.Tag = "" Then Exit Sub
        cmdLoadTable.Enabled = True

    End Sub

    Private Sub cmdLoadTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadTable.Click
        Dim Entry As String = ""
        Dim pos As Integer
        Dim Numcmds As Integer = 4096
        Dim a As Integer
        Dim b As Integer
        Dim ans As Integer
        Dim commaf As Integer
        Dim vfield As String
        Dim VFlag As Boolean
        Dim VPos As Integer
        Dim AssignString As String = ""
        Dim DelayTmp As Double
        Dim ESRstr As String = ""
        Dim ESRErr As Integer
        Dim nstr As String = ""         'nstr = numrecords
        Dim title As String = ""
        Dim model As String = ""        'model from table read

        'Initialize command table
        Cmdstr = "*ESR?"
        ' Under IEEE 488.2, *ESR? reads and clears the standard event status register, so later
        ' readings reflect only the commands this load sends.
        Call Sout(Cmdstr)                   'empty input buffer before reading load file
        ESRErr = 0
        cmdSave.Enabled = False
        ' TreeNode.ToString returns "TreeNode: " followed by the node text, so the file name
        ' starts two characters after the first colon. Example: "TreeNode: table.csv" gives pos 9
        ' and Entry "table.csv". With no node selected Entry stays empty and fails the csv check.
        ' The parser opens the full path that the node's Tag holds.
        If TreeView1.SelectedNode IsNot Nothing Then Entry = TreeView1.SelectedNode.ToString
        pos = InStr(Entry, ":")                     'this pulls the file name out of the treeview node
        Entry = Mid$(Entry, pos + 2, Len(Entry) - pos)
        ' The test matches csv anywhere in the name, not only as the extension.
        If InStr(Entry, "csv") = 0 Then          'forces load csv tables only
            MsgBox("File must be a .csv file.  Correct file type and retry", MsgBoxStyle.OkOnly, "Invalid file type")
            cmdLoadTable.Enabled = False
            Exit Sub
        End If
        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(TreeView1.SelectedNode.Tag.ToString)
            With MyReader
                .TextFieldType = FileIO.FieldType.Delimited
                .SetDelimiters(",")
                ' This While reads at most one record, since Exit While leaves after the first
                ' line whether or not it parsed.
                While (.EndOfData <> True)                 'while not at last record read field for count
                    Cmdstr = ""
                    commaf = 0
                    Try
                        Dim fields() As String = .ReadFields
                        For Each vfield In fields
                            If commaf = 0 Then model = vfield            'field indicator from comma delimited table
                            If commaf = 1 Then title = vfield
                            commaf = commaf + 1
                        Next
                        ' ThisModel stays empty until an *IDN? reply has been parsed, so before
                        ' that any file that names a model asks this question.
                        If model <> ThisModel Then
                            ans = MsgBox("Model number in file " & model & " does not match Model " & ThisModel & " in IDN message.  Continue(Y) or quit(N).", MsgBoxStyle.YesNo, "Model number not exact match")
                            If ans <> MsgBoxResult.Yes Then
                                cmdLoadTable.Enabled = False
                                Exit Sub
                            End If
                        End If
                        If title <> "" Then
                            ans = MsgBox("File Title is " & title & ".  Press OK to load file", MsgBoxStyle.OkCancel, "File Title")
                            VFlag = 0
                            If ans <> MsgBoxResult.Ok Then
                                cmdLoadTable.Enabled = False
                                Exit Sub
                            End If
                        End If
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        Exit While
                    End Try
                    Exit While
                End While
                ' A file with only this line has nothing left to load, so the load stops here.
                If .EndOfData Then
                    MsgBox("Unable to locate first line in selected file. Check file contents and retry.", MsgBoxStyle.OkOnly, "File read error")
                    cmdLoadTable.Enabled = False
                    Exit Sub
                End If

                While (.EndOfData <> True)                 'read numcmds(number of command lines to load) and delay time in sec
                    Cmdstr = ""
                    commaf = 0
                    Try
                        Dim fields() As String = .ReadFields
                        For Each vfield In fields
                            ' Field 1 is the command count and field 3 the delay in seconds, and
                            ' Val turns non-numeric text into 0. Example: 12,x,0.5 gives 12
                            ' commands with half a second between them.
                            If commaf = 0 Then Numcmds = Val(vfield)              'field indicator from comma delimited table
                            If commaf = 1 Then nstr = vfield                       'number of total commands in list
                            If commaf = 2 Then DelayTmp = Val(vfield)             'delay in sec between commands, entered as 1.5 for 1.5 sec
                            If commaf = 3 Then nstr = vfield
                            commaf = commaf + 1
                        Next
                        ' More than 100 commands or more than 4 seconds of delay are accepted, but
                        ' only after the operator confirms.
                        If Numcmds > 100 Then
                            ans = MsgBox("Number of commands " & Str(Numcmds) & " seems high.  Load File?", MsgBoxStyle.YesNo, "Possible command count error")
                            VFlag = False
                            If ans <> MsgBoxResult.Yes Then
                                cmdLoadTable.Enabled = False
                                Exit Sub
                            End If
                        End If
                        If DelayTmp > 4 Then
                            ans = MsgBox("Delay time " & Str(DelayTmp) & " seems high.  Load File?", MsgBoxStyle.YesNo, "Possible delaytime error")
                            VFlag = False
                            If ans <> MsgBoxResult.Yes Then
                                cmdLoadTable.Enabled = False
                                Exit Sub
                            End If
                        End If
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        Exit While
                    End Try
                    Exit While
                End While
                If .EndOfData Then
                    MsgBox("Unable to locate second line in selected file. Check file contents and retry.", MsgBoxStyle.OkOnly, "File read error")
                    cmdLoadTable.Enabled = False
                    Exit Sub
                End If

                txtResults.Text = "Loading commands into the device"
                txtResults.Refresh()                             'displays command list during loading
                ' VPos caps how many fields of each command line are joined: 10 for the first
                ' model string and 6 for the second. For any other model VPos stays 0, which
                ' commaf never equals after its first increment. Every field up to the first empty
                ' one is then kept, and no prefix is added.
                If ThisModel = "2390" Then
                    VPos = 10                                   'VPos variable used to set max field width to 6 for 2399, 10 for 2390
                    AssignString = "ASSIGN:TRANS "
                End If
                If ThisModel = "2399" Then
                    VPos = 6
                    AssignString = "ASSIGN:ANSI "
                End If

                For a = 1 To Numcmds                               'loads and verifies command strings
                    While (.EndOfData <> True)
                        Try                                     'MSG checks for format errors in test table, reads entries by comma delimiters
                            Cmdstr = ""
                            commaf = 0
                            b = 0
                            ' Fields are joined until the first empty field or the VPos limit. A
                            ' first field whose Val is 0, such as heading text or a 0, marks the
                            ' line to be skipped without sending. Example with VPos 6: 3,A,B,,C
                            ' becomes "3, A, B" and is sent as "ASSIGN:ANSI 3, A, B".
                            Dim fields() As String = .ReadFields
                            For Each vfield In fields
                                If vfield = "" Then Exit For
                                If commaf = 0 Then
                                    If Val(vfield) = 0 Then b = 1
                                    Cmdstr = vfield
                                Else
                                    Cmdstr = Cmdstr + ", " + vfield
                                End If
                                commaf = commaf + 1
                                If commaf = VPos Then Exit For       'limits command entries to number of entries possible for specific model
                            Next
                            ' A line whose first field is empty ends the load at once.
                            If Cmdstr = "" Then
                                MsgBox("Command string empty, load terminated")
                                cmdLoadTable.Enabled = False
                                Exit Sub
                            End If
                            If b = 0 Then
                                Cmdstr = AssignString & Cmdstr            'load command to ASSIGN table
                                Call Sout(Cmdstr)                         'send string to command table using Assign
                                ' Sout sets ErrFlag only when the port write or read throws, not
                                ' for a nonzero ESR.
                                If ErrFlag Then
                                    Console.Beep()
                                    MsgBox("Sout error.  Check Command Table for errors.", MsgBoxStyle.OkCancel, "Sout Error")
                                    VFlag = 1
                                    cmdLoadTable.Enabled = False
                                    Exit Sub
                                End If
                                If DelayTmp <> 0 Then Call Tdelay(DelayTmp)
                                ESRstr = "*ESR?"                          'check ESR value from last command and abort if > 0
                                Call Sout(ESRstr)                         'set up for reading future commands(EnterModels)
                                ' Rdg holds the trimmed *ESR? reply, and each read clears the
                                ' register, so a nonzero value belongs to the command just sent.
                                ' Each one adds to ESRErr and makes the final check fail.
                                If Val(Rdg) <> 0 Then
                                    txtResults.Text = txtResults.Text & NL & Cmdstr & " Command has ESR error of " & Rdg
                                    ESRErr = ESRErr + 1
                                Else
                                    txtResults.Text = txtResults.Text & NL & Cmdstr               'display current command loaded
                                End If
                                txtResults.Refresh()
                            End If
                            a = a + 1

                        Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                            ' A malformed line is reported and counted as an error, and the load
                            ' goes on with the next line.
                            txtResults.Text = txtResults.Text & NL & ex.Message
                            ESRErr = ESRErr + 1
                        End Try
                    End While
                Next
                ' Save is offered only when every command line could be read and read back an ESR of 0.
                If ErrFlag = 0 And ESRErr = 0 Then
                    txtResults.Text = "File successfully loaded, press the Save Configuration button now to save the new configuration" & NL & txtResults.Text
                    cmdSave.Enabled = True
                    cmdLoadTable.Enabled = False
                Else
                    txtResults.Text = "Load failed.  Check list for loading errors" & NL & txtResults.Text
                    cmdLoadTable.Enabled = False
                    Console.Beep()
                End If
            End With
        End Using

    End Sub

    'SUBROUTINE SOUT (send output string to UUTname)------------------------------------------
    Sub Sout(ByRef Soutstring As String)
        ' Sends one command with term and waits for the unit, leaving the reply in Rdg. A query
        ' first gets a 0.2 s wait and polling until a line feed arrives. After 40001 polls it
        ' gives up with a timeout message and leaves Rdg empty. Then, for every command, it polls
        ' until the '>' prompt or 20001 polls.
        Dim headr As String
        Dim tmpstr As String
        Dim ii As Integer

        Try                          'This is only for serial I/O devices
            ErrFlag = 0
            Rdg = ""
            ' Drops unread bytes so Rdg reflects only this command's reply.
            If MSComm1.BytesToRead <> 0 Then MSComm1.DiscardInBuffer()
            RstTime = 0
            headr = ""
            MSComm1.Write(Soutstring & term)
            If InStr(Soutstring, "?") <> 0 Then    'query command to COM port
                Try
                    Call Tdelay(0.2)
                    ii = 0
                    Do
                        tmpstr = MSComm1.ReadExisting()
                        headr = headr & tmpstr
                        If ii > 40000 Then
                            txtError.Text = "Read Timeout - UUT not replying"
                            txtError.Visible = True
                            Console.Beep()
                            If headr = "" Then
                                txtResults.Text = "Nothing in the Buffer"
                            Else
                                txtResults.Text = "Bad response =" & headr
                            End If
                            CmdLPFlg = 0
                            Exit Sub
                        End If
                        ii = ii + 1
                    Loop Until InStr(headr, vbLf)
                Catch ex As System.Exception
                    txtResults.Text = "Read error, response =" & headr
                    CmdLPFlg = 0
                    ErrFlag = 1
                    Exit Sub
                End Try
            End If
            ii = 0
            Do                                        'This waits for a ">" response from the UUT controller
                tmpstr = MSComm1.ReadExisting()
                headr = headr & tmpstr
                ii = ii + 1
            Loop Until (InStr(headr, ">") Or (ii > 20000))
            If ii > 20000 Then
                txtError.Text = "Prompt not found. Uncheck Next Msg Prompt box if communicating with a non-Contoso device"
                txtError.Visible = True
                Console.Beep()
            End If

            ' Example: "+0" followed by CR LF and '>' is five characters, so it is cut to "+0". A
            ' reply of three characters or fewer, such as a bare CR LF and prompt, is stored
            ' untrimmed.
            If Len(headr) > 3 Then      'READ UNITS LINE
                If (InStr(headr, vbCr) <> 0) Then headr = Microsoft.VisualBasic.Left(headr, InStr(headr, vbCr) - 1)
                If (InStr(headr, vbLf) <> 0) Then headr = Microsoft.VisualBasic.Left(headr, InStr(headr, vbLf) - 1)
            End If
            Rdg = headr
            Exit Sub
        Catch ex As Exception
            MsgBox("Sout failed =" & ex.Message)
            ErrFlag = 1
        End Try
    End Sub

    ''' <summary>
    ''' Sends *SAV 0 and then holds the form for six seconds before reporting completion. Both Load
    ''' and Save are disabled afterward, so another load needs a new file click or a port re-init.
    ''' </summary>
    Private Sub cmdSaveTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        txtResults.Text = "Saving configuration, please wait 6 seconds"
        txtResults.Refresh()
        Cmdstr = "*SAV 0"                               'saves command/response tables into NVRAM
        Call Sout(Cmdstr)
        Call Tdelay(6.0)                            'extra time for save to complete
        txtResults.Text = "Save operation complete.  Reboot the UUT now"
        cmdLoadTable.Enabled = False                'turn off reload pushbutton after load/verification
        cmdSave.Enabled = False
    End Sub

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect

    End Sub

    Private Sub combCmd_KeyDown(sender As Object, e As KeyEventArgs) Handles combCmd.KeyDown
        If e.KeyCode = Keys.Return Then
            Call cmdSend_Click(cmdSend, New System.EventArgs())     'send_click called with enter key (13) equivalent to mouse cmdSend.Click
        End If
    End Sub

    ''' <summary>
    ''' Reopens MSComm1 with the port and baud typed in the two combo boxes, using 8 data bits, no
    ''' parity, one stop bit and no handshaking. It then enables the buttons and sets the
    ''' terminator, and splits the *IDN? reply for the table loader. A non-numeric baud text or a
    ''' port that cannot open throws before the buttons change, and the catch shows a message.
    ''' </summary>
    Private Sub cmdInitCP_Click(sender As System.Object, e As System.EventArgs) Handles cmdInitCP.Click
        Try
            ' Closing first lets a new port name take effect, since SerialPort refuses a PortName
            ' change while open.
            If MSComm1.IsOpen Then
                MSComm1.Close()                'if device is open, close it
            End If
            MSComm1.PortName = CB_COM.Text                  'takes COM port entry from CB_COM
            MSComm1.BaudRate = CB_Baud.Text                 'takes baudrate entered in CB_Baud
            MSComm1.Parity = IO.Ports.Parity.None           'no parity
            MSComm1.DataBits = 8                            '8 data bits
            MSComm1.StopBits = IO.Ports.StopBits.One        '1 stop bit
            MSComm1.Handshake = IO.Ports.Handshake.None     'no handshaking (as opposed to handshake.XonXoff)
            ' ReadExisting does not wait for data, so ReadTimeout does not limit the polling loops
            ' in Sout and the read handlers.
            MSComm1.ReadTimeout = 5000
            MSComm1.WriteTimeout = 500
            MSComm1.RtsEnable = True
            MSComm1.DtrEnable = True
            MSComm1.Open()
            txtResults.Text = "COM port opened at " & CB_Baud.Text    'port opens, and opening message sent
            cmdSend.Enabled = True
            cmdRead.Enabled = True
            cmdLoadTable.Enabled = True                 'turn on reload pushbutton, disabled until after read of this table
            cmdSave.Enabled = True
            ' Sout, cmdSend_Click and the display-all view use these from now on.
            term = vbLf                      '<LF> terminator added to end of message sent
            termsymbol = "<lf>"
            'Query the UUT for ID and tests
            Cmdstr = "*IDN?"
            Call Sout(Cmdstr)
            ' Replies of five characters or fewer are treated as no reply.
            If (Len(Rdg) > 5) Then
                Dim pos As Integer
                Dim ptr As Integer
                Dim length As Integer
                Dim rstr As String
                rstr = Rdg
                txtResults.Text = txtResults.Text & NL & "Connected to " & Rdg
                ' Each pass takes the text before the next comma, then skips the comma and the one
                ' character after it, expected to be a space. Example: "Vendor, 100, 42, 1.0"
                ' gives Company Vendor, ThisModel 100 and SerNum 42, and the fourth pass finds no
                ' comma. Without spaces, the first character of each following field is skipped.
                For ptr = 1 To 4
                    length = Len(rstr)
                    pos = InStr(rstr, ",")
                    If (pos <> 0) Then
                        If (ptr = 1) Then          'identifies company name
                            Company = Microsoft.VisualBasic.Left(rstr, pos - 1)
                        End If
                        If (ptr = 2) Then          'identifies component name
                            ThisModel = Microsoft.VisualBasic.Left(rstr, pos - 1)
                        End If
                        If (ptr = 3) Then          'identifies serial number
                            SerNum = Microsoft.VisualBasic.Left(rstr, pos - 1)
                        End If
                        rstr = Mid(rstr, pos + 2, length - pos + 1)
                    End If
                Next
            Else
                txtResults.Text = txtResults.Text & NL & "Unable to read the UUT'SByte IDN message.  Press Set again."
                Console.Beep()
            End If
        Catch CP_Initerror As Exception
            MsgBox("cmdInit Error =" & CP_Initerror.Message)
        End Try
    End Sub
End Class
