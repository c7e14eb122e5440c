' Records version 5110202 without schema changes; unless both version calls return True, the error
' message is shown.
Imports SULibrary
Imports VBLibrary

Module DatabaseUpgrade5110202
  Public Sub AtualizaVersao5110202()

    glbDtRef = LeDataReferencia()

    On Error GoTo LBL_ERR

    If supAtualizaVersao(VERSAO5110202, VERSAO5110202) = True Then
      If AtualizaVersaoEmpresa(VERSAO5110202, VERSAO5110202) = True Then
        Exit Sub
      End If
    End If

LBL_ERR:
    VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

  End Sub

End Module
