' Stand-in for the licence service that youhua.denglu asks; the real service cannot be had here.
' An HttpListener on 127.0.0.1 answers the SOAP call denglu with the refusal -1000, every time,
' so every run stays unregistered. Start: licence.exe [port] (28461 by default); stop: kill it.
Imports System.Net

Public Module licence
    Private tingzhu As HttpListener

    Sub Main(ByVal args() As String)
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 28461)
        Start(port)
        Console.WriteLine("licence stand-in listening on 127.0.0.1:" & port)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub Start(ByVal port As Integer)
        tingzhu = New HttpListener()
        tingzhu.Prefixes.Add("http://127.0.0.1:" & port & "/")
        tingzhu.Start()
        tingzhu.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Public Sub [Stop]()
        tingzhu.Close()
    End Sub

    ' denglu gets a SOAP reply whose dengluResult is -1000; any other call gets a SOAP fault.
    Private Sub Answer(ByVal ar As IAsyncResult)
        Dim c As HttpListenerContext
        Try
            c = tingzhu.EndGetContext(ar)
        Catch ex As Exception
            Return
        End Try
        tingzhu.BeginGetContext(AddressOf Answer, Nothing)
        Dim action As String = c.Request.Headers("SOAPAction")
        Dim body As String
        If action IsNot Nothing AndAlso action.Trim(""""c).EndsWith("/denglu") Then
            body = "<dengluResponse xmlns=""http://tempuri.org/""><dengluResult>-1000</dengluResult></dengluResponse>"
        Else
            c.Response.StatusCode = 500
            body = "<soap:Fault><faultcode>soap:Client</faultcode><faultstring>not served: " & action & "</faultstring></soap:Fault>"
        End If
        Dim bytes() As Byte = Text.Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" & body & "</soap:Body></soap:Envelope>")
        c.Response.ContentType = "text/xml; charset=utf-8"
        c.Response.OutputStream.Write(bytes, 0, bytes.Length)
        c.Response.Close()
    End Sub
End Module
