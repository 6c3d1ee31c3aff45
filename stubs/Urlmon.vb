' Stand-in for urlmon.dll's URLDownloadToFile, which is not on this machine: downloads szURL
' into the file szFileName through the shared session (EqslHttp), so it rides on the login.
' Returns 0 on success and a non-zero code on failure, as the Windows call does.
Module Urlmon
    Public Function URLDownloadToFile(ByVal pCaller As Integer, ByVal szURL As String, ByVal szFileName As String, ByVal dwReserved As Integer, ByVal lpfnCB As Integer) As Integer
        Try
            Dim answered As Uri = Nothing
            Dim data As Byte() = EqslHttp.Fetch(szURL, answered)
            System.IO.File.WriteAllBytes(szFileName, data)
            Return 0
        Catch ex As System.Net.WebException
            Return &H800C0005   ' INET_E_RESOURCE_NOT_FOUND
        Catch ex As System.IO.IOException
            Return &H800C0005
        End Try
    End Function
End Module
