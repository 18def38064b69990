#Region "Imports"
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Threading
#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Control Declarations"
    '-----------------------------------------------------

    '-----------------------------------------------------
#End Region

End Class
