<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblAnzahlIDs = New System.Windows.Forms.Label()
        Me.lblAnzahlVerbindungen = New System.Windows.Forms.Label()
        Me.lblAnzahlRelayedTickets = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblAnzahlSentTickets = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.nfiIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.btnTray = New System.Windows.Forms.Button()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 121)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(138, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Anzahl Verbindungen:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 148)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(146, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Anzahl verfügbarer IDs:"
        '
        'lblAnzahlIDs
        '
        Me.lblAnzahlIDs.AutoSize = True
        Me.lblAnzahlIDs.Location = New System.Drawing.Point(180, 148)
        Me.lblAnzahlIDs.Name = "lblAnzahlIDs"
        Me.lblAnzahlIDs.Size = New System.Drawing.Size(15, 16)
        Me.lblAnzahlIDs.TabIndex = 2
        Me.lblAnzahlIDs.Text = "0"
        '
        'lblAnzahlVerbindungen
        '
        Me.lblAnzahlVerbindungen.AutoSize = True
        Me.lblAnzahlVerbindungen.Location = New System.Drawing.Point(180, 121)
        Me.lblAnzahlVerbindungen.Name = "lblAnzahlVerbindungen"
        Me.lblAnzahlVerbindungen.Size = New System.Drawing.Size(15, 16)
        Me.lblAnzahlVerbindungen.TabIndex = 3
        Me.lblAnzahlVerbindungen.Text = "0"
        '
        'lblAnzahlRelayedTickets
        '
        Me.lblAnzahlRelayedTickets.AutoSize = True
        Me.lblAnzahlRelayedTickets.Location = New System.Drawing.Point(180, 182)
        Me.lblAnzahlRelayedTickets.Name = "lblAnzahlRelayedTickets"
        Me.lblAnzahlRelayedTickets.Size = New System.Drawing.Size(15, 16)
        Me.lblAnzahlRelayedTickets.TabIndex = 5
        Me.lblAnzahlRelayedTickets.Text = "0"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(28, 182)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(111, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Anzahl Tickets in:"
        '
        'lblAnzahlSentTickets
        '
        Me.lblAnzahlSentTickets.AutoSize = True
        Me.lblAnzahlSentTickets.Location = New System.Drawing.Point(180, 207)
        Me.lblAnzahlSentTickets.Name = "lblAnzahlSentTickets"
        Me.lblAnzahlSentTickets.Size = New System.Drawing.Size(15, 16)
        Me.lblAnzahlSentTickets.TabIndex = 7
        Me.lblAnzahlSentTickets.Text = "0"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(28, 207)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(119, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Anzahl Tickets out:"
        '
        'picLogo
        '
        Me.picLogo.Image = Global.UTicket_Example_Server.My.Resources.Resources.univeralTicketIconOBG
        Me.picLogo.Location = New System.Drawing.Point(11, 12)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(197, 86)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picLogo.TabIndex = 8
        Me.picLogo.TabStop = False
        '
        'nfiIcon
        '
        Me.nfiIcon.Icon = CType(resources.GetObject("nfiIcon.Icon"), System.Drawing.Icon)
        Me.nfiIcon.Text = "Universal Ticket Server"
        '
        'btnTray
        '
        Me.btnTray.Location = New System.Drawing.Point(120, 239)
        Me.btnTray.Name = "btnTray"
        Me.btnTray.Size = New System.Drawing.Size(75, 27)
        Me.btnTray.TabIndex = 9
        Me.btnTray.Text = "Tray"
        Me.btnTray.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(217, 278)
        Me.Controls.Add(Me.btnTray)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.lblAnzahlSentTickets)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblAnzahlRelayedTickets)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblAnzahlVerbindungen)
        Me.Controls.Add(Me.lblAnzahlIDs)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.Text = "Universal Ticket Example Server"
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblAnzahlIDs As System.Windows.Forms.Label
    Friend WithEvents lblAnzahlVerbindungen As System.Windows.Forms.Label
    Friend WithEvents lblAnzahlRelayedTickets As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblAnzahlSentTickets As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents nfiIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents btnTray As Button
End Class
