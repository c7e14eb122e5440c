' Builds Jet-style SQL against SequenciaImportacao, with dates written as #mm/dd/yyyy#.
' ObtemArquivo runs a query for one sequence and returns its critique code, verba, position
' strings and stored file. Consulta only returns SQL text: a union of the current and history
' tables filtered by calculation type and import date.
Imports SULibrary
Imports VBLibrary

Class clsSequenciaImportacaoDAL
  Implements clsSequenciaImportacao

  Public Function ObtemArquivo(ByVal partpCalculo As String, ByVal pardtImport As Date, ByVal parsqHabilitacao As Short, ByVal parnrSequencia As Short) As DAORecordset Implements clsSequenciaImportacao.ObtemArquivo
    Const clsDeclSQL As String = "SELECT cdCritica, cdVerba, poscdMatricula, possqContrato, ArqImportado " _
                               & "FROM SequenciaImportacao "
    Dim lstrSQL As String
    Dim lrecDAO As DAORecordset = Nothing
    Dim lrecTemp As DAORecordset

    lrecTemp = Nothing

    ' Only the first two chars of the calculation type are used, e.g. "123" filters on 12; the
    ' date is formatted month-first regardless of locale.
    lstrSQL = clsDeclSQL _
            & " WHERE tpCalculo = " & Val(Mid(partpCalculo, 1, 2)) _
            & "   AND dtImportacao = #" & VB6Methods.Format6(pardtImport, "mm/dd/yyyy", 0, 0) & "#" _
            & "   AND sqHabilitacao = " & CShort(parsqHabilitacao) _
            & "   AND nrSequencia = " & CShort(parnrSequencia) _
            & "   AND ArqImportado IS NOT NULL "

    ' Not of the result equals 0 only when supCreateRecordset returns True (-1); on any other
    ' result the function returns Nothing.
    If (Not supCreateRecordset(lstrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trSnapShot, glbPlataforma, lrecTemp)) = 0 Then
      lrecDAO = lrecTemp
      lrecTemp = Nothing
    End If

    Return lrecDAO
  End Function

  Public Function Consulta(ByVal partpCalculo As Short, ByVal pardtImport As Date, ByVal parsqHabilitacao As Short, ByVal parnrSequencia As Short) As String
    Dim lstrSQL As String = ""

    lstrSQL = "SELECT SI.dtImportacao, "
    lstrSQL = lstrSQL & "       SI.tpCalculo, "
    lstrSQL = lstrSQL & "       SI.sqHabilitacao, "
    lstrSQL = lstrSQL & "       SI.nrSequencia, "
    lstrSQL = lstrSQL & "       SI.dsSequencia, "
    lstrSQL = lstrSQL & "       SI.poscdMatricula, "
    lstrSQL = lstrSQL & "       SI.possqContrato "
    lstrSQL = lstrSQL & "  FROM SequenciaImportacao SI "
    lstrSQL = lstrSQL & " WHERE ArqImportado IS NOT NULL "

    ' A calculation type of zero or less drops that filter; Mid converts the Short to text, so
    ' only its first two digits count.
    If partpCalculo > 0 Then
      lstrSQL = lstrSQL & " AND tpCalculo = " & CStr(Val(Mid(partpCalculo, 1, 2)))
    End If

    ' Dates on or before #12/30/1899# drop the date filter, so both filters are optional.
    If pardtImport > #12/30/1899# Then
      lstrSQL = lstrSQL & " AND dtImportacao = #" & VB6Methods.Format6(pardtImport, "mm/dd/yyyy", 0, 0) & "#"
    End If

    ' The history columns are aliased to the current-table names so the union lines up; UNION also
    ' removes duplicate rows.
    lstrSQL = lstrSQL & " UNION "
    lstrSQL = lstrSQL & " SELECT SI.DATA_IMPORTACAO dtImportacao, "
    lstrSQL = lstrSQL & "        SI.TIPO_CALCULO tpCalculo, "
    lstrSQL = lstrSQL & "        SI.SEQUENCIA_HABILITACAO sqHabilitacao, "
    lstrSQL = lstrSQL & "        SI.NUMERO_SEQUENCIA nrSequencia, "
    lstrSQL = lstrSQL & "        SI.DESCRICAO_SEQUENCIA dsSequencia, "
    lstrSQL = lstrSQL & "        SI.POSICAO_CODIGO_MATRICULA poscdMatricula, "
    lstrSQL = lstrSQL & "        SI.POSICAO_SEQUENCIA_CONTRATO possqContrato "
    lstrSQL = lstrSQL & "   FROM SEQUENCIA_IMPORTACAO_HISTORICO SI "
    lstrSQL = lstrSQL & "  WHERE ARQUIVO_IMPORTADO IS NOT NULL "

    If partpCalculo > 0 Then
      lstrSQL = lstrSQL & " AND TIPO_CALCULO = " & CStr(Val(Mid(partpCalculo, 1, 2)))
    End If

    If pardtImport > #12/30/1899# Then
      lstrSQL = lstrSQL & " AND DATA_IMPORTACAO = #" & VB6Methods.Format6(pardtImport, "mm/dd/yyyy", 0, 0) & "#"
    End If

    ' Sorts by column position: dtImportacao, tpCalculo, nrSequencia, dsSequencia.
    lstrSQL = lstrSQL & " ORDER BY 1, 2, 4, 5 "

    Return lstrSQL
  End Function

End Class
