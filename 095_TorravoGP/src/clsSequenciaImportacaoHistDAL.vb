' Reads one sequence from SEQUENCIA_IMPORTACAO_HISTORICO, aliasing columns to the current-table
' names so GeraArquivoRetorno can read cdCritica, cdVerba and ArqImportado the same way. It
' returns Nothing when the query fails.
Imports SULibrary
Imports VBLibrary

Class clsSequenciaImportacaoHistDAL
  Implements clsSequenciaImportacao

  Public Function ObtemArquivo(ByVal partpCalculo As String, ByVal pardtImport As Date, ByVal parsqHabilitacao As Short, ByVal parnrSequencia As Short) As DAORecordset Implements clsSequenciaImportacao.ObtemArquivo
    Dim lrecTemp As DAORecordset
    Const clsDeclSQL As String = "SELECT CODIGO_CRITICA AS cdCritica, ID_VERBA as cdVerba, ARQUIVO_IMPORTADO AS ArqImportado FROM SEQUENCIA_IMPORTACAO_HISTORICO "


    lrecTemp = Nothing

    ' Same filters as the current-table DAL; only the first two chars of the calculation type are
    ' used.
    If (Not supCreateRecordset(clsDeclSQL & " WHERE TIPO_CALCULO =" & Val(Mid(partpCalculo, 1, 2)) & "   AND DATA_IMPORTACAO = #" & VB6Methods.Format6(pardtImport, "mm/dd/yyyy", 0, 0) & "#" & "   AND SEQUENCIA_HABILITACAO =" & parsqHabilitacao & "   AND NUMERO_SEQUENCIA =" & parnrSequencia & "   AND ARQUIVO_IMPORTADO IS NOT NULL ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, lrecTemp)) = 0 Then
      ObtemArquivo = lrecTemp
      lrecTemp = Nothing
    End If
  End Function
End Class
