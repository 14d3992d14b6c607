' Stand-in for MSXML2's XMLHTTP 3.0, a COM class that can't be had here: CreateObject finds it by its
' ProgId. It sends the request for real through .NET's HTTP client, with the user and password as
' credentials, and gives back the answer's text.
Imports System.IO
Imports System.Net
Imports System.Runtime.InteropServices

Namespace MSXML2

    <ProgId("MSXML2.XMLHTTP.3.0")> _
    Public Class XMLHTTP
        Private wrRequest As HttpWebRequest

        Public ReadOnly Property responseText() As String = ""

        Public Sub open(ByVal bstrMethod As String, ByVal bstrUrl As String, ByVal varAsync As Boolean, ByVal bstrUser As String, ByVal bstrPassword As String)
            wrRequest = CType(WebRequest.Create(bstrUrl), HttpWebRequest)
            wrRequest.Method = bstrMethod
            wrRequest.Credentials = New NetworkCredential(bstrUser, bstrPassword)
        End Sub

        Public Sub send(ByVal varBody As Byte())
            Using sBody As Stream = wrRequest.GetRequestStream()
                sBody.Write(varBody, 0, varBody.Length)
            End Using
            Using wrResponse As WebResponse = wrRequest.GetResponse(), srAnswer As New StreamReader(wrResponse.GetResponseStream())
                _responseText = srAnswer.ReadToEnd()
            End Using
        End Sub
    End Class

End Namespace
