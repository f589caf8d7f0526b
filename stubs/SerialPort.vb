' Stand-in for System.IO.Ports.SerialPort, compiled into the program in place of Mono's, whose
' ReceivedBytesThreshold setter throws NotImplementedException and whose Open fails on a
' pseudo-terminal. It holds only the members the program calls, and reads the bytes of the device
' that PortName names (a pseudo-terminal such as the one socat gives the GPS stand-in, a tty or a
' plain file) without ever blocking.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Global.System.IO.Ports

    Friend Class SerialPort
        Implements IDisposable

        Private Const O_RDONLY As Integer = 0
        Private Const O_NOCTTY As Integer = &H100
        Private Const O_NONBLOCK As Integer = &H800
        Private Const EAGAIN As Integer = 11
        Private Const EINTR As Integer = 4

        <DllImport("libc", EntryPoint:="open", SetLastError:=True)>
        Private Shared Function SysOpen(ByVal path As String, ByVal flags As Integer) As Integer
        End Function
        <DllImport("libc", EntryPoint:="read", SetLastError:=True)>
        Private Shared Function SysRead(ByVal fd As Integer, ByVal buffer As Byte(), ByVal count As IntPtr) As IntPtr
        End Function
        <DllImport("libc", EntryPoint:="close")>
        Private Shared Function SysClose(ByVal fd As Integer) As Integer
        End Function

        Private ReadOnly m_PortName As String
        Private m_Handle As Integer = -1

        Public Sub New(ByVal portName As String, ByVal baudRate As Integer)
            m_PortName = portName
        End Sub

        Public Property ReceivedBytesThreshold As Integer

        Public Sub Open()
            If m_Handle >= 0 Then Throw New InvalidOperationException("The port is already open.")
            m_Handle = SysOpen(m_PortName, O_RDONLY Or O_NOCTTY Or O_NONBLOCK)
            If m_Handle < 0 Then Throw New IOException("The port '" & m_PortName & "' does not exist or cannot be opened (errno " & Marshal.GetLastWin32Error() & ").")
        End Sub

        ''' <summary>
        ''' All that has arrived since the last call, as ASCII text; an empty string when nothing has.
        ''' </summary>
        Public Function ReadExisting() As String
            If m_Handle < 0 Then Throw New InvalidOperationException("The port is closed.")
            Dim Received As New StringBuilder
            Dim Buffer(4095) As Byte
            Do
                Dim Count As Long = SysRead(m_Handle, Buffer, New IntPtr(Buffer.Length)).ToInt64()
                If Count > 0 Then
                    Received.Append(Encoding.ASCII.GetString(Buffer, 0, CInt(Count)))
                ElseIf Count = 0 Then
                    Exit Do
                Else
                    Dim Errno As Integer = Marshal.GetLastWin32Error()
                    If Errno = EAGAIN Then Exit Do
                    If Errno <> EINTR Then Throw New IOException("Reading the port '" & m_PortName & "' failed (errno " & Errno & ").")
                End If
            Loop
            Return Received.ToString()
        End Function

        Public Sub Close()
            If m_Handle >= 0 Then SysClose(m_Handle)
            m_Handle = -1
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Public Shared Function GetPortNames() As String()
            Dim Names As New List(Of String)
            For Each Pattern As String In New String() {"ttyS*", "ttyUSB*", "ttyACM*"}
                Names.AddRange(Directory.GetFiles("/dev", Pattern))
            Next
            Return Names.ToArray()
        End Function

    End Class

End Namespace
