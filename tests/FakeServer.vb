Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Plays the message server for one client on a loopback port, while the UI loop runs.
''' </summary>
Public Class FakeServer

    Public ReadOnly Listener As New TcpListener(IPAddress.Loopback, 0)
    Public Client As TcpClient
    Private sBuffer As String = ""

    Public Sub New()
        Listener.Start()
    End Sub

    Public ReadOnly Property Port() As Integer
        Get
            Return CType(Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    ''' <summary>
    ''' Takes the client's connection and returns its first frame, the handshake.
    ''' </summary>
    Public Function Accept() As String
        WaitFor(Function() Listener.Pending)
        Client = Listener.AcceptTcpClient
        Return NextFrame()
    End Function

    ''' <summary>
    ''' The client's next frame, without its Chr(255).
    ''' </summary>
    Public Function NextFrame() As String
        Dim bRead(4095) As Byte
        WaitFor(Function()
                    While Client.Available > 0
                        sBuffer &= Enc.GetString(bRead, 0, Client.GetStream.Read(bRead, 0, bRead.Length))
                    End While
                    Return sBuffer.Contains(Chr(255))
                End Function)
        Dim sFrame As String = sBuffer.Substring(0, sBuffer.IndexOf(Chr(255)))
        sBuffer = sBuffer.Substring(sFrame.Length + 1)
        Return sFrame
    End Function

    Public Sub Send(ByVal Data As String)
        Dim bData() As Byte = Enc.GetBytes(Data)
        Client.GetStream.Write(bData, 0, bData.Length)
    End Sub

    ''' <summary>
    ''' A record frame: fields 0 type, 1 alarm type, 2 AFOS, 5 description, 6 expiry, 7 counties, 11 text.
    ''' </summary>
    Public Shared Function Rec(ByVal Kind As String, ByVal AlarmType As Integer, ByVal AFOS As String, ByVal Desc As String, ByVal Text As String, Optional ByVal Expiry As String = "", Optional ByVal Counties As String = "") As String
        Return Chr(255) & String.Join(Chr(254), {Kind, AlarmType.ToString, AFOS, "", "", Desc, Expiry, Counties, "", "", "", Text}) & Chr(250)
    End Function

End Class
