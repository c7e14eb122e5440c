' Runs supAtualizaVersao and AtualizaVersaoEmpresa with 5130102; unless both return True, control
' falls into the translated critical message.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Module Version5130102Update

   Sub AtualizaVersao5130102()
      On Error GoTo Erro_Atualizacao
      If supAtualizaVersao(5130102, 5130102) Then
         If AtualizaVersaoEmpresa(5130102, 5130102) Then
            Exit Sub
         End If
      End If
Erro_Atualizacao:
      MsgBox6(supRetornaErroTraduzido(Err, True), vbCritical, Nothing)
   End Sub

End Module
