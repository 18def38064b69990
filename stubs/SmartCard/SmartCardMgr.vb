' Stand-in for the smart card library (SmartCardLib) that frmMain uses to log on by certificate.
' The inserted card's certificates are named by VA_STUB_CARD_CERTS (friendly names separated by ';',
' empty or unset = no card); SignChallenge signs a challenge with one of them.
Imports System.Security.Cryptography
Imports System.Text

Namespace Global.SmartCardLib
    Public Interface SmartCardMgr
        ' The certificates of the inserted card, indexed from 1.
        ReadOnly Property Certificates As Collection
        Function SignChallenge(ByVal context As Integer, ByVal challenge As String) As String
    End Interface

    Public Interface ICertificate
        ' Handle of the certificate on the card.
        ReadOnly Property Context As Integer
        ReadOnly Property FriendlyName As String
    End Interface

    Public Class SmartCardMgrClass
        Implements SmartCardMgr

        Public ReadOnly Property Certificates As Collection Implements SmartCardMgr.Certificates
            Get
                Dim list As New Collection
                Dim names As String = Environment.GetEnvironmentVariable("VA_STUB_CARD_CERTS")
                For Each name As String In If(names, "").Split(";"c)
                    If name.Trim() <> "" Then list.Add(New ClsSmartCard(list.Count + 1, name.Trim()))
                Next
                Return list
            End Get
        End Property

        ' SHA-256 (hex) of "<context>:<challenge>"; a context that is not on the card throws.
        Public Function SignChallenge(ByVal context As Integer, ByVal challenge As String) As String Implements SmartCardMgr.SignChallenge
            If context < 1 OrElse context > Certificates.Count Then Throw New ArgumentException("No certificate with this context on the card")
            Using sha As SHA256 = SHA256.Create()
                Dim hash As Byte() = sha.ComputeHash(Encoding.UTF8.GetBytes(context & ":" & challenge))
                Return BitConverter.ToString(hash).Replace("-", "").ToLowerInvariant()
            End Using
        End Function
    End Class

    ' A certificate of the card.
    Public Class ClsSmartCard
        Implements ICertificate

        Private ReadOnly certContext As Integer
        Private ReadOnly certName As String

        Public Sub New(ByVal context As Integer, ByVal friendlyName As String)
            certContext = context
            certName = friendlyName
        End Sub

        Public ReadOnly Property Context As Integer Implements ICertificate.Context
            Get
                Return certContext
            End Get
        End Property

        Public ReadOnly Property FriendlyName As String Implements ICertificate.FriendlyName
            Get
                Return certName
            End Get
        End Property
    End Class
End Namespace
