Option Strict Off
Option Explicit On
Partial Class frmCertificate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnValidCertificate As System.Windows.Forms.Button
    Friend WithEvents btnCancelCertificate As System.Windows.Forms.Button
    Friend WithEvents ListBoxCertificate As System.Windows.Forms.ListBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnValidCertificate = New System.Windows.Forms.Button
        Me.btnCancelCertificate = New System.Windows.Forms.Button
        Me.ListBoxCertificate = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'btnValidCertificate
        '
        Me.btnValidCertificate.Location = New System.Drawing.Point(88, 160)
        Me.btnValidCertificate.Name = "btnValidCertificate"
        Me.btnValidCertificate.Size = New System.Drawing.Size(56, 24)
        Me.btnValidCertificate.TabIndex = 1
        Me.btnValidCertificate.Text = "OK"
        '
        'btnCancelCertificate
        '
        Me.btnCancelCertificate.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelCertificate.Location = New System.Drawing.Point(152, 160)
        Me.btnCancelCertificate.Name = "btnCancelCertificate"
        Me.btnCancelCertificate.Size = New System.Drawing.Size(56, 24)
        Me.btnCancelCertificate.TabIndex = 2
        Me.btnCancelCertificate.Text = "Cancel"
        '
        'ListBoxCertificate
        '
        Me.ListBoxCertificate.Location = New System.Drawing.Point(8, 8)
        Me.ListBoxCertificate.Name = "ListBoxCertificate"
        Me.ListBoxCertificate.Size = New System.Drawing.Size(200, 147)
        Me.ListBoxCertificate.TabIndex = 3
        '
        'frmCertificate
        '
        Me.AcceptButton = Me.btnValidCertificate
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancelCertificate
        Me.ClientSize = New System.Drawing.Size(216, 189)
        Me.ControlBox = False
        Me.Controls.Add(Me.ListBoxCertificate)
        Me.Controls.Add(Me.btnCancelCertificate)
        Me.Controls.Add(Me.btnValidCertificate)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(224, 216)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(224, 216)
        Me.Name = "frmCertificate"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Choose a certificate"
        Me.ResumeLayout(False)

    End Sub

End Class
