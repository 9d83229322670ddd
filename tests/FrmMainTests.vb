Imports System.IO
Imports System.Net.Sockets
Imports System.Reflection
Imports UTicket_Example_Server
Imports Xunit

''' <summary>
''' Each test shows frmMain as the program does, so that its Load starts the server on port 78,
''' and closes it at the end. The tests share the port, so they stay in this one class and run
''' one after another.
''' </summary>
Public Class FrmMainTests
    ' Holds the test's clients, so that the garbage collector closes none of them before the end.
    Private Shared ReadOnly clients As New List(Of Client)

    Private Class Client
        ''' <summary>
        ''' Each connection is added to the shared list on construction, and withForm clears the
        ''' list when the test ends.
        ''' </summary>
        Private ReadOnly tcp As New TcpClient("127.0.0.1", 78) With {.ReceiveTimeout = 10000}
        Private ReadOnly reader As New StreamReader(tcp.GetStream())
        ''' <summary>
        ''' AutoFlush sends each line at once; without it Ask would wait for an answer to a request
        ''' still held in the buffer.
        ''' </summary>
        Private ReadOnly writer As New StreamWriter(tcp.GetStream()) With {.AutoFlush = True}

        Public Sub New()
            clients.Add(Me)
        End Sub

        ''' <summary>
        ''' Blocks until one reply line arrives, so it fits only commands that get an answer; a
        ''' ticket that reaches its target gets no reply, so it goes through Send.
        ''' </summary>
        Public Function Ask(ByVal line As String) As String
            Send(line)
            Return reader.ReadLine()
        End Function

        Public Sub Send(ByVal line As String)
            writer.WriteLine(line)
        End Sub

        ''' <summary>
        ''' Returns Nothing once the server has closed the connection, which several tests assert
        ''' on.
        ''' </summary>
        Public Function ReadLine() As String
            Return reader.ReadLine()
        End Function

        Public Sub Close()
            tcp.Close()
        End Sub
    End Class

    ''' <summary>
    ''' Show raises Load and so starts the server; the Finally closes the form even when an
    ''' assertion fails, so the next test can listen on port 78 again.
    ''' </summary>
    Private Shared Sub withForm(ByVal test As Action(Of frmMain))
        Dim form As New frmMain
        form.Show()
        Try
            test(form)
        Finally
            form.Close()
            clients.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Pumps the form's messages, so that the server's BeginInvoke calls run, until the labels show
    ''' connections, IDs, tickets in and tickets out, or ten seconds pass.
    ''' </summary>
    Private Shared Sub assertCounts(ByVal form As frmMain, ByVal expected As String)
        ' Joins the four labels with spaces in a fixed order, so "2 2 1 1" means 2 connections, 2
        ' IDs, 1 ticket in and 1 ticket out.
        Dim shown As Func(Of String) = Function() String.Join(" ", form.lblAnzahlVerbindungen.Text, form.lblAnzahlIDs.Text, form.lblAnzahlRelayedTickets.Text, form.lblAnzahlSentTickets.Text)
        Dim deadline As Date = Date.Now.AddSeconds(10)
        ' Polls because the counts reach the labels through BeginInvoke on this thread, which runs
        ' only while DoEvents pumps messages.
        Do Until shown() = expected OrElse Date.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        ' After the deadline the assertion reports the last value shown.
        Assert.Equal(expected, shown())
    End Sub

    <Fact>
    Public Sub StartShowsZeroCountersLogoAndIcon()
        withForm(Sub(form)
                     assertCounts(form, "0 0 0 0")
                     Assert.Equal("Universal Ticket Example Server", form.Text)
                     Assert.NotNull(form.picLogo.Image)
                     Assert.NotNull(form.Icon)
                     Assert.NotNull(form.nfiIcon.Icon)
                     Assert.False(form.nfiIcon.Visible)
                 End Sub)
    End Sub

    <Fact>
    Public Sub TrayHidesToIconAndIconClickBringsWindowBack()
        withForm(Sub(form)
                     form.btnTray.PerformClick()
                     Assert.False(form.Visible)
                     Assert.True(form.nfiIcon.Visible)

                     ' NotifyIcon has no public way to raise Click, so its non-public OnClick is
                     ' called through reflection, as a real click on the tray icon would do.
                     GetType(NotifyIcon).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.nfiIcon, New Object() {EventArgs.Empty})
                     Assert.True(form.Visible)
                     Assert.False(form.nfiIcon.Visible)
                 End Sub)
    End Sub

    <Fact>
    Public Sub RelaysTicketBetweenTwoClients()
        withForm(Sub(form)
                     Dim alice As New Client, bob As New Client
                     Assert.Equal("OK", alice.Ask("LOGIN <SERVER_PASSWORD> alice"))
                     Assert.Equal("OK", bob.Ask("LOGIN <SERVER_PASSWORD> bob"))
                     ' The sender gets no reply when the ticket is delivered; the target receives
                     ' the line with the sender's ID in place of its own, and the text after the
                     ' ID keeps its spaces.
                     alice.Send("TICKET bob hello bob")
                     Assert.Equal("TICKET alice hello bob", bob.ReadLine())
                     assertCounts(form, "2 2 1 1")

                     alice.Close()
                     ' Closing alice removes her connection and her ID, while the ticket counters
                     ' are running totals and stay at 1.
                     assertCounts(form, "1 1 1 1")
                 End Sub)
    End Sub

    <Fact>
    Public Sub LoginRefusesWrongPasswordAndTakenIdAndTicketsBeforeLogin()
        withForm(Sub(form)
                     Dim alice As New Client, intruder As New Client, impostor As New Client
                     Assert.Equal("OK", alice.Ask("LOGIN <SERVER_PASSWORD> alice"))
                     Assert.StartsWith("ERROR", intruder.Ask("LOGIN wrong eve"))
                     ' A refused login ends with the server closing the connection, so the next
                     ' read gives Nothing.
                     Assert.Null(intruder.ReadLine())
                     Assert.StartsWith("ERROR", impostor.Ask("LOGIN <SERVER_PASSWORD> alice"))
                     Assert.Null(impostor.ReadLine())
                     ' Only alice is counted, since both refused connections have been dropped.
                     assertCounts(form, "1 1 0 0")
                     Assert.StartsWith("ERROR", New Client().Ask("TICKET alice before login"))
                 End Sub)
    End Sub

    <Fact>
    Public Sub TicketToUnknownIdCountsInButNotOut()
        withForm(Sub(form)
                     Dim alice As New Client
                     Assert.Equal("OK", alice.Ask("LOGIN <SERVER_PASSWORD> alice"))
                     ' A ticket for an ID nobody holds counts as received, but not as sent.
                     Assert.Equal("ERROR unknown id", alice.Ask("TICKET nobody hello"))
                     assertCounts(form, "1 1 1 0")
                 End Sub)
    End Sub

    <Fact>
    Public Sub ConnectionOverTheLimitIsClosedAndNotCounted()
        withForm(Sub(form)
                     For i As Integer = 1 To 77
                         Dim client As New Client
                     Next
                     ' None of the 77 clients logs in, so no IDs are counted; waiting here first
                     ' makes sure that all 77 are accepted before the next one connects.
                     assertCounts(form, "77 0 0 0")
                     ' The connection over the limit is closed at once, so its first read gives
                     ' Nothing.
                     Assert.Null(New Client().ReadLine())
                 End Sub)
    End Sub

    <Fact>
    Public Sub ClosingTheFormShutsTheServerDown()
        ' Runs without withForm because closing the form is what the test checks.
        Dim form As New frmMain
        form.Show()
        Dim alice As New Client
        Assert.Equal("OK", alice.Ask("LOGIN <SERVER_PASSWORD> alice"))
        form.Close()
        Assert.Null(alice.ReadLine())
        ' Once the form is closed nothing listens on port 78, so connecting throws.
        Assert.Throws(Of SocketException)(Function() New Client())
    End Sub
End Class
