' Runs supAtualizaVersao and AtualizaVersaoEmpresa with 5130101; unless both return True, control
' falls into the translated critical message.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Module Version5130101Update

   Sub AtualizaVersao5130101()
      On Error GoTo Erro_Atualizacao
      If supAtualizaVersao(5130101, 5130101) Then
         If AtualizaVersaoEmpresa(5130101, 5130101) Then
            Exit Sub
         End If
      End If
Erro_Atualizacao:
      MsgBox6(supRetornaErroTraduzido(Err, True), vbCritical, Nothing)
   End Sub

End Module
