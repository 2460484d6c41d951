' Stand-in for the maker's activation web service (GerarCodigos, wServ_CodigosApp.asmx): answers
' the SOAP 1.1 calls ActivacaoPPC and ActivacaoPC on 127.0.0.1:<port> always with a refusal,
' a result text "-" followed by the message; it never returns a code.
Module ServidorActivacao

    Sub Main(ByVal Args() As String)
        Dim Servidor As New HttpListener
        Servidor.Prefixes.Add("http://127.0.0.1:" & Args(0) & "/")
        Servidor.Start()
        Console.WriteLine("Servidor de activação (recusa sempre) em http://127.0.0.1:" & Args(0) & "/")
        Do
            Dim Pedido As HttpListenerContext = Servidor.GetContext()
            Dim Metodo As String = Mid(Pedido.Request.Headers("SOAPAction") & "", InStrRev(Pedido.Request.Headers("SOAPAction") & "", "/") + 1).Trim(""""c)
            If Metodo = "ActivacaoPPC" Or Metodo = "ActivacaoPC" Then
                Dim Resposta As Byte() = Text.Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?>" &
                    "<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" &
                    "<" & Metodo & "Response xmlns=""http://tempuri.org/WebService_BD/GerarCod"">" &
                    "<" & Metodo & "Result>-Activação recusada pelo servidor / Activation refused by the server</" & Metodo & "Result>" &
                    "</" & Metodo & "Response></soap:Body></soap:Envelope>")
                Pedido.Response.ContentType = "text/xml; charset=utf-8"
                Pedido.Response.OutputStream.Write(Resposta, 0, Resposta.Length)
            Else
                Pedido.Response.StatusCode = 404
            End If
            Pedido.Response.Close()
        Loop
    End Sub

End Module
