' Stand-in for the ActiveX Winsock control (AxMSWinsockLib.AxWinsock), which is Windows only.
' It makes real TCP connections and raises its events on the thread that called Connect.
' The setting WINSOCK_REMOTE=host:port, when set, replaces RemoteHost and RemotePort on Connect,
' so the program can be pointed at a server on this machine.
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Namespace AxMSWinsockLib
    Public Class DMSWinsockControlEvents_DataArrivalEvent
        Public bytesTotal As Integer
        Public Sub New(ByVal bytesTotal As Integer)
            Me.bytesTotal = bytesTotal
        End Sub
    End Class

    Public Class AxWinsock
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        ' The states of the Winsock control's CtlState.
        Private Const sckClosed As Short = 0, sckConnecting As Short = 6, sckConnected As Short = 7
        Private Const sckClosing As Short = 8, sckError As Short = 9

        Public Property RemoteHost As String = ""
        Public Property RemotePort As Integer = 80
        Public Property OcxState As AxHost.State
        Public ReadOnly Property CtlState As Short
            Get
                Return State
            End Get
        End Property

        Public Event ConnectEvent As EventHandler
        Public Event DataArrival(ByVal sender As Object, ByVal e As DMSWinsockControlEvents_DataArrivalEvent)
        Public Event CloseEvent As EventHandler

        Private State As Short = sckClosed
        Private Client As TcpClient
        Private Context As SynchronizationContext
        Private ReadOnly Received As New StringBuilder()

        Public Sub Connect()
            Dim host As String = RemoteHost, port As Integer = RemotePort
            Dim remote As String = Environment.GetEnvironmentVariable("WINSOCK_REMOTE")
            If Not String.IsNullOrEmpty(remote) Then
                host = remote.Substring(0, remote.LastIndexOf(":"c))
                port = CInt(remote.Substring(remote.LastIndexOf(":"c) + 1))
            End If
            Context = If(SynchronizationContext.Current, New SynchronizationContext())
            Received.Clear()
            Dim mine As New TcpClient()
            Client = mine
            State = sckConnecting
            Dim worker As New Thread(Sub() Run(mine, host, port))
            worker.IsBackground = True
            worker.Start()
        End Sub

        ''' <summary>Connects, then reads until the peer closes; each step is posted to Context.</summary>
        Private Sub Run(ByVal mine As TcpClient, ByVal host As String, ByVal port As Integer)
            Try
                mine.Connect(host, port)
                Post(mine, Sub()
                               State = sckConnected
                               RaiseEvent ConnectEvent(Me, EventArgs.Empty)
                           End Sub)
                Dim stream As NetworkStream = mine.GetStream()
                Dim buffer(8191) As Byte
                Do
                    Dim count As Integer = stream.Read(buffer, 0, buffer.Length)
                    If count = 0 Then Exit Do
                    Dim chunk(count - 1) As Byte
                    Array.Copy(buffer, chunk, count)
                    Post(mine, Sub()
                                   Received.Append(Encoding.Default.GetString(chunk))
                                   RaiseEvent DataArrival(Me, New DMSWinsockControlEvents_DataArrivalEvent(chunk.Length))
                               End Sub)
                Loop
                Post(mine, Sub()
                               State = sckClosing
                               RaiseEvent CloseEvent(Me, EventArgs.Empty)
                           End Sub)
            Catch
                Post(mine, Sub() State = sckError)
            End Try
        End Sub

        ''' <summary>Runs action on the caller's thread unless Close or a new Connect came first.</summary>
        Private Sub Post(ByVal mine As TcpClient, ByVal action As Action)
            Context.Post(Sub(o)
                             If Client Is mine Then action()
                         End Sub, Nothing)
        End Sub

        Public Sub SendData(ByVal data As Object)
            Dim bytes As Byte() = Encoding.Default.GetBytes(CStr(data))
            Client.GetStream().Write(bytes, 0, bytes.Length)
        End Sub

        ''' <summary>Hands over, as a string, all that has arrived and not yet been taken.</summary>
        Public Sub GetData(ByRef data As Object, Optional ByVal type As Object = Nothing, Optional ByVal maxLen As Object = Nothing)
            data = Received.ToString()
            Received.Clear()
        End Sub

        Public Sub Close()
            If Client IsNot Nothing Then Client.Close()
            Client = Nothing
            State = sckClosed
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
