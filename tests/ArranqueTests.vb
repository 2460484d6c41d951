' The start job: F_MenuPrincipal's own start (Form_Load) on an empty folder, as the program runs it.
Public Class ArranqueTests

    <Fact>
    Public Sub ArranqueCriaABaseEChegaAoMenuPrincipal()
        NaUI(Sub()
                 BaseDadosNova()
                 QuerieDBCE.Close()
                 IO.File.Delete(GetAppPath() & "Q_MOBILETECA_BDSQLCE.sdf")
                 Responder()
                 Dim f As New F_MenuPrincipal
                 f.Show()
                 Assert.Null(f.Menu)
                 Bombear(4500)
                 Assert.Same(f.MainMenu, f.Menu)
                 Assert.True(f.Visible)
                 Assert.Empty(Mensagens)
                 Assert.Equal("pt", AppIdioma)
                 Assert.Equal(26L, Valor("SELECT COUNT(1) FROM sqlite_master WHERE type = 'table'"))
                 Assert.Equal(LoadResGlobal.GetString("pt_Livros"), f.mnu_Livros.Text)
                 f.Dispose()
             End Sub)
    End Sub

    'A second start while a first copy (its own process) runs: the second says goodbye and ends,
    'the first goes on
    <Fact>
    Public Sub SegundoArranqueTerminaEDeixaOPrimeiro()
        NaUI(Sub()
                 BaseDadosNova()
                 Dim Primeiro As Process = Process.Start(New ProcessStartInfo("mono", """" & GetAppPath() & "MobileTecaV2.exe""") With {.UseShellExecute = False})
                 Try
                     Bombear(500)
                     Dim f As New F_MenuPrincipal
                     f.Show()
                     Bombear(4500)
                     Assert.True(f.IsDisposed)
                     Assert.False(Primeiro.HasExited)
                 Finally
                     Primeiro.Kill()
                 End Try
             End Sub)
    End Sub

End Class
