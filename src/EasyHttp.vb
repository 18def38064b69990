Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Net
Imports System.Text

''' <summary>
''' Sends one HTTP request and returns the server's answer as text. A network or HTTP error
''' throws (WebException).
''' </summary>
Public Class EasyHttp

    Public Enum HTTPMethod
        HTTP_GET
        HTTP_POST
    End Enum

    ''' <summary>
    ''' With HTTP_POST the data is sent as the body (UTF-8) with the given content type, "text/xml"
    ''' when it is empty. With HTTP_GET the data is not sent.
    ''' </summary>
    Public Shared Function Send(ByVal url As String, ByVal data As String, ByVal method As HTTPMethod, ByVal contentType As String) As String
        Dim request As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
        If method = HTTPMethod.HTTP_POST Then
            Dim body As Byte() = Encoding.UTF8.GetBytes(data)
            request.Method = "POST"
            request.ContentType = If(contentType = "", "text/xml; charset=utf-8", contentType)
            request.ContentLength = body.Length
            Using stream As Stream = request.GetRequestStream()
                stream.Write(body, 0, body.Length)
            End Using
        Else
            request.Method = "GET"
        End If
        Using response As WebResponse = request.GetResponse()
            Using reader As New StreamReader(response.GetResponseStream())
                Return reader.ReadToEnd()
            End Using
        End Using
    End Function

End Class
