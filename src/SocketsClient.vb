Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' The program's TCP client. Each Connect starts a background thread that connects, receives and
''' raises the events, so handlers marshal to the form with Invoke. Text goes to bytes and back one
''' byte per character in code page 1252, the one Chr() uses, so the Chr(250), Chr(254) and
''' Chr(255) markers pass unchanged.
''' </summary>
Public Class SocketsClient

    Public Event onConnect()
    Public Event onDataArrival(ByVal Data As String, ByVal TotalBytes As Integer)
    Public Event onDisconnect()
    Public Event onSocketError(ByVal ErrorCode As Integer, ByVal Description As String)
    Public Event onError(ByVal Description As String)

    Private Shared ReadOnly wsEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)

    ' The connection in use; Nothing once it ended or the program disconnected.
    Private wsSocket As Socket

    Public ReadOnly Property Connected() As Boolean
        Get
            Dim lSocket As Socket = wsSocket
            Return Not lSocket Is Nothing AndAlso lSocket.Connected
        End Get
    End Property

    Public ReadOnly Property HostName() As String
        Get
            Return System.Net.Dns.GetHostName
        End Get
    End Property

    Public Sub Connect(ByVal Address As String, ByVal Port As Integer)
        Dim lSocket As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        Dim lThread As New Thread(Sub() Receive(lSocket, Address, Port))

        wsSocket = lSocket
        lThread.IsBackground = True
        lThread.Start()
    End Sub

    ''' <summary>
    ''' Ends the connection without raising an event, as the form asking for it may be closing.
    ''' </summary>
    Public Sub Disconnect()
        Dim lSocket As Socket = Interlocked.Exchange(wsSocket, Nothing)
        If Not lSocket Is Nothing Then lSocket.Close()
    End Sub

    Public Sub SendData(ByVal Data As String)
        Try
            wsSocket.Send(wsEncoding.GetBytes(Data))
        Catch ex As Exception
            RaiseEvent onError(ex.Message)
        End Try
    End Sub

    Private Sub Receive(ByVal lSocket As Socket, ByVal Address As String, ByVal Port As Integer)
        Dim lBuffer(8191) As Byte
        Dim lCount As Integer

        Try
            lSocket.Connect(Address, Port)
            If Not lSocket Is wsSocket Then lSocket.Close() : Exit Sub
            RaiseEvent onConnect()

            ' Each chunk is raised as it arrives; the form puts the frames together. A socket that
            ' another Connect replaced stops here.
            lCount = lSocket.Receive(lBuffer)
            While lCount > 0 AndAlso lSocket Is wsSocket
                RaiseEvent onDataArrival(wsEncoding.GetString(lBuffer, 0, lCount), lCount)
                lCount = lSocket.Receive(lBuffer)
            End While
            If EndSocket(lSocket) Then RaiseEvent onDisconnect()
        Catch ex As SocketException
            If EndSocket(lSocket) Then RaiseEvent onSocketError(ex.ErrorCode, ex.Message)
        Catch ex As Exception
            If EndSocket(lSocket) Then RaiseEvent onError(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the socket. True when it was still the connection in use, so its end is reported;
    ''' False when the program disconnected it or connected again.
    ''' </summary>
    Private Function EndSocket(ByVal lSocket As Socket) As Boolean
        lSocket.Close()
        Return Interlocked.CompareExchange(wsSocket, Nothing, lSocket) Is lSocket
    End Function

End Class
