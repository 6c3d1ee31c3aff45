' Stand-in for the Internet session that IE's WebBrowser and urlmon share on Windows (WinINet):
' one cookie store for the WebBrowser stand-in and URLDownloadToFile, so the downloads ride on the
' login. With the environment variable EQSL_URL set (e.g. http://127.0.0.1:8787), URLs to
' www.eqsl.cc (http or https, any case) go to that server instead; the program's URLs stay as
' written.
Imports System.Net
Imports System.IO

Module EqslHttp
    Public ReadOnly Cookies As New CookieContainer

    ''' <summary>
    ''' url with http(s)://www.eqsl.cc replaced by EQSL_URL when that is set.
    ''' </summary>
    Public Function MapUrl(ByVal url As String) As String
        Dim target As String = Environment.GetEnvironmentVariable("EQSL_URL")
        If String.IsNullOrEmpty(target) Then Return url
        Return System.Text.RegularExpressions.Regex.Replace(url, "^https?://www\.eqsl\.cc", target.TrimEnd("/"c), System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' Sends the request with the shared cookies; returns the body and sets finalUrl to the address
    ''' answered (after redirects). Throws WebException on a failure.
    ''' </summary>
    Public Function Fetch(ByVal url As String, ByRef finalUrl As Uri, Optional ByVal method As String = "GET", Optional ByVal body As Byte() = Nothing, Optional ByVal contentType As String = Nothing) As Byte()
        Dim req As HttpWebRequest = CType(WebRequest.Create(MapUrl(url)), HttpWebRequest)
        req.CookieContainer = Cookies
        req.Method = method
        req.AllowAutoRedirect = True
        If body IsNot Nothing Then
            req.ContentType = contentType
            req.ContentLength = body.Length
            Using s As Stream = req.GetRequestStream()
                s.Write(body, 0, body.Length)
            End Using
        End If
        Using resp As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse), s As Stream = resp.GetResponseStream(), ms As New MemoryStream
            s.CopyTo(ms)
            finalUrl = resp.ResponseUri
            Return ms.ToArray
        End Using
    End Function
End Module
