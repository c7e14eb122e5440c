' Answers yes/no questions about payroll verbas and employment links by building SQL text and
' passing it to supExisteSQL against glbDatabaseEmpresaODBC; only whether the query matches is
' used. Every function except EhPlanoSaude picks its tables by comparing the competência with
' glbDtRef. When they are equal it reads the live tables, and otherwise the _HISTORICO snapshots
' filtered by year and month or by DT_COMPETENCIA. Results come back as "S"/"N" strings, Booleans
' or a TipoDePrevidencia value. EhVerbaDestinoIRRF also writes the shared lofIndicadorDesconto
' when it finds a match.
Option Explicit On
Option Strict On
Imports SULibrary
Imports VBLibrary

Partial Module modSIAPC2018

    ''' <summary>
    ''' Retorna se a verba possui incidencia no calculo de RPPS
    ''' </summary>
    Private Function BuscarIndicadorIncidenciaRPPS(ByVal pardtCompetencia As Date, ByVal parcdMatricula As Integer, ByVal parsqContrato As Short, ByVal parcdVerba As Integer) As String

        Dim lsqlRPPS As String = ""
        ' Starts as a blank, but both branches of the check below overwrite it, so callers only
        ' ever get "S" or "N".
        Dim Resultado As String = " "

        ' Compares Date values, so glbDtRef must convert with CDate. Equal means the live tables,
        ' and any other competência reads the monthly snapshots.
        If pardtCompetencia = CDate(glbDtRef) Then
            lsqlRPPS = "SELECT VI.cdVerba"
            lsqlRPPS = lsqlRPPS & " FROM HISTORICOFUNDOPREVIDENCIA HFP"
            ' Only funds whose plan type is 1 or 2 take part, and the fund must be the one
            ' recorded in the contract's fund history.
            lsqlRPPS = lsqlRPPS & "      INNER JOIN TIPOFUNDOPREVIDENCIA TF ON(TF.cdFundoPrevidencia = HFP.cdFundoPrevidencia"
            lsqlRPPS = lsqlRPPS & "                                    AND TF.cdTipoPlano IN (1,2)"
            lsqlRPPS = lsqlRPPS & "                                    AND TF.cdFundoPrevidencia = HFP.cdFundoPrevidencia"
            lsqlRPPS = lsqlRPPS & "                                    )"
            ' A verba counts as RPPS-incident when it belongs to an incidence that feeds one of
            ' the fund's base verbas for payroll, vacation or 13th salary.
            lsqlRPPS = lsqlRPPS & "      INNER JOIN INCIDENCIACALCULO IC ON (IC.CdVerba in (TF.cdVerbaBaseFolha, TF.cdVerbaBaseFerias, TF.cdVerbaBase13Slr))"
            lsqlRPPS = lsqlRPPS & "      INNER JOIN VERBAINCIDENCIA VI ON (VI.cdIncidencia = IC.CdIncidencia)"
            lsqlRPPS = lsqlRPPS & " Where HFP.cdMatricula = " & parcdMatricula
            lsqlRPPS = lsqlRPPS & "       AND HFP.sqContrato = " & parsqContrato
            ' The fund history row must be active on the competência. A null dtFim is treated as
            ' open-ended by substituting the far-future date.
            lsqlRPPS = lsqlRPPS & "       AND #" & VB6Methods.Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "# BETWEEN HFP.dtInicio AND COALESCE(HFP.dtFim, '12/31/2999')"
            lsqlRPPS = lsqlRPPS & "       AND VI.cdVerba = " & parcdVerba
        Else

            lsqlRPPS = "SELECT VI.cdVerba"
            lsqlRPPS = lsqlRPPS & " FROM HISTORICOFUNDOPREVIDENCIA HFP"
            lsqlRPPS = lsqlRPPS & "      INNER JOIN TIPOFUNDOPREVIDENCIA_HISTORICO TF ON(TF.cdFundoPrevidencia = HFP.cdFundoPrevidencia"
            ' In the snapshot branch, all three joined tables are pinned to the competência's year
            ' and month. For example, a competência in month 7 puts nrMes = 7 on every join, so
            ' rows from other snapshots never mix.
            lsqlRPPS = lsqlRPPS & "                                                          AND TF.nrAno = " & Year(pardtCompetencia)
            lsqlRPPS = lsqlRPPS & "                                                          AND TF.nrMes = " & Month(pardtCompetencia)
            lsqlRPPS = lsqlRPPS & "                                    AND TF.cdTipoPlano IN (1,2)"
            lsqlRPPS = lsqlRPPS & "                                    AND TF.cdFundoPrevidencia = HFP.cdFundoPrevidencia"
            lsqlRPPS = lsqlRPPS & "                                    )"
            lsqlRPPS = lsqlRPPS & "      INNER JOIN INCIDENCIACALCULO_HISTORICO IC ON (IC.CdVerba in (TF.cdVerbaBaseFolha, TF.cdVerbaBaseFerias, TF.cdVerbaBase13Slr) And IC.nrAno = TF.nrAno And IC.nrMes = TF.nrMes)"
            lsqlRPPS = lsqlRPPS & "      INNER JOIN VERBAINCIDENCIA_HISTORICO VI ON (VI.cdIncidencia = IC.CdIncidencia And VI.nrAno = TF.nrAno And VI.nrMes = TF.nrMes)"
            lsqlRPPS = lsqlRPPS & " Where HFP.cdMatricula = " & parcdMatricula
            lsqlRPPS = lsqlRPPS & "       AND HFP.sqContrato = " & parsqContrato
            lsqlRPPS = lsqlRPPS & "       AND #" & VB6Methods.Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "# BETWEEN HFP.dtInicio AND COALESCE(HFP.dtFim, '12/31/2999')"
            lsqlRPPS = lsqlRPPS & "       AND VI.cdVerba = " & parcdVerba

        End If

        ' Any matching row yields "S" and no row yields "N", the same convention used by the INSS
        ' indicator below.
        If supExisteSQL(lsqlRPPS, 0, glbDatabaseEmpresaODBC) Then
            Resultado = "S"
        Else
            Resultado = "N"
        End If

        Return Resultado
    End Function

    ''' <summary>
    ''' Only incidence codes 3123 and 3124 are checked. The verba is flagged "S" if it is linked to
    ''' either code, with no dependence on employee or contract.
    ''' </summary>
    Private Function BuscarIndicadorIncidenciaINSS(ByVal parcdVerba As Integer, ByVal pardtCompetencia As Date) As String

        Dim lsqlINSS As String = ""
        Dim Resultado As String = " "

        If pardtCompetencia = CDate(glbDtRef) Then
            lsqlINSS = " SELECT cdVerba,cdIncidencia from VERBAINCIDENCIA"
            lsqlINSS = lsqlINSS & " WHERE cdIncidencia in (3123,3124)"
            lsqlINSS = lsqlINSS & "   AND cdVerba = " & parcdVerba
        Else
            ' Snapshot lookup by the competência's year and month instead of the live
            ' VERBAINCIDENCIA table.
            lsqlINSS = " SELECT cdVerba,cdIncidencia from VERBAINCIDENCIA_HISTORICO"
            lsqlINSS = lsqlINSS & " WHERE cdIncidencia in (3123,3124)"
            lsqlINSS = lsqlINSS & "   AND nrano =  " & Year(pardtCompetencia)
            lsqlINSS = lsqlINSS & "   AND nrmes =  " & Month(pardtCompetencia)
            lsqlINSS = lsqlINSS & "   AND cdVerba = " & parcdVerba
        End If

        If supExisteSQL(lsqlINSS, 0, glbDatabaseEmpresaODBC) Then
            Resultado = "S"
        Else
            Resultado = "N"
        End If

        Return Resultado
    End Function

    ''' <summary>
    ''' True when the verba is the destination of origin verbas 1114, 1115 or 1116 for this
    ''' employment link in the competência.
    ''' </summary>
    Private Function EhVerbaDestinoIRRF(ByVal parDtCompentencia As Date, ByVal parcdVerba As Integer, ByVal parcdVinculoEmpregaticio As Short) As Boolean
        Dim lnroAno As Short = CType(Year(parDtCompentencia), Short)
        Dim lnroMes As Short = CType(Month(parDtCompentencia), Short)
        Dim lsql As String = ""
        Dim Resultado As Boolean = False

        If parDtCompentencia = CDate(glbDtRef) Then
            lsql = "SELECT cdVerbaorigem, cdVerbaDestino "
            lsql = lsql & " FROM VINCULOEMPREGATICIOVERBA  "
            lsql = lsql & " WHERE cdVerbaOrigem in (1114,1115,1116) "
            lsql = lsql & " And cdVerbaDestino = " & parcdVerba
            ' Rows stored under vínculo 0 match whatever vínculo is passed, alongside rows for the
            ' specific vínculo.
            lsql = lsql & " And cdVinculoEmpregaticio IN (0," & parcdVinculoEmpregaticio & ")"
        Else
            lsql = "SELECT cdVerbaorigem, cdVerbaDestino "
            lsql = lsql & " FROM VINCULOEMPREGATICIOVERBA_HISTORICO  "
            lsql = lsql & " WHERE cdVerbaOrigem in (1114,1115,1116) "
            lsql = lsql & " And nrAno = " & lnroAno
            lsql = lsql & " And nrMes = " & lnroMes
            lsql = lsql & " And cdVerbaDestino = " & parcdVerba
            lsql = lsql & " And cdVinculoEmpregaticio IN (0," & parcdVinculoEmpregaticio & ")"
        End If

        Resultado = supExisteSQL(lsql, 0, glbDatabaseEmpresaODBC)

        ' Side effect on module state: a match sets lofIndicadorDesconto to 1. A miss leaves it at
        ' whatever value it already held, so callers relying on it must set it beforehand.
        If Resultado Then
            lofIndicadorDesconto = 1
        End If

        Return Resultado
    End Function

    ''' <summary>
    ''' True when the employment link's tpINSS is C, 1, T or 2, or is N with a contract regime other
    ''' than E.
    ''' </summary>
    Private Function EhFundoPrevidenciaINSS(ByVal parcdVinculoEmpregaticio As Integer, ByVal pardtCompetencia As String) As Boolean
        Dim lsqlFundoPrevidenciaINSS As String = ""

        ' The competência arrives as a String here, so this is a text comparison with glbDtRef. A
        ' date written in a different text form than glbDtRef falls into the snapshot branch.
        If pardtCompetencia = glbDtRef Then
            lsqlFundoPrevidenciaINSS = " SELECT tpINSS from VinculoEmpregaticio VE"
            lsqlFundoPrevidenciaINSS = lsqlFundoPrevidenciaINSS & "  WHERE CdVinculoEmpregaticio = " & parcdVinculoEmpregaticio
            lsqlFundoPrevidenciaINSS = lsqlFundoPrevidenciaINSS & "  AND ((VE.tpINSS IN ('C', '1', 'T', '2')) OR ((VE.tpINSS = 'N') AND (VE.tpRegimeContrato <> 'E')))"
        Else
            lsqlFundoPrevidenciaINSS = " SELECT tpINSS from VinculoEmpregaticio_Historico VE"
            lsqlFundoPrevidenciaINSS = lsqlFundoPrevidenciaINSS & "  WHERE CdVinculoEmpregaticio = " & parcdVinculoEmpregaticio
            ' The snapshot table is keyed by the exact competência date, not by separate year and
            ' month columns.
            lsqlFundoPrevidenciaINSS = lsqlFundoPrevidenciaINSS & "  AND DT_COMPETENCIA = #" & VB6Methods.Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            lsqlFundoPrevidenciaINSS = lsqlFundoPrevidenciaINSS & "  AND ((VE.tpINSS IN ('C', '1', 'T', '2')) OR ((VE.tpINSS = 'N') AND (VE.tpRegimeContrato <> 'E')))"
        End If

        EhFundoPrevidenciaINSS = supExisteSQL(lsqlFundoPrevidenciaINSS, 0, glbDatabaseEmpresaODBC)

    End Function

    ''' <summary>
    ''' Uses the same filter as EhFundoPrevidenciaINSS but maps the outcome to an enum. Any link
    ''' that does not match, including one with no row at all, becomes enuFundo.
    ''' </summary>
    Private Function RetornaTipoDePrevidencia(ByVal parcdVinculoEmpregaticio As Integer, ByVal pardtCompetencia As String) As TipoDePrevidencia

        Dim lsqlExisteINSS As String = ""

        If pardtCompetencia = glbDtRef Then
            lsqlExisteINSS = " SELECT tpINSS from VinculoEmpregaticio VE"
            lsqlExisteINSS = lsqlExisteINSS & "  WHERE CdVinculoEmpregaticio = " & parcdVinculoEmpregaticio
            lsqlExisteINSS = lsqlExisteINSS & "  AND ((VE.tpINSS IN ('C', '1', 'T', '2')) OR ((VE.tpINSS = 'N') AND (VE.tpRegimeContrato <> 'E')))"
        Else
            lsqlExisteINSS = " SELECT tpINSS from VinculoEmpregaticio_Historico VE"
            lsqlExisteINSS = lsqlExisteINSS & "  WHERE CdVinculoEmpregaticio = " & parcdVinculoEmpregaticio
            lsqlExisteINSS = lsqlExisteINSS & "  AND DT_COMPETENCIA = #" & VB6Methods.Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            lsqlExisteINSS = lsqlExisteINSS & "  AND ((VE.tpINSS IN ('C', '1', 'T', '2')) OR ((VE.tpINSS = 'N') AND (VE.tpRegimeContrato <> 'E')))"
        End If

        If supExisteSQL(lsqlExisteINSS, 0, glbDatabaseEmpresaODBC) Then
            RetornaTipoDePrevidencia = TipoDePrevidencia.enuINSS
        Else
            RetornaTipoDePrevidencia = TipoDePrevidencia.enuFundo
        End If
    End Function

    Private Function EhFundoPrevidencia(ByVal parcdVinculoEmpregaticio As Integer, ByVal pardtCompetencia As String) As Boolean
        Dim lsqlFundoPrevidencia As String = ""

        If pardtCompetencia = glbDtRef Then
            lsqlFundoPrevidencia = "SELECT tpINSS From VinculoEmpregaticio VE"
            lsqlFundoPrevidencia = lsqlFundoPrevidencia & "  WHERE CdVinculoEmpregaticio = " & parcdVinculoEmpregaticio
            ' Mirrors the INSS filter for tpINSS N: with N and regime E this returns True while
            ' EhFundoPrevidenciaINSS returns False, and with N and any other regime the reverse.
            ' tpINSS E matches here regardless of regime.
            lsqlFundoPrevidencia = lsqlFundoPrevidencia & "  AND ((VE.tpINSS = 'E') OR((VE.tpINSS = 'N') AND(VE.tpRegimeContrato = 'E')))"
        Else
            lsqlFundoPrevidencia = "SELECT tpINSS From VinculoEmpregaticio_Historico VE"
            lsqlFundoPrevidencia = lsqlFundoPrevidencia & "  WHERE CdVinculoEmpregaticio = " & parcdVinculoEmpregaticio
            lsqlFundoPrevidencia = lsqlFundoPrevidencia & "  AND DT_COMPETENCIA = #" & VB6Methods.Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            lsqlFundoPrevidencia = lsqlFundoPrevidencia & "  AND ((VE.tpINSS = 'E') OR((VE.tpINSS = 'N') AND(VE.tpRegimeContrato = 'E')))"
        End If


        EhFundoPrevidencia = supExisteSQL(lsqlFundoPrevidencia, 0, glbDatabaseEmpresaODBC)

    End Function


    Private Function EhDescontoPrevidenciaSaude(ByVal pardtCompetencia As Date, ByVal parcdMatricula As Integer, ByVal parsqContrato As Integer, ByVal parcdVerba As Integer) As Boolean
        Dim lsql As String = ""
        ' Built once as a #mm/dd/yyyy# literal and reused in both branches for the fund-history
        ' date range.
        Dim ldtCompetencia As String = "#" & VB6Methods.Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        Dim lnrAno As Short = CType(Year(pardtCompetencia), Short)
        Dim lnrMes As Short = CType(Month(pardtCompetencia), Short)

        If pardtCompetencia = CDate(glbDtRef) Then
            lsql = "SELECT HFP.cdFundoPrevidencia"
            lsql = lsql & " FROM HISTORICOFUNDOPREVIDENCIA HFP"
            lsql = lsql & "      INNER JOIN TIPOFUNDOPREVIDENCIA TPPREV ON(TPPREV.cdFundoPrevidencia = HFP.cdFundoPrevidencia"
            lsql = lsql & "                                                          AND TPPREV.cdTipoPlano = 3"
            ' The verba is matched against the fund's discount verbas for payroll, vacation and
            ' 13th salary, restricted to plan type 3 funds.
            lsql = lsql & "                                                          AND " & parcdVerba & " IN (TPPREV.cdVerbaDescFolha, TPPREV.cdVerbaDescFerias, TPPREV.cdVerbaDesc13Slr)"
            lsql = lsql & "                                                          )"
            lsql = lsql & " Where HFP.cdMatricula = " & parcdMatricula
            lsql = lsql & "       AND HFP.sqContrato = " & parsqContrato
            ' Fund code 0 never counts, even if a plan type 3 fund were stored under it.
            lsql = lsql & "       AND HFP.cdFundoPrevidencia > 0"
            lsql = lsql & "       AND " & ldtCompetencia & "  BETWEEN HFP.dtInicio AND COALESCE(HFP.dtFim, '12/31/2999')"
            lsql = lsql & "       AND TPPREV.cdTipoPlano = 3"
        Else
            lsql = "SELECT HFP.cdFundoPrevidencia"
            lsql = lsql & " FROM HISTORICOFUNDOPREVIDENCIA HFP"
            lsql = lsql & "      INNER JOIN TIPOFUNDOPREVIDENCIA_HISTORICO TPPREV ON(TPPREV.cdFundoPrevidencia = HFP.cdFundoPrevidencia"
            ' The Short year and month are widened to Integer before being concatenated into the
            ' snapshot join.
            lsql = lsql & "                                                          AND TPPREV.nrAno = " & CType(lnrAno, Integer)
            lsql = lsql & "                                                          AND TPPREV.nrMes = " & CType(lnrMes, Integer)
            lsql = lsql & "                                                          AND TPPREV.cdTipoPlano = 3"
            lsql = lsql & "                                                          AND " & parcdVerba & " IN (TPPREV.cdVerbaDescFolha, TPPREV.cdVerbaDescFerias, TPPREV.cdVerbaDesc13Slr)"
            lsql = lsql & "                                                          )"
            lsql = lsql & " Where HFP.cdMatricula = " & parcdMatricula
            lsql = lsql & "       AND HFP.sqContrato = " & parsqContrato
            lsql = lsql & "       AND HFP.cdFundoPrevidencia > 0"
            lsql = lsql & "       AND " & ldtCompetencia & "  BETWEEN HFP.dtInicio AND COALESCE(HFP.dtFim, '12/31/2999')"
            lsql = lsql & "       AND TPPREV.cdTipoPlano = 3"
        End If

        EhDescontoPrevidenciaSaude = supExisteSQL(lsql, 0, glbDatabaseEmpresaODBC)

    End Function

    ''' <summary>
    ''' No live/snapshot split here: true when the verba is the operator's employee enrollment verba
    ''' for this competência and the employee has a beneficiary plan with that operator active on
    ''' that date.
    ''' </summary>
    Private Function EhPlanoSaude(ByVal parcdMatricula As Integer, ByVal parsqContrato As Integer, ByVal pardtCompetencia As Date, ByVal parcdVerba As Integer) As Boolean
        Dim lsql As String = ""

        lsql = "SELECT cdVerbaInscricaoFuncionario from OperadoraConvenioVerba OV"
        lsql = lsql & " INNER JOIN PlanoBeneficiarioDep PB ON (PB.cdOperadora = OV.cdOperadora"
        lsql = lsql & " AND PB.cdMatricula = " & parcdMatricula
        lsql = lsql & " AND PB.sqContrato = " & parsqContrato
        ' A plan row is active from dtInclusao through dtFim, with a null dtFim treated as
        ' open-ended.
        lsql = lsql & " AND #" & VB6Methods.Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "# between PB.dtInclusao and COALESCE(pb.dtFim , '12/31/2999'))"

        ' dtMesAno must equal the competência exactly, so the day part passed in has to match the
        ' stored month-year date.
        lsql = lsql & " WHERE  OV.dtMesAno = #" & VB6Methods.Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        lsql = lsql & " AND  cdVerbaInscricaoFuncionario = " & parcdVerba

        EhPlanoSaude = supExisteSQL(lsql, 0, glbDatabaseEmpresaODBC)

    End Function


End Module
