''' <summary>
''' Stand-in for a 2390 or 2399 device on a serial line; not the device's own firmware. It opens a
''' Linux pseudo-terminal, links the slave end under a port name (COM3 in the current folder by
''' default) and answers the commands the table loader sends, each with the "&gt;" prompt.
''' Usage: Device239x.exe [2390|2399] [port link].
''' </summary>
Public Class Device239x
    Private Declare Function posix_openpt Lib "libc" (ByVal flags As Integer) As Integer
    Private Declare Function grantpt Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function unlockpt Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function ptsname Lib "libc" (ByVal fd As Integer) As IntPtr
    Private Declare Function OpenFd Lib "libc" Alias "open" (ByVal path As String, ByVal flags As Integer) As Integer
    Private Declare Function ReadFd Lib "libc" Alias "read" (ByVal fd As Integer, ByVal buf As Byte(), ByVal count As IntPtr) As IntPtr
    Private Declare Function WriteFd Lib "libc" Alias "write" (ByVal fd As Integer, ByVal buf As Byte(), ByVal count As IntPtr) As IntPtr
    Private Declare Function ioctl Lib "libc" (ByVal fd As Integer, ByVal request As IntPtr, ByRef value As Integer) As Integer
    Private Declare Function tcgetattr Lib "libc" (ByVal fd As Integer, ByVal termios As Byte()) As Integer
    Private Declare Sub cfmakeraw Lib "libc" (ByVal termios As Byte())
    Private Declare Function tcsetattr Lib "libc" (ByVal fd As Integer, ByVal action As Integer, ByVal termios As Byte()) As Integer
    Private Declare Function symlink Lib "libc" (ByVal target As String, ByVal link As String) As Integer
    Private Const O_RDWR As Integer = 2, O_NOCTTY As Integer = &H100, FIONREAD As Integer = &H541B

    Private ReadOnly Model As String
    ''' <summary>The command table, "n, field, ..." under its number n.</summary>
    Public ReadOnly Table As New SortedDictionary(Of Integer, String)
    Private ReadOnly LinkPath As String
    Private ReadOnly Master As Integer
    ''' <summary>Kept open so the slave end outlives the program's port and FIONREAD can be read.</summary>
    Private ReadOnly Slave As Integer
    Private Esr As Integer

    Public Shared Sub Main(ByVal args As String())
        Dim device As New Device239x(If(args.Length > 0, args(0), "2399"), If(args.Length > 1, args(1), "COM3"))
        device.Run()
    End Sub

    Public Sub New(ByVal model As String, ByVal linkName As String)
        Me.Model = model
        LinkPath = IO.Path.GetFullPath(linkName)
        Master = posix_openpt(O_RDWR Or O_NOCTTY)
        If Master < 0 OrElse grantpt(Master) <> 0 OrElse unlockpt(Master) <> 0 Then
            Throw New IO.IOException("No pseudo-terminal")
        End If
        Dim slaveName As String = Runtime.InteropServices.Marshal.PtrToStringAnsi(ptsname(Master))
        Slave = OpenFd(slaveName, O_RDWR Or O_NOCTTY)
        Dim termios(63) As Byte
        tcgetattr(Slave, termios)
        cfmakeraw(termios)
        tcsetattr(Slave, 0, termios)
        IO.File.Delete(LinkPath)
        If symlink(slaveName, LinkPath) <> 0 Then Throw New IO.IOException("Cannot link " & LinkPath)
    End Sub

    ''' <summary>Reads commands, each ended by a linefeed, and answers them until the line closes.</summary>
    Public Sub Run()
        Dim buf(255) As Byte
        Dim command As New Text.StringBuilder
        Do
            Dim count As Integer = ReadFd(Master, buf, New IntPtr(buf.Length)).ToInt32()
            If count <= 0 Then Exit Do
            For i As Integer = 0 To count - 1
                If buf(i) = 10 Then
                    Answer(command.ToString().Trim())
                    command.Clear()
                ElseIf buf(i) <> 13 Then
                    command.Append(ChrW(buf(i)))
                End If
            Next
        Loop
    End Sub

    Private Sub Answer(ByVal command As String)
        Dim upper As String = command.ToUpperInvariant()
        Dim reply As String = Nothing
        If upper = "*IDN?" Then
            reply = "Contoso, " & Model & ", 100" & Model & ", 1.0"
        ElseIf upper = "*ESR?" Then
            reply = CStr(Esr)
            Esr = 0
        ElseIf upper = "*STB?" Then
            reply = CStr(If(Esr <> 0, 32, 0))
        ElseIf upper = "*SAV 0" Then
            IO.File.WriteAllLines(LinkPath & ".sav", Table.Values)
        ElseIf command <> "" AndAlso Not Assign(command) Then
            Esr = Esr Or 32
            reply = "ERR 113"
        End If
        If reply IsNot Nothing Then
            Send(reply & vbCrLf)
            WaitTaken()
        End If
        Send(">")
    End Sub

    ''' <summary>
    ''' Stores "ASSIGN:ANSI n, field, ..." (2399, up to 6 fields) or "ASSIGN:TRANS n, ..." (2390,
    ''' up to 10 fields) under n, a whole number from 1 up. False for anything else.
    ''' </summary>
    Private Function Assign(ByVal command As String) As Boolean
        Dim prefix As String = If(Model = "2390", "ASSIGN:TRANS ", "ASSIGN:ANSI ")
        If Not command.ToUpperInvariant().StartsWith(prefix) Then Return False
        Dim entry As String = command.Substring(prefix.Length).Trim()
        Dim fields As String() = entry.Split(","c)
        Dim number As Integer
        If Not Integer.TryParse(fields(0).Trim(), number) OrElse number < 1 Then Return False
        If fields.Length > If(Model = "2390", 10, 6) Then Return False
        Table(number) = entry
        Return True
    End Function

    Private Sub Send(ByVal text As String)
        Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(text)
        WriteFd(Master, bytes, New IntPtr(bytes.Length))
    End Sub

    ''' <summary>
    ''' Waits until the program has taken the reply: FIONREAD on the slave end reads 0. It first
    ''' waits up to 50 ms for the reply to reach the slave end, which the kernel does a moment
    ''' after the write.
    ''' </summary>
    Private Sub WaitTaken()
        Dim pending As Integer
        Dim arrived As Boolean
        Dim start As Integer = Environment.TickCount
        Do
            ioctl(Slave, New IntPtr(FIONREAD), pending)
            If pending > 0 Then arrived = True
            If pending = 0 AndAlso (arrived OrElse Environment.TickCount - start > 50) Then Exit Do
            Threading.Thread.Sleep(1)
        Loop
    End Sub
End Class
