' Stand-in for the Universal Ticket library's UTicketServer, which can't be had here: a small
' working replacement written from what frmMain calls. It relays tickets between TCP clients
' that speak plain UTF-8 text lines (the protocol is in README.md).
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Class UTicketServer
    Public Event ConnectionsCountChanged(ByVal count As Integer)
    Public Event IDListCountChanged(ByVal count As Integer)
    Public Event TicketReceivedForRelaying(ByVal count As UInteger)
    Public Event TicketSent(ByVal count As UInteger)

    Private ReadOnly port As Integer
    Private ReadOnly maxConnections As Integer
    Private ReadOnly password As String
    Private ReadOnly syncObject As ISynchronizeInvoke
    Private ReadOnly lockObject As New Object
    Private ReadOnly connections As New List(Of TcpClient)
    Private ReadOnly ids As New Dictionary(Of String, StreamWriter)
    Private listener As TcpListener
    Private running As Boolean
    Private received As UInteger
    Private sent As UInteger

    ''' <summary>
    ''' syncObject runs each event on its own thread (the form's UI thread) through BeginInvoke.
    ''' </summary>
    Public Sub New(ByVal port As Integer, ByVal maxConnections As Integer, ByVal password As String, ByVal syncObject As ISynchronizeInvoke)
        Me.port = port
        Me.maxConnections = maxConnections
        Me.password = password
        Me.syncObject = syncObject
    End Sub

    Public Sub start()
        listener = New TcpListener(IPAddress.Any, port)
        listener.Start()
        running = True
        Dim acceptThread As New Thread(AddressOf acceptClients)
        acceptThread.IsBackground = True
        acceptThread.Start()
    End Sub

    Public Sub shutdown()
        SyncLock lockObject
            running = False
            listener.Stop()
            For Each client As TcpClient In connections
                client.Close()
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Called under lockObject; after shutdown no event is raised.
    ''' </summary>
    Private Sub report(ByVal handler As [Delegate], ByVal value As Object)
        If running AndAlso handler IsNot Nothing Then syncObject.BeginInvoke(handler, New Object() {value})
    End Sub

    Private Sub acceptClients()
        Try
            Do
                Dim client As TcpClient = listener.AcceptTcpClient()
                SyncLock lockObject
                    If Not running OrElse connections.Count >= maxConnections Then
                        client.Close()
                    Else
                        connections.Add(client)
                        report(ConnectionsCountChangedEvent, connections.Count)
                        Dim clientThread As New Thread(AddressOf serveClient)
                        clientThread.IsBackground = True
                        clientThread.Start(client)
                    End If
                End SyncLock
            Loop
        Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
            ' shutdown stopped the listener
        End Try
    End Sub

    Private Sub serveClient(ByVal state As Object)
        Dim client As TcpClient = DirectCast(state, TcpClient)
        Dim id As String = Nothing
        Try
            Dim reader As New StreamReader(client.GetStream(), New UTF8Encoding(False))
            Dim writer As New StreamWriter(client.GetStream(), New UTF8Encoding(False))
            writer.AutoFlush = True
            Dim line As String = reader.ReadLine()
            Do Until line Is Nothing
                Dim parts() As String = line.Split(New Char() {" "c}, 3)
                SyncLock lockObject
                    If parts(0) = "LOGIN" AndAlso parts.Length = 3 Then
                        If id Is Nothing AndAlso parts(1) = password AndAlso Not ids.ContainsKey(parts(2)) Then
                            id = parts(2)
                            ids.Add(id, writer)
                            writer.WriteLine("OK")
                            report(IDListCountChangedEvent, ids.Count)
                        Else
                            writer.WriteLine("ERROR " & If(id IsNot Nothing, "already logged in", If(parts(1) <> password, "wrong password", "id taken")))
                            Exit Do
                        End If
                    ElseIf parts(0) = "TICKET" AndAlso parts.Length = 3 AndAlso id IsNot Nothing Then
                        received += 1UI
                        report(TicketReceivedForRelayingEvent, received)
                        Dim target As StreamWriter = Nothing
                        If ids.TryGetValue(parts(1), target) Then
                            target.WriteLine("TICKET " & id & " " & parts(2))
                            sent += 1UI
                            report(TicketSentEvent, sent)
                        Else
                            writer.WriteLine("ERROR unknown id")
                        End If
                    Else
                        writer.WriteLine(If(id Is Nothing, "ERROR not logged in", "ERROR unknown command"))
                    End If
                End SyncLock
                line = reader.ReadLine()
            Loop
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is ObjectDisposedException
            ' the client or shutdown closed the connection
        Finally
            SyncLock lockObject
                connections.Remove(client)
                If id IsNot Nothing Then
                    ids.Remove(id)
                    report(IDListCountChangedEvent, ids.Count)
                End If
                report(ConnectionsCountChangedEvent, connections.Count)
            End SyncLock
            client.Close()
        End Try
    End Sub
End Class
