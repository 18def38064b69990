Option Strict Off
Option Explicit On

''' <summary>
''' A smart-card certificate chosen for logon: the card's context handed to the logon and to the
''' challenge signature, shown in lists by its friendly name.
''' </summary>
Public Class Certificate

    Private ReadOnly m_FriendlyName As String

    Public ReadOnly Property Context As Object

    Public Sub New(ByVal context As Object, ByVal friendlyName As String)
        Me.Context = context
        m_FriendlyName = friendlyName
    End Sub

    Public Overrides Function ToString() As String
        Return m_FriendlyName
    End Function

End Class
