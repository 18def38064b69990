' Stand-in for the VB6 compatibility library (assembly Microsoft.VisualBasic.Compatibility): VB6.Format and
' the pixel / twip conversions. The callers reach these as VB6.Format (a member of a module of the VB6
' namespace) and, through Imports Microsoft.VisualBasic.Compatibility.VB6.Support, unqualified.

' Above the framework's 10.0.0.0: the SDK's reference conflict check keeps the higher version, so the
' project compiles against this assembly rather than the reference assemblies' library of the same name.
<Assembly: System.Reflection.AssemblyVersion("10.0.0.1")>

Namespace Global.Microsoft.VisualBasic.Compatibility.VB6
    Public Module Support
        Private Const TwipsPerInch As Double = 1440

        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            Return Strings.Format(Expression, Style)
        End Function

        Public Function PixelsToTwipsX(ByVal X As Double) As Double
            Return X * TwipsPerInch / ScreenDpi(True)
        End Function

        Public Function PixelsToTwipsY(ByVal Y As Double) As Double
            Return Y * TwipsPerInch / ScreenDpi(False)
        End Function

        Public Function TwipsToPixelsX(ByVal X As Double) As Double
            Return X * ScreenDpi(True) / TwipsPerInch
        End Function

        Public Function TwipsToPixelsY(ByVal Y As Double) As Double
            Return Y * ScreenDpi(False) / TwipsPerInch
        End Function

        ' Dots per inch of the screen (96 gives 15 twips per pixel).
        Private Function ScreenDpi(ByVal horizontal As Boolean) As Double
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Return If(horizontal, g.DpiX, g.DpiY)
            End Using
        End Function
    End Module
End Namespace
