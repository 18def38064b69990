' Lets the user pick a Certificate from ListBoxCertificate and passes the choice to the main form.
' Confirming with the button or by double-clicking writes the selected item into
' frmMain.DefInstance.certif and closes with OK, or with Cancel when nothing is selected. The
' cancel button closes with Cancel and leaves certif as it was.
Option Strict Off
Option Explicit On
Partial Public Class frmCertificate
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' With nothing selected, certif is set to Nothing and the result is Cancel.
    ''' </summary>
    Private Sub btnValidCertificate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidCertificate.Click
        frmMain.DefInstance.certif = CType(ListBoxCertificate.SelectedItem, Certificate)
        Me.DialogResult = If(ListBoxCertificate.SelectedItem Is Nothing, Windows.Forms.DialogResult.Cancel, Windows.Forms.DialogResult.OK)
        Me.Close()
    End Sub

    Private Sub btnCancelCertificate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelCertificate.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ListBoxCertificate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxCertificate.SelectedIndexChanged
    End Sub

    Private Sub ListBoxCertificate_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxCertificate.DoubleClick
        ' Double-clicking gives exactly the same result as the confirm button, so a change to one
        ' of these handlers must be made in the other as well.
        frmMain.DefInstance.certif = CType(ListBoxCertificate.SelectedItem, Certificate)
        Me.DialogResult = If(ListBoxCertificate.SelectedItem Is Nothing, Windows.Forms.DialogResult.Cancel, Windows.Forms.DialogResult.OK)
        Me.Close()
    End Sub

End Class
