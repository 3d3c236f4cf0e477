' Stand-in for the weather-product message server, which can't be had here. Usage:
' MessageServer PORT FOLDER. It listens on 127.0.0.1:PORT for any number of clients, takes their
' frames (ending Chr(255)): a handshake "C..." is written to the console, a keep-alive "Z" is
' accepted, a request "P<CODE>" is answered with one "R" record. Each file that appears in FOLDER
' is read once, sent to every client as one frame (ending Chr(250)) and kept as the newest
' product of its code. The product file format is in the README.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module MessageServer

    Private ReadOnly wsEncoding As Text.Encoding = Text.Encoding.GetEncoding(1252)
    Private ReadOnly wsClients As New List(Of NetworkStream)
    ' The newest record of each product code, as its 12 fields.
    Private ReadOnly wsProducts As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase)
    ' Header keys and the record field each one fills.
    Private ReadOnly wsHeader() As String = {"Type", "AFOS", "County", "Abbreviation", "Description", "Expires", "Counties", Nothing, Nothing, "Alarm"}

    Sub Main(ByVal args() As String)
        Dim lListener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        Dim lSeen As New HashSet(Of String)

        lListener.Start()
        Console.WriteLine("Listening on 127.0.0.1:" & args(0) & ", products from " & args(1))
        Dim lAccept As New Thread(
            Sub()
                Do
                    Dim lClient As TcpClient = lListener.AcceptTcpClient
                    Dim lServe As New Thread(Sub() Serve(lClient))
                    lServe.IsBackground = True
                    lServe.Start()
                Loop
            End Sub)
        lAccept.IsBackground = True
        lAccept.Start()

        ' A file is taken once it has been left unchanged for a second, so it is read whole; one
        ' written again later is taken again.
        Do
            For Each sFile As String In Directory.GetFiles(args(1)).OrderBy(Function(f) File.GetLastWriteTimeUtc(f))
                Dim dWritten As Date = File.GetLastWriteTimeUtc(sFile)
                If dWritten < Date.UtcNow.AddSeconds(-1) AndAlso lSeen.Add(sFile & "|" & dWritten.Ticks) Then
                    Console.WriteLine("Product: " & Path.GetFileName(sFile))
                    Broadcast(ReadProduct(sFile))
                End If
            Next
            Thread.Sleep(500)
        Loop
    End Sub

    ''' <summary>
    ''' The frame for a product file: a record when it starts with header lines ("Key: value", up to
    ''' a blank line), else its text as a plain-text frame. A record is kept under its AFOS code.
    ''' </summary>
    Private Function ReadProduct(ByVal FileName As String) As String
        Dim sLines() As String = File.ReadAllLines(FileName, wsEncoding)
        Dim sFields(11) As String
        Dim iLine As Integer = 0

        For iField As Integer = 0 To 11
            sFields(iField) = ""
        Next
        Do While iLine < sLines.Length AndAlso sLines(iLine).Contains(":")
            Dim iHeader As Integer = Array.IndexOf(wsHeader, sLines(iLine).Split(":"c)(0).Trim)
            If iHeader < 0 Then Exit Do
            sFields(iHeader + 1) = sLines(iLine).Substring(sLines(iLine).IndexOf(":"c) + 1).Trim
            iLine += 1
        Loop
        If iLine = 0 Then Return String.Join(vbCrLf, sLines) & Chr(250)

        If iLine < sLines.Length AndAlso sLines(iLine).Trim.Length = 0 Then iLine += 1
        sFields(0) = "M"
        If sFields(1).Length = 0 Then sFields(1) = "0"
        sFields(11) = String.Join(vbCrLf, sLines.Skip(iLine))
        If sFields(2).Length > 0 Then
            SyncLock wsProducts
                wsProducts(sFields(2)) = sFields
            End SyncLock
        End If
        Return Record(sFields)
    End Function

    Private Function Record(ByVal Fields() As String) As String
        Return Chr(255) & String.Join(Chr(254), Fields) & Chr(250)
    End Function

    ''' <summary>
    ''' The "R" record answering a request: the newest product of the code, or a line saying that
    ''' none is on file.
    ''' </summary>
    Private Function Reply(ByVal Code As String) As String
        Dim sFields() As String = Nothing

        SyncLock wsProducts
            If wsProducts.TryGetValue(Code, sFields) Then sFields = CType(sFields.Clone, String())
        End SyncLock
        If sFields Is Nothing Then
            sFields = {"", "0", Code, "", "", "", "", "", "", "", "", "No product " & Code & " is on file."}
        End If
        sFields(0) = "R"
        Return Record(sFields)
    End Function

    Private Sub Send(ByVal Stream As NetworkStream, ByVal Frame As String)
        Dim bFrame() As Byte = wsEncoding.GetBytes(Frame)
        SyncLock Stream
            Stream.Write(bFrame, 0, bFrame.Length)
        End SyncLock
    End Sub

    Private Sub Broadcast(ByVal Frame As String)
        SyncLock wsClients
            For Each lStream As NetworkStream In wsClients.ToArray
                Try
                    Send(lStream, Frame)
                Catch ex As IOException
                    wsClients.Remove(lStream)
                End Try
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Reads one client's frames until it leaves.
    ''' </summary>
    Private Sub Serve(ByVal Client As TcpClient)
        Dim lStream As NetworkStream = Client.GetStream
        Dim bRead(4095) As Byte
        Dim sBuffer As String = ""
        Dim iCount As Integer

        Console.WriteLine("Client from " & Client.Client.RemoteEndPoint.ToString)
        SyncLock wsClients
            wsClients.Add(lStream)
        End SyncLock
        Try
            iCount = lStream.Read(bRead, 0, bRead.Length)
            While iCount > 0
                sBuffer &= wsEncoding.GetString(bRead, 0, iCount)
                While sBuffer.Contains(Chr(255))
                    Dim sFrame As String = sBuffer.Substring(0, sBuffer.IndexOf(Chr(255)))
                    sBuffer = sBuffer.Substring(sFrame.Length + 1)
                    Select Case Left(sFrame, 1)
                        Case "C"
                            Console.WriteLine("Handshake: " & sFrame.Replace(Chr(254), " | "))
                        Case "Z"
                            Console.WriteLine("Keep-alive")
                        Case "P"
                            Console.WriteLine("Request: " & sFrame.Substring(1))
                            Send(lStream, Reply(sFrame.Substring(1)))
                    End Select
                End While
                iCount = lStream.Read(bRead, 0, bRead.Length)
            End While
        Catch ex As IOException
        End Try
        SyncLock wsClients
            wsClients.Remove(lStream)
        End SyncLock
        Client.Close()
        Console.WriteLine("Client left")
    End Sub

End Module
