' Shows an "Aguarde" progress window scaled 0 to 100 and advances it by one record for each
' Incrementa call. Construct it with the record total, call Incrementa once per record, then call
' Finaliza to hide the window.
Imports SULibrary
Imports VBLibrary

Public Class BarraProgresso
   Private glfContador As Integer
   Private glfBarraProgresso As clsProgresso
   Private glfUltimaColeta As Date
   Public Property TotalRegistros As Integer

   Private Sub ProcessaEventos()
      ' This runs at most once every 10 seconds, so the forced garbage collection and the event
      ' pumping do not happen on every record.
      If (Now - glfUltimaColeta).TotalSeconds > 10 Then
         glfUltimaColeta = Now
         GC.Collect()
         GC.WaitForPendingFinalizers()
         VB6Methods.DoEvents6()
      End If
   End Sub

   Public Sub New(parMensagem As String, parTotalRegistros As Integer)
      TotalRegistros = parTotalRegistros
      glfContador = 0
      glfUltimaColeta = Now
      glfBarraProgresso = New clsProgresso
      With glfBarraProgresso
         .BarraProgressoVisivel = True
         .BotaoCancela = False
         .TipoImagem = enuImagemProgresso.enuAguarde
         .Titulo = "Aguarde"
         .Mensagem(1) = parMensagem
         .ValorMinimo = 0
         .ValorMaximo = 100
         .Valor = 0
      End With
      glfBarraProgresso.MostraJanela()
   End Sub

   Public Sub Incrementa()
      glfContador += 1
      ' This gives the integer percentage of records done. For example, 3 of 8 gives 300 \ 8 = 37.
      ' TotalRegistros must be nonzero.
      glfBarraProgresso.Valor = CShort(glfContador * 100 \ TotalRegistros)
      ProcessaEventos()
   End Sub

   Public Sub Finaliza()
      glfBarraProgresso.EscondeJanela()
   End Sub

End Class
