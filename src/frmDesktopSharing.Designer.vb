Partial Class frmDesktopSharing
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents LabelIsActive As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnSendVideo As System.Windows.Forms.Label
    Friend WithEvents LabelControlState As System.Windows.Forms.Label
    Friend WithEvents ListBoxEventLog As System.Windows.Forms.ListBox
    Friend WithEvents btnStopDesktopSharing As System.Windows.Forms.Label
    Friend WithEvents LabelAvailability As System.Windows.Forms.Label
    Friend WithEvents btnStartDesktopSharing As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer. 
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDesktopSharing))
        Me.btnStartDesktopSharing = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ListBoxEventLog = New System.Windows.Forms.ListBox()
        Me.LabelIsActive = New System.Windows.Forms.Label()
        Me.LabelAvailability = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelControlState = New System.Windows.Forms.Label()
        Me.btnStopDesktopSharing = New System.Windows.Forms.Label()
        Me.btnSendVideo = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnStartDesktopSharing
        '
        Me.btnStartDesktopSharing.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnStartDesktopSharing.Enabled = False
        Me.btnStartDesktopSharing.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStartDesktopSharing.ImageIndex = 0
        Me.btnStartDesktopSharing.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnStartDesktopSharing.Location = New System.Drawing.Point(87, 8)
        Me.btnStartDesktopSharing.Name = "btnStartDesktopSharing"
        Me.btnStartDesktopSharing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnStartDesktopSharing.Size = New System.Drawing.Size(0, 0)
        Me.btnStartDesktopSharing.TabIndex = 0
        Me.btnStartDesktopSharing.Visible = False
        '
        'Label3
        '
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(8, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(128, 16)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Message-Log:"
        '
        'ListBoxEventLog
        '
        Me.ListBoxEventLog.HorizontalScrollbar = True
        Me.ListBoxEventLog.Location = New System.Drawing.Point(8, 136)
        Me.ListBoxEventLog.Name = "ListBoxEventLog"
        Me.ListBoxEventLog.Size = New System.Drawing.Size(712, 147)
        Me.ListBoxEventLog.TabIndex = 10
        '
        'LabelIsActive
        '
        Me.LabelIsActive.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelIsActive.Location = New System.Drawing.Point(24, 80)
        Me.LabelIsActive.Name = "LabelIsActive"
        Me.LabelIsActive.Size = New System.Drawing.Size(688, 16)
        Me.LabelIsActive.TabIndex = 14
        Me.LabelIsActive.Text = "IsActive = "
        '
        'LabelAvailability
        '
        Me.LabelAvailability.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAvailability.Location = New System.Drawing.Point(24, 64)
        Me.LabelAvailability.Name = "LabelAvailability"
        Me.LabelAvailability.Size = New System.Drawing.Size(688, 16)
        Me.LabelAvailability.TabIndex = 13
        Me.LabelAvailability.Text = "Availablility ="
        '
        'Label1
        '
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(8, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Desktop Sharing Properties:"
        '
        'LabelControlState
        '
        Me.LabelControlState.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelControlState.Location = New System.Drawing.Point(24, 96)
        Me.LabelControlState.Name = "LabelControlState"
        Me.LabelControlState.Size = New System.Drawing.Size(688, 16)
        Me.LabelControlState.TabIndex = 17
        Me.LabelControlState.Text = "ControlState = "
        '
        'btnStopDesktopSharing
        '
        Me.btnStopDesktopSharing.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStopDesktopSharing.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.btnStopDesktopSharing.Image = CType(resources.GetObject("btnStopDesktopSharing.Image"), System.Drawing.Image)
        Me.btnStopDesktopSharing.Location = New System.Drawing.Point(8, 4)
        Me.btnStopDesktopSharing.Name = "btnStopDesktopSharing"
        Me.btnStopDesktopSharing.Size = New System.Drawing.Size(200, 32)
        Me.btnStopDesktopSharing.TabIndex = 105
        Me.btnStopDesktopSharing.Text = "Arreter Partage"
        Me.btnStopDesktopSharing.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSendVideo
        '
        Me.btnSendVideo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSendVideo.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Me.btnSendVideo.Image = CType(resources.GetObject("btnSendVideo.Image"), System.Drawing.Image)
        Me.btnSendVideo.Location = New System.Drawing.Point(216, 3)
        Me.btnSendVideo.Name = "btnSendVideo"
        Me.btnSendVideo.Size = New System.Drawing.Size(200, 32)
        Me.btnSendVideo.TabIndex = 105
        Me.btnSendVideo.Text = "Envoyer Video"
        Me.btnSendVideo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmDesktopSharing
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Teal
        Me.ClientSize = New System.Drawing.Size(422, 43)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnStopDesktopSharing)
        Me.Controls.Add(Me.LabelControlState)
        Me.Controls.Add(Me.LabelIsActive)
        Me.Controls.Add(Me.LabelAvailability)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ListBoxEventLog)
        Me.Controls.Add(Me.btnStartDesktopSharing)
        Me.Controls.Add(Me.btnSendVideo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDesktopSharing"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = " Partage de bureau Video Assistance"
        Me.ResumeLayout(False)

    End Sub

End Class
