' Registration and activation: the 30-day trial gate of the start (F_MenuPrincipal.Form_Load),
' then the checks that refuse a wrong product code, a wrong activation code and, through
' GerarCodigos, the activation server (the stand-in, started here on a free port).
Public Class LicencaTests

    'The start date set back 29 days (still in trial), then 30 (the prompt, answered No)
    <Fact>
    Public Sub AvaliacaoChegaAoMenuEPassados30DiasPedeORegisto()
        NaUI(Sub()
                 BaseDadosNova()
                 Try
                     For Each Dias As Integer In New Integer() {29, 30}
                         RegKeySoftwareQuerie.SetKeyValue("MT v2.1", Today.AddDays(-Dias).Day, "dd")
                         RegKeySoftwareQuerie.SetKeyValue("MT v2.1", Today.AddDays(-Dias).Month, "MM")
                         RegKeySoftwareQuerie.SetKeyValue("MT v2.1", Today.AddDays(-Dias).Year, "yyyy")
                         Responder(MsgBoxResult.No)
                         Dim f As New F_MenuPrincipal
                         f.Show()
                         Bombear(4500)
                         If Dias = 29 Then
                             Assert.Same(f.MainMenu, f.Menu)
                             Assert.Empty(Mensagens)
                             f.Dispose()
                         Else
                             Assert.Equal(SubstituirTexto(LoadResGlobal.GetString("pt_UseLimite"), "MobileTeca", vbCrLf), Assert.Single(Mensagens))
                             Assert.True(f.IsDisposed)
                         End If
                     Next
                 Finally
                     'As a fresh start leaves it: start date today, not blocked
                     Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Querie\MT v2.1", True).DeleteValue("dd")
                     RegistryKeys()
                 End Try
             End Sub)
    End Sub

    <Fact>
    Public Sub CodigosErradosEActivacaoOnlineSaoRecusados()
        NaUI(Sub()
                 BaseDadosNova()
                 Assert.False(ValidarSerialNumber("", True))
                 Assert.False(ValidarSerialNumber("1234-12345-12345", True))
                 Assert.False(ValidarSerialNumber("2839-12345-12345", True))
                 Assert.False(ValidarSerialNumber("2839-ABCDE-12345", True))
                 Assert.False(ValidarActiveNumber(""))
                 Assert.False(ValidarActiveNumber("ABCDEF-1234"))
                 Assert.Equal("", gProdID)
                 Assert.Equal("-", gActiveID)

                 Dim Livre As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
                 Livre.Start()
                 Dim Porta As Integer = CType(Livre.LocalEndpoint, Net.IPEndPoint).Port
                 Livre.Stop()
                 Dim Servidor As Process = Process.Start(New ProcessStartInfo(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ActivationServer.exe"), CStr(Porta)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
                 Try
                     Servidor.StandardOutput.ReadLine()
                     Dim Server As New ws_Activacao.GerarCodigos
                     Server.Url = "http://127.0.0.1:" & Porta & "/ws/activar/wServ_CodigosApp.asmx"
                     Server.Timeout = 5000
                     Assert.Matches("^-.", Server.ActivacaoPPC(CalcularID(), gProdID, "2839", CShort("3")))
                 Finally
                     Servidor.Kill()
                 End Try
             End Sub)
    End Sub

End Class
