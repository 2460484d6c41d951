' Registration: the 30-day trial gate of the start (F_MenuPrincipal.Form_Load), then the
' registration form it opens (F_SerialNum), which refuses a wrong product code, online too.
Public Class LicencaTests

    'The start date set back 29 days (still in trial), then 30: the prompt, answered Yes, opens
    'F_SerialNum; a wrong code is refused by OK and by Online, and Cancelar ends the start
    <Fact>
    Public Sub AvaliacaoChegaAoMenuEPassados30DiasORegistoRecusaUmCodigoErrado()
        NaUI(Sub()
                 BaseDadosNova()
                 Try
                     For Each Dias As Integer In New Integer() {29, 30}
                         RegKeySoftwareQuerie.SetKeyValue("MT v2.1", Today.AddDays(-Dias).Day, "dd")
                         RegKeySoftwareQuerie.SetKeyValue("MT v2.1", Today.AddDays(-Dias).Month, "MM")
                         RegKeySoftwareQuerie.SetKeyValue("MT v2.1", Today.AddDays(-Dias).Year, "yyyy")
                         Responder(MsgBoxResult.Yes, MsgBoxResult.Ok, MsgBoxResult.Ok)
                         If Dias = 30 Then Quando(Of F_SerialNum)(Sub(s)
                                                                      s.txb_Cod1.Text = "1234" : s.txb_Cod2.Text = "12345" : s.txb_Cod3.Text = "12345"
                                                                      Tocar(s.pic_Ok)
                                                                      Tocar(s.pic_OnLine)
                                                                      Tocar(s.pic_Cancelar)
                                                                  End Sub)
                         Dim f As New F_MenuPrincipal
                         f.Show()
                         Bombear(4500)
                         If Dias = 29 Then
                             Assert.Same(f.MainMenu, f.Menu)
                             Assert.Empty(Mensagens)
                             f.Dispose()
                         Else
                             Dim Errado As String = "Código de Identificação do Produto Inválido!"
                             Assert.Equal(New String() {SubstituirTexto(LoadResGlobal.GetString("pt_UseLimite"), "MobileTeca", vbCrLf), Errado, Errado}, Mensagens.ToArray)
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

End Class
