' Decides whether a verba code is the destination of a pension-deduction mapping for a given
' competency, registration, contract and employment link. It builds one of four SQL queries, runs
' it through supExisteSQL, and returns that result. The query depends on two things: whether
' EhFundoPrevidenciaINSS holds, and whether the competency equals glbDtRef (current tables) or not
' (the _HISTORICO tables keyed by year and month). On a match it also sets the module field
' lofIndicadorDesconto.
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Partial Module modSIAPC2018

  ''' <summary>
  ''' Written only when EhVerbaDestinoPrevidencia finds a match, so after a miss it keeps whatever
  ''' an earlier call stored.
  ''' </summary>
  Private lofIndicadorDesconto As Short

  Private Function EhVerbaDestinoPrevidencia(pardtCompetencia As String, parcdMatricula As Integer, parsqContrato As Short, parcdVinculoEmpregaticio As Short, parcdVerba As Short) As Boolean
    Dim lclsSQL As String = ""
    Dim lbytMudanca As Boolean = False

    ' In the INSS-fund case, the origin verbas are the fixed set 1110, 1111 and 1160, and no
    ' per-registration fund history is consulted.
    If EhFundoPrevidenciaINSS(parcdVinculoEmpregaticio, pardtCompetencia) Then
      If pardtCompetencia = glbDtRef Then
        lclsSQL = "Select cdVerbaorigem, cdVerbaDestino "
        lclsSQL = lclsSQL & " FROM VINCULOEMPREGATICIOVERBA  "
        lclsSQL = lclsSQL & " WHERE cdVerbaOrigem In (1110,1111 ,1160) "
        lclsSQL = lclsSQL & " And cdVerbaDestino = " & CStr(parcdVerba)
        ' Listing 0 alongside the given link also matches mapping rows stored under link 0.
        lclsSQL = lclsSQL & " And cdVinculoEmpregaticio In (0," & CStr(parcdVinculoEmpregaticio) & ")"
      Else
        lclsSQL = "Select cdVerbaorigem, cdVerbaDestino "
        lclsSQL = lclsSQL & " FROM VINCULOEMPREGATICIOVERBA_HISTORICO  "
        lclsSQL = lclsSQL & " WHERE cdVerbaOrigem In (1110,1111 ,1160) "
        ' The year and month come from parsing the competency string; a competency parsed as March
        ' 2018 gives nrAno = 2018 and nrMes = 3.
        lclsSQL = lclsSQL & " And nrAno = " & CStr(Year(CDate(pardtCompetencia)))
        lclsSQL = lclsSQL & " And nrMes = " & CStr(Month(CDate(pardtCompetencia)))
        lclsSQL = lclsSQL & " And cdVerbaDestino = " & CStr(parcdVerba)
        lclsSQL = lclsSQL & " And cdVinculoEmpregaticio In (0," & CStr(parcdVinculoEmpregaticio) & ")"
      End If
      ' Remembers that this branch was taken so that a match yields indicator 3 instead of 2.
      lbytMudanca = True
    ElseIf pardtCompetencia = glbDtRef Then
      lclsSQL = "Select TFP.*"
      lclsSQL = lclsSQL & " FROM HISTORICOFUNDOPREVIDENCIA HFP"
      lclsSQL = lclsSQL & "  INNER JOIN TIPOFUNDOPREVIDENCIA TFP On (TFP.cdFundoPrevidencia = HFP.cdFundoPrevidencia)"
      lclsSQL = lclsSQL & "  INNER JOIN VINCULOEMPREGATICIOVERBA VE On (VE.cdVerbaDestino = " & CStr(parcdVerba)
      ' Here the origin verbas are the fund type's own folha, férias and 13º discount verbas
      ' rather than a fixed list.
      lclsSQL = lclsSQL & "                                   And VE.cdVerbaOrigem In (TFP.cdVerbaDescFolha, TFP.cdVerbaDescFerias, TFP.cdVerbaDesc13Slr)"
      lclsSQL = lclsSQL & "                                   And VE.cdVinculoEmpregaticio In (0," & CStr(parcdVinculoEmpregaticio) & "))"
      lclsSQL = lclsSQL & "Where HFP.cdMatricula = " & CStr(parcdMatricula)
      lclsSQL = lclsSQL & "   And HFP.sqContrato = " & CStr(parsqContrato)
      lclsSQL = lclsSQL & "   And HFP.cdFundoPrevidencia > 0"
      ' The date is emitted month-first inside # delimiters, and a null dtFim is treated as
      ' 12/31/2999, so an open-ended fund period always covers the competency.
      lclsSQL = lclsSQL & "   And #" & Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#  BETWEEN HFP.dtInicio And COALESCE(HFP.dtFim, '12/31/2999')"
      lclsSQL = lclsSQL & "   AND TFP.cdTipoPlano IN (1, 2)"
    Else
      lclsSQL = "SELECT TFP.*"
      lclsSQL = lclsSQL & " FROM HISTORICOFUNDOPREVIDENCIA HFP"
      ' Fund type and mapping both come from the snapshot for the competency's month, while
      ' HISTORICOFUNDOPREVIDENCIA is still filtered by its date range.
      lclsSQL = lclsSQL & "  INNER JOIN TIPOFUNDOPREVIDENCIA_HISTORICO TFP ON (TFP.cdFundoPrevidencia = HFP.cdFundoPrevidencia"
      lclsSQL = lclsSQL & "                                                      AND TFP.nrAno = " & CStr(Year(CDate(pardtCompetencia)))
      lclsSQL = lclsSQL & "                                                      AND TFP.nrMes = " & CStr(Month(CDate(pardtCompetencia))) & ")"
      lclsSQL = lclsSQL & "  INNER JOIN VINCULOEMPREGATICIOVERBA_HISTORICO VE ON (VE.cdVerbaDestino = " & CStr(parcdVerba)
      lclsSQL = lclsSQL & "                                   AND VE.cdVerbaOrigem IN (TFP.cdVerbaDescFolha, TFP.cdVerbaDescFerias, TFP.cdVerbaDesc13Slr)"
      lclsSQL = lclsSQL & "                                   AND VE.nrAno = " & CStr(Year(CDate(pardtCompetencia))) & " And VE.nrMes = " & CStr(Month(CDate(pardtCompetencia)))
      lclsSQL = lclsSQL & "                                   And VE.cdVinculoEmpregaticio IN (0," & CStr(parcdVinculoEmpregaticio) & "))"
      lclsSQL = lclsSQL & "Where HFP.cdMatricula = " & CStr(parcdMatricula)
      lclsSQL = lclsSQL & "   AND HFP.sqContrato = " & CStr(parsqContrato)
      lclsSQL = lclsSQL & "   AND HFP.cdFundoPrevidencia > 0"
      lclsSQL = lclsSQL & "   AND #" & Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#  BETWEEN HFP.dtInicio AND COALESCE(HFP.dtFim, '12/31/2999')"
      lclsSQL = lclsSQL & "   AND TFP.cdTipoPlano IN (1, 2)"
    End If
    EhVerbaDestinoPrevidencia = supExisteSQL(lclsSQL, 0, glbDatabaseEmpresaODBC)
    If EhVerbaDestinoPrevidencia Then
      If lbytMudanca Then
        ' A match is 3 from the INSS branch and 2 from either fund-history branch.
        lofIndicadorDesconto = 3
      Else
        lofIndicadorDesconto = 2
      End If
    End If
  End Function

End Module
