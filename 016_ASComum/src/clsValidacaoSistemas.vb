Imports SULibrary

Partial Public Class clsValidacao

  ''' <summary>
  ''' Checks the tables registered for the system (by AdicionaTabela) in its database and, with
  ''' pValidarSistemasIntegrados, the tables registered for each system integrated with it in
  ''' that system's database. Each table that still holds rows adds its message to sMsg (one per
  ''' line) and makes the result False; one registered to show its rows sets
  ''' pMostraValidacaoGrid. True when no table holds rows.
  ''' </summary>
  Private Function ValidacaoRecursivaPorSistema(ByVal pSistema As clsSistema, ByRef sMsg As String, ByVal pValidarSistemasIntegrados As Boolean,
                                                ByRef pMostraValidacaoGrid As Boolean) As Boolean
    If pSistema Is Nothing Then Return False
    Dim valido = True

    cTabelas.MoveFirst()
    Do While Not cTabelas.EOF
      If cTabelas.FieldByName("SISTEMA").AsInteger = pSistema.Sistema Then
        cTabelas.SaveIndex()
        Dim mostra = cTabelas.FieldByName("MOSTRAREGISTROS").AsBoolean
        Dim texto = cTabelas.FieldByName("TEXTOMENSAGEM").AsString
        If PossuiRegistro(pSistema, cTabelas.FieldByName("TABELA").AsString, cTabelas.FieldByName("WHERE").AsString,
                          cTabelas.FieldByName("SELECT").AsString, mostra) Then
          valido = False
          sMsg = sMsg & If(sMsg = "", "", vbCrLf) & texto
          If mostra Then pMostraValidacaoGrid = True
        End If
        cTabelas.LoadIndex()
      End If
      cTabelas.MoveNext()
    Loop

    If pValidarSistemasIntegrados Then
      For Each integrado In New clsSistema() {pSistema.IntegracaoAF, pSistema.IntegracaoCM, pSistema.IntegracaoLC, pSistema.IntegracaoPP}
        If integrado IsNot Nothing AndAlso integrado.Integrado AndAlso integrado.Sistema <> pSistema.Sistema Then
          If Not ValidacaoRecursivaPorSistema(integrado, sMsg, False, pMostraValidacaoGrid) Then valido = False
        End If
      Next
    End If

    Return valido
  End Function

End Class
