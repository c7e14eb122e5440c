Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Module VersionUpdate5140500
  '----------------------------------------------------------------------------
  '  AtualizaVersao5140500
  '
  '  Executa as alterações ocorridas na versão 5.14.05.00
  '
  '----------------------------------------------------------------------------
  Public Sub AtualizaVersao5140500()

    On Error GoTo Erro_AtualizaVersao5140500


    '---------------------
    ' COMANDO SQL
    '---------------------

    If Not supAtualizaVersao(5140500, 5140500) Then Exit Sub
    If Not AtualizaVersaoEmpresa(5140500, 5140500) Then Exit Sub

    Exit Sub

' Any runtime error raised above ends up here and is shown as a translated critical message.
Erro_AtualizaVersao5140500:

    MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

  End Sub

End Module
