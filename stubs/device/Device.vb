' Stand-in for the router that FirmUpgrade updates: an HTTP server on 127.0.0.1 only.
' GET /info answers AP=, MDM= and Battery= lines; POST /update?ver=V with a non-empty body
' makes V its AP version. Arguments: port, AP version, MDM version, battery percent.
Public Module Device
    Sub Main(ByVal args() As String)
        Start(CInt(args(0)), args(1), args(2), args(3))
        Console.WriteLine("Device stand-in on http://127.0.0.1:" & args(0) & "/")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Function Start(ByVal port As Integer, ByVal ap As String, ByVal mdm As String, ByVal battery As String) As HttpListener
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        listener.Start()
        Dim serve As New Threading.Thread(
            Sub()
                While listener.IsListening
                    Try
                        Dim ctx As HttpListenerContext = listener.GetContext()
                        Dim answer As String = ""
                        If ctx.Request.Url.AbsolutePath = "/info" Then
                            answer = "AP=" & ap & vbCrLf & "MDM=" & mdm & vbCrLf & "Battery=" & battery & vbCrLf
                        ElseIf ctx.Request.HttpMethod = "POST" AndAlso ctx.Request.Url.AbsolutePath = "/update" Then
                            Dim body As New IO.MemoryStream
                            ctx.Request.InputStream.CopyTo(body)
                            If body.Length > 0 Then ap = ctx.Request.QueryString("ver") Else ctx.Response.StatusCode = 400
                        Else
                            ctx.Response.StatusCode = 404
                        End If
                        Dim bytes() As Byte = Text.Encoding.ASCII.GetBytes(answer)
                        ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                        ctx.Response.Close()
                    Catch ex As Exception
                        ' The listener was stopped, or the caller went away.
                    End Try
                End While
            End Sub)
        serve.IsBackground = True
        serve.Start()
        Return listener
    End Function
End Module
