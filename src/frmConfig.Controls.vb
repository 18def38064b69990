Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System
Imports System.Drawing.Printing
Imports System.DirectoryServices
Imports System.Management
Partial Public Class frmConfig
	Inherits System.Windows.Forms.Form
#Region "Controls"
#End Region

End Class
