' Hosts a UTicketServer in a window: the server starts when the form loads and shuts down when it
' closes, and its count events are shown in labels. The window and the tray icon are never shown
' together, so the tray icon is the way back to a hidden window.
Imports UniversalTicket

Public Class frmMain
    ''' <summary>
    ''' WithEvents is required for the Handles clauses below, and the form passes itself as the last
    ''' constructor argument.
    ''' </summary>
    Private WithEvents uts As New UTicketServer(78, 77, "<SERVER_PASSWORD>", Me)
#Region "Applikationslogik"
    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        uts.shutdown()
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        uts.start()
    End Sub

    Private Sub anzahlVerbindungenChanged(ByVal iAnzahl As Integer) Handles uts.ConnectionsCountChanged
        lblAnzahlVerbindungen.Text = iAnzahl.ToString
    End Sub

    Private Sub anzahlIDsChanged(ByVal iAnzahl As Integer) Handles uts.IDListCountChanged
        lblAnzahlIDs.Text = iAnzahl.ToString
    End Sub

    Private Sub anzahlWeitergeleiteterTicketsChanged(ByVal uAnzahl As UInteger) Handles uts.TicketReceivedForRelaying
        ' The label shows the total passed by the event, and the form keeps no count of its own.
        lblAnzahlRelayedTickets.Text = uAnzahl.ToString
    End Sub

    Private Sub anzahlGesendeterTicketsChanged(ByVal uAnzahl As UInteger) Handles uts.TicketSent
        lblAnzahlSentTickets.Text = uAnzahl.ToString
    End Sub
#End Region

#Region "Menüleiste"
    Private Sub zeigeServer()
        Me.Show()
        nfiIcon.Visible = False
    End Sub

    Private Sub versteckeServer()
        ' The icon is made visible before the window hides, so the application always has
        ' something visible to click.
        nfiIcon.Visible = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' A single click and a double click both restore the window.
    ''' </summary>
    Private Sub nfiIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nfiIcon.Click
        zeigeServer()
    End Sub

    Private Sub nfiIcon_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nfiIcon.MouseDoubleClick
        zeigeServer()
    End Sub

    Private Sub btnTray_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTray.Click
        versteckeServer()
    End Sub
#End Region
End Class
