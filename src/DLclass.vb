' Fetches the text at Urli, through the configured proxy when one is set, leaving the body wrapped
' in double quotes in strTexT1 or the error message in TMP1. IsReady is false while DL runs and
' true afterward either way, so a caller polling it knows those fields are final.
Imports System.Net

Public Class DLclass
    Public Urli As String
    Public strTexT1 As String
    Public TMP1 As String
    Public IsReady As Boolean
    Public Sub DL()
        IsReady = False
        TMP1 = ""
        Try
            Dim tmpWebReq = WebRequest.Create(Urli)
            ' The proxy is used only when it is enabled, has a non-blank name and has a positive
            ' port.
            If Config.UseProxy And Trim(Config.ProxyName) <> "" And Config.ProxyPort > 0 Then
                Dim webp1 = New WebProxy(Trim(Config.ProxyName), Config.ProxyPort)
                webp1.Credentials = New NetworkCredential(Trim(Config.ProxyUsername), Trim(Config.ProxyPassword))
                tmpWebReq.Proxy = webp1

            End If

            strTexT1 = ""
            DirectCast(tmpWebReq, HttpWebRequest).UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1; .NET CLR 1.1.4322; .NET CLR 2.0.50727)"
            Using tmpWebRes = tmpWebReq.GetResponse
                ' ASCII decoding turns any non-ASCII byte into a question mark.
                Using tmpReader = New System.IO.StreamReader(tmpWebRes.GetResponseStream, System.Text.Encoding.ASCII)
                    strTexT1 = """" & tmpReader.ReadToEnd & """"
                End Using
            End Using

            TMP1 = ""

        Catch ex As Exception
            Call Log(ex.Message)
            TMP1 = ex.Message
        Finally
            IsReady = True
        End Try

    End Sub

End Class
