' Rebuilds the FichaFinanceiraHeader rows that have tpRegistro = 1.
' FichaFinanceiraHeader_143169_InsertMC deletes all such rows and reinserts one per contract and
' WORK_NBCASP period that has a matching FICHAFINANCEIRA entry.
' FichaFinanceiraHeader_143169_UpdateMC then fills in cargo, salary structure, validity dates,
' local, vinculo and agente nocivo from HISTORICOSALARIAL, HISTORICOSALARIALLOG, MOVIMENTOFUNCAO
' and FUNCIONARIO. It also adds headers for the folha date that zzzLeituraDataFolha reads from
' Empresa. Both functions share the module state locFile, locDataFolha30, glbRelatorioCancelado
' and the database globals, and every update only touches rows with tpRegistro = 1, so UpdateMC
' has nothing to fill until rows of that type exist.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports System.Data.SqlClient

Imports SULibrary.modSUAuditoria
Imports SULibrary.modSUMensagem
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports SULibrary.modSUTabela
Imports SULibrary.modSUUTIL
Imports SULibrary.TipoRecordset
Imports VBLibrary

Imports GP.Comum.modComum
Imports SUControls.modSUTela
Imports System.Reflection


Partial Public Module modGPES

#Region "Geração da FichaFinanceiraHeader Movimento Contrato"

    ''' <summary>
    ''' Returns True only when both the delete and the insert succeed; on either failure it logs the
    ''' message, Err.Number and ErrorToString to locFile, sets glbRelatorioCancelado and returns
    ''' False.
    ''' </summary>
    Private Function FichaFinanceiraHeader_143169_InsertMC() As Boolean
        Dim SQL As String


        ' The delete has no filter on employee or competence, so a rerun starts from an empty
        ' tpRegistro = 1 set instead of stacking duplicate headers on the previous run.
        SQL = "DELETE FROM FichaFinanceiraHeader WHERE tpRegistro = 1"

        ' The result is set to False up front so that every early Exit Function reports failure to
        ' the caller.
        FichaFinanceiraHeader_143169_InsertMC = False
        If Not supCreateRecordset(SQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRPADRAO, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na Insert da FichaFinanceiraHeader Movimento Contrato")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

            glbRelatorioCancelado = True
            Exit Function
        End If


        ' The insert builds one header per contract and WORK_NBCASP period that has a matching
        ' FICHAFINANCEIRA entry. vlIntegral is copied into both vlSalarioFaixa and vlSalarioFixo
        ' because the later history matches in UpdateMC compare either column against the
        ' history's faixa or fixed salary, so either kind of salary can find its record.
        SQL = "INSERT INTO FichaFinanceiraHeader"
        SQL = SQL & " ("
        SQL = SQL & " cdMatricula,"
        SQL = SQL & " sqContrato,"
        SQL = SQL & " dtCompetencia,"
        SQL = SQL & " tpRegistro,"
        SQL = SQL & " cdFilial,"
        SQL = SQL & " vlSalarioFaixa,"
        SQL = SQL & " vlSalarioFixo,"
        SQL = SQL & " dtGravacao"
        SQL = SQL & " )"
        SQL = SQL & " SELECT"
        SQL = SQL & " FUN.cdMatricula,"
        SQL = SQL & " FUN.sqContrato,"
        SQL = SQL & " FF.dtCompetencia,"
        SQL = SQL & " 1,"
        SQL = SQL & " FUN.cdFilial,"
        SQL = SQL & " FF.vlIntegral,"
        SQL = SQL & " FF.vlIntegral,"
        SQL = SQL & " GETDATE()"
        SQL = SQL & " FROM FUNCIONARIO FUN"
        ' A contract joins a period when the period's dtNBCASP01 or dtNBCASP30 falls between
        ' admission and rescission, and an open contract uses locDataFolha30 as its end. Example:
        ' admitted 15/03, no rescission, locDataFolha30 30/06, period 01/04–30/04 joins because
        ' 01/04 lies inside 15/03–30/06. A contract admitted 05/04 and rescinded 20/04 does not
        ' join that period, because neither period endpoint lies inside 05/04–20/04.
        SQL = SQL & " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)) OR (W.dtNBCASP30 BETWEEN FUN.DtAdmissao AND COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#)))"
        ' The FICHAFINANCEIRA row must have its competence exactly equal to the period's
        ' dtNBCASP01, with tpCalculo 9 and cdVerba 1294. Without such an entry no header is
        ' created for that contract and period.
        SQL = SQL & " INNER JOIN FICHAFINANCEIRA FF ON (FF.cdMatricula = FUN.cdMatricula AND FF.sqContrato = FUN.SqContrato AND FF.dtCompetencia = W.dtNBCASP01 AND FF.tpCalculo = 9 AND FF.cdVerba = 1294 )"
        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRPADRAO, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na Insert da FichaFinanceiraHeader Movimento Contrato")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

            glbRelatorioCancelado = True
            Exit Function
        End If

        FichaFinanceiraHeader_143169_InsertMC = True

    End Function

    ''' <summary>
    ''' Runs seven statements in a fixed order and stops at the first failure, returning False with
    ''' glbRelatorioCancelado set. The steps are: two history passes for headers still lacking a
    ''' structure; a MOVIMENTOFUNCAO overwrite; an insert plus fill of headers at the folha date; a
    ''' local fill; and vinculo and agente nocivo fills from FUNCIONARIO. Later steps depend on
    ''' earlier ones, because several of them only touch columns still null.
    ''' </summary>
    Private Function FichaFinanceiraHeader_143169_UpdateMC() As Boolean

        'Geração sistema antigo
        Dim SQL As String

        'Geração para pegar estrutura quando Movimento Contrato Faixa, agora possui Estrutura  
        '------------------------------------------------------------------------------------------
        SQL = "UPDATE FichaFinanceiraHeader"

        Dim dataFolha As String

        ' The folha date is read once and reused as the competence for both the insert and the
        ' update of the folha-date headers below.
        dataFolha = zzzLeituraDataFolha()


        FichaFinanceiraHeader_143169_UpdateMC = False

        ' For headers with no cdEstruturaSalarial, the subquery picks the latest dtGravacao among
        ' non-simulated history rows with inMovtoFuncao = -1. Those rows must have a structure or
        ' fixed-salary validity range containing the competence and a salary equal to the header's
        ' faixa or fixed value. The salary test is repeated outside the subquery so the joined row
        ' is the matching one. Example: header values 2500, history at t1 with 2400 and t2 with
        ' 2500, both valid: only t2 qualifies.
        If Not supCreateRecordset(SQL & " SET" &
           " cdCargo = HS.cdCargo," &
           " cdFuncaoCargo = HS.cdFuncaoCargo," &
           " nrNivelCargo = HS.nrNivelCargo," &
           " cdMotivoCargo = HS.cdMotivo," &
           " cdEstruturaSalarial = HS.cdEstruturaSalarial," &
           " cdGrupoFaixaSalarial = HS.cdGrupoFaixaSalarial," &
           " nrSequenciaFaixa = HS.nrSequenciaFaixa," &
           " tpPagamento = HS.tpPagamento," &
           " vlSalarioFaixa = HS.vlSalarioFaixa," &
           " vlSalarioFixo = HS.VlSalario," &
           " vlCotacaoIndicadorFaixa = HS.vlCotacaoIndicadorFaixa," &
           " dtInicioFaixa = HS.dtValidade," &
           " dtFinalFaixa = HS.dtFinalValidade," &
           " vlCotacaoIndicadorFixo = HS.vlCotacaoIndicadorFixo," &
           " dtInicioFixo = HS.dtInicioValidadeSalario," &
           " dtFinalFixo = HS.dtFinalValidadeSalario," &
           " nrHorasSalarioFaixa = HS.nrHorasSalarioFaixa," &
           " cdMotivoSalario = HS.cdMotivo" &
           " FROM FichaFinanceiraHeader" &
           " INNER JOIN HISTORICOSALARIAL HS ON (HS.cdMatricula = FichaFinanceiraHeader.cdMatricula AND HS.sqContrato = FichaFinanceiraHeader.sqContrato" &
           "                AND HS.dtGravacao =" &
           "                (SELECT max(dtGravacao) FROM HISTORICOSALARIAL HS1" &
           "                      WHERE HS1.cdMatricula = FichaFinanceiraHeader.cdMatricula" &
           "                      AND HS1.sqContrato = FichaFinanceiraHeader.sqContrato" &
           "                      AND HS1.inSimulado = 0" &
           "                      AND HS1.inMovtoFuncao = -1" &
           "                   AND (FichaFinanceiraHeader.dtCompetencia BETWEEN HS1.dtValidade AND HS1.dtFinalValidade" &
           "                        OR FichaFinanceiraHeader.dtCompetencia BETWEEN HS1.dtInicioValidadeSalario AND HS1.dtFinalValidadeSalario)" &
           "                      AND (HS1.VlSalarioFaixa = FichaFinanceiraHeader.vlSalarioFaixa OR HS1.VlSalario = FichaFinanceiraHeader.vlSalarioFixo)" &
           "                )" &
           "                AND (HS.VlSalarioFaixa = FichaFinanceiraHeader.vlSalarioFaixa OR HS.VlSalario = FichaFinanceiraHeader.vlSalarioFixo)" &
           "                )" &
           " WHERE FichaFinanceiraHeader.tpRegistro = 1" &
           " AND FichaFinanceiraHeader.cdEstruturaSalarial IS NULL" &
           " AND (HS.VlSalarioFaixa = FichaFinanceiraHeader.vlSalarioFaixa OR HS.VlSalario = FichaFinanceiraHeader.vlSalarioFixo)",
           0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRPADRAO, glbPlataforma) Then
            ' Logging and the cancel flag mirror InsertMC, so a failure here leaves the headers
            ' partly filled and the run is marked cancelled.
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na Atualização da FichaFinanceiraHeader Movimento Contrato")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

            glbRelatorioCancelado = True
            Exit Function
        End If

        ' The same match is run against HISTORICOSALARIALLOG. Because the WHERE still requires
        ' cdEstruturaSalarial to be null, this pass only reaches headers the first pass did not
        ' reach, or reached with a history row that itself had no structure.
        If Not supCreateRecordset(SQL & " SET" &
           " cdCargo = HS.cdCargo," &
           " cdFuncaoCargo = HS.cdFuncaoCargo," &
           " nrNivelCargo = HS.nrNivelCargo," &
           " cdMotivoCargo = HS.cdMotivo," &
           " cdEstruturaSalarial = HS.cdEstruturaSalarial," &
           " cdGrupoFaixaSalarial = HS.cdGrupoFaixaSalarial," &
           " nrSequenciaFaixa = HS.nrSequenciaFaixa," &
           " tpPagamento = HS.tpPagamento," &
           " vlSalarioFaixa = HS.vlSalarioFaixa," &
           " vlSalarioFixo = HS.VlSalario," &
           " vlCotacaoIndicadorFaixa = HS.vlCotacaoIndicadorFaixa," &
           " dtInicioFaixa = HS.dtValidade," &
           " dtFinalFaixa = HS.dtFinalValidade," &
           " vlCotacaoIndicadorFixo = HS.vlCotacaoIndicadorFixo," &
           " dtInicioFixo = HS.dtInicioValidadeSalario," &
           " dtFinalFixo = HS.dtFinalValidadeSalario," &
           " nrHorasSalarioFaixa = HS.nrHorasSalarioFaixa," &
           " cdMotivoSalario = HS.cdMotivo" &
           " FROM FichaFinanceiraHeader" &
           " INNER JOIN HISTORICOSALARIALLOG HS ON (HS.cdMatricula = FichaFinanceiraHeader.cdMatricula AND HS.sqContrato = FichaFinanceiraHeader.sqContrato" &
           "                AND HS.dtGravacao =" &
           "                (SELECT max(dtGravacao) FROM HISTORICOSALARIALLOG HS1" &
           "                      WHERE HS1.cdMatricula = FichaFinanceiraHeader.cdMatricula" &
           "                      AND HS1.sqContrato = FichaFinanceiraHeader.sqContrato" &
           "                      AND HS1.inSimulado = 0" &
           "                      AND HS1.inMovtoFuncao = -1" &
           "                   AND (FichaFinanceiraHeader.dtCompetencia BETWEEN HS1.dtValidade AND HS1.dtFinalValidade" &
           "                        OR FichaFinanceiraHeader.dtCompetencia BETWEEN HS1.dtInicioValidadeSalario AND HS1.dtFinalValidadeSalario)" &
           "                      AND (HS1.VlSalarioFaixa = FichaFinanceiraHeader.vlSalarioFaixa OR HS1.VlSalario = FichaFinanceiraHeader.vlSalarioFixo)" &
           "                )" &
           "                AND (HS.VlSalarioFaixa = FichaFinanceiraHeader.vlSalarioFaixa OR HS.VlSalario = FichaFinanceiraHeader.vlSalarioFixo)" &
           "                )" &
           " WHERE FichaFinanceiraHeader.tpRegistro = 1" &
           " AND FichaFinanceiraHeader.cdEstruturaSalarial IS NULL" &
           " AND (HS.VlSalarioFaixa = FichaFinanceiraHeader.vlSalarioFaixa OR HS.VlSalario = FichaFinanceiraHeader.vlSalarioFixo)",
           0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRPADRAO, glbPlataforma) Then
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na Atualização da FichaFinanceiraHeader Movimento Contrato")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

            glbRelatorioCancelado = True
            Exit Function
        End If

        '-------------------------------------------------------------------------------

        '-------------------------   U P D A T E  ----------------- Movimento Função
        If Not supCreateRecordset(SQL & " SET" &
               " cdCargo = mf.cdfuncao," &
               " cdFuncaoCargo = mf.cdFuncaoCargo," &
               " nrNivelCargo = mf.nrNivelCargo," &
               " cdMotivoCargo = mf.cdMotivo," &
               " cdVinculoEmpregaticio = mf.cdVinculoEmpregaticio," &
               " cdEstruturaSalarial = mf.cdEstruturaSalarial," &
               " cdGrupoFaixaSalarial = mf.cdGrupoFaixaSalarial," &
               " nrSequenciaFaixa = mf.nrSequenciaFaixa," &
               " tpPagamento = mf.TpPagamentoFuncao," &
               " dtInicioFaixa = CASE WHEN COALESCE(mf.cdEstruturaSalarial,0) > 0 THEN mf.DtInicio ELSE NULL END," &
               " dtFinalFaixa = CASE WHEN COALESCE(mf.cdEstruturaSalarial,0) > 0 THEN mf.dtFim ELSE NULL END," &
               " dtInicioFixo = CASE WHEN COALESCE(mf.cdEstruturaSalarial,0) = 0 THEN mf.DtInicio ELSE NULL END," &
               " dtFinalFixo = CASE WHEN COALESCE(mf.cdEstruturaSalarial,0) = 0 THEN mf.dtFim ELSE NULL END," &
               " cdMotivoSalario = mf.cdMotivo" &
               " From FichaFinanceiraHeader" &
               " INNER JOIN WORK_NBCASP W ON (FichaFinanceiraHeader.dtCompetencia BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)" &
               " INNER JOIN MOVIMENTOFUNCAO MF" &
                 "          ON ( MF.cdmatricula = FichaFinanceiraHeader.cdmatricula" &
                 "               AND MF.sqcontrato = FichaFinanceiraHeader.sqcontrato" &
                 "               AND (FichaFinanceiraHeader.dtcompetencia BETWEEN mf.dtinicio AND MF.dtfim" &
                 "               OR ((YEAR(FichaFinanceiraHeader.dtcompetencia) = YEAR(MF.dtinicio)" &
                 "               AND MONTH(FichaFinanceiraHeader.dtcompetencia) = MONTH(MF.dtinicio))" &
                 "               OR (YEAR(FichaFinanceiraHeader.dtcompetencia) = YEAR(MF.dtfim)" &
                 "               AND MONTH(FichaFinanceiraHeader.dtcompetencia) = MONTH(MF.dtfim)))" &
                 "               )" &
                 "              )" &
               " WHERE FichaFinanceiraHeader.tpregistro = 1",
               0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRPADRAO, glbPlataforma) Then
            ' Failure logging follows the same pattern as the earlier steps and cancels the run.
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na Atualização da FichaFinanceiraHeader Local Movimento Contrato")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

            glbRelatorioCancelado = True
            Exit Function
        End If

        '===================================================================================================================================
        '------------------------------------------ I N S E R T ------------------------------------------- Movimentação dias anteriores 
        '===================================================================================================================================

        ' Inserir Fichas caso sejam dias anteriores a data da MF não estavam na FichaFinanceiraHeader
        If Not supCreateRecordset(
              "INSERT INTO FichaFinanceiraHeader" &
              " (" &
              " cdMatricula," &
              " sqContrato," &
              " dtCompetencia," &
              " tpRegistro," &
              " dtGravacao" &
              " )" &
              " SELECT DISTINCT MF.CdMatricula," &
              " MF.SqContrato," &
             " #" & VB6Methods.Format6(dataFolha, "mm/dd/yyyy", 0, 0) & "#," &
              " 1," &
              "GETDATE()" &
              " FROM MovimentoFuncao MF" &
              " INNER JOIN HISTORICOSALARIAL HS ON (HS.CdMatricula = MF.CdMatricula AND HS.SqContrato = MF.SqContrato" &
              " AND HS.dtValidade = MF.dtinicio AND HS.dtFinalValidade = MF.DtFim" &
              " AND HS.dtGravacao =" &
              "     (SELECT MAX(dtGravacao) FROM HISTORICOSALARIAL HS1" &
              "        WHERE HS1.cdMatricula = MF.cdMatricula" &
              "           AND HS1.sqContrato = MF.sqContrato" &
              "           AND HS1.inSimulado = 0" &
              "           AND HS1.inMovtoFuncao = -1" &
              "           AND HS1.dtValidade = MF.dtinicio AND HS1.dtFinalValidade = MF.DtFim" &
              "     )" &
              " )" &
             " WHERE (#" & VB6Methods.Format6(dataFolha, "mm/dd/yyyy", 0, 0) & "# BETWEEN mf.dtinicio AND mf.dtfim" &
            "     OR ((YEAR(#" & VB6Methods.Format6(dataFolha, "mm/dd/yyyy", 0, 0) & "#) = YEAR(mf.dtinicio)" &
            "     AND MONTH(#" & VB6Methods.Format6(dataFolha, "mm/dd/yyyy", 0, 0) & "#) = MONTH(mf.dtinicio))" &
            "     OR (YEAR(#" & VB6Methods.Format6(dataFolha, "mm/dd/yyyy", 0, 0) & "#) = YEAR(mf.dtfim)" &
            "     AND MONTH(#" & VB6Methods.Format6(dataFolha, "mm/dd/yyyy", 0, 0) & "#) = MONTH(mf.dtfim)))" &
            "  )" &
            " AND NOT EXISTS (SELECT FFH.dtCompetencia" &
              " FROM FichaFinanceiraHeader FFH" &
              " WHERE FFH.cdMatricula = MF.cdMatricula" &
              " AND FFH.sqContrato = MF.SqContrato" &
             " AND FFH.dtCompetencia = #" & VB6Methods.Format6(dataFolha, "mm/dd/yyyy", 0, 0) & "#" &
              " AND FFH.tpregistro = 1)",
              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRPADRAO, glbPlataforma) Then
            ' Failure logging follows the same pattern as the earlier steps and cancels the run.
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na Insert da FichaFinanceiraHeader Movimento Contrato")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

            glbRelatorioCancelado = True
            Exit Function
        End If

        '===================================================================================================================================
        '------------------------------------------ U P D A T E --------------------------- Movimentação dias anteriores ( em relação a data MF) 
        '------------------------------------------ Busca Histórico Salarial que iniciou naquela data (Aumento)
        '=================== Em relação as dias anteriores, buscando informações referentes aos meses anteriores ============================
        If Not supCreateRecordset("UPDATE FichaFinanceiraHeader" &
              " SET cdFilial = 1," &
              " cdCargo = MF.cdfuncao," &
              " cdFuncaoCargo = MF.cdFuncaoCargo," &
              " nrNivelCargo = MF.nrNivelCargo," &
              " cdMotivoCargo = MF.cdMotivo," &
              " cdVinculoEmpregaticio = MF.cdVinculoEmpregaticio," &
              " cdLocalTrabalho = MF.cdLocal," &
              " cdLocalContraCheque = MF.cdLocal," &
              " cdEstruturaSalarial = MF.cdEstruturaSalarial," &
              " cdGrupoFaixaSalarial = MF.cdGrupoFaixaSalarial," &
              " nrSequenciaFaixa = MF.nrSequenciaFaixa," &
              " tpPagamento = MF.TpPagamentoFuncao," &
              " vlSalarioFaixa = HS.vlSalarioFaixa," &
              " vlSalarioFixo = HS.VlSalario," &
              " vlCotacaoIndicadorFaixa = HS.vlCotacaoIndicadorFaixa," &
              " vlCotacaoIndicadorFixo = HS.vlCotacaoIndicadorFixo," &
              " nrHorasSalarioFaixa = HS.nrHorasSalarioFaixa," &
              " dtInicioFaixa = CASE WHEN COALESCE(mf.cdEstruturaSalarial,0) > 0 THEN MF.DtInicio ELSE NULL END," &
              " dtFinalFaixa = CASE WHEN COALESCE(mf.cdEstruturaSalarial,0) > 0 THEN MF.dtFim ELSE NULL END," &
              " dtInicioFixo = CASE WHEN COALESCE(mf.cdEstruturaSalarial,0) = 0 THEN MF.DtInicio ELSE NULL END," &
              " dtFinalFixo = CASE WHEN COALESCE(mf.cdEstruturaSalarial,0) = 0 THEN MF.dtFim ELSE NULL END," &
              " cdMotivoSalario = MF.cdMotivo" &
              " FROM MovimentoFuncao MF" &
              " INNER JOIN HISTORICOSALARIAL HS ON (HS.CdMatricula = MF.CdMatricula AND HS.SqContrato = MF.SqContrato" &
              " AND HS.dtValidade = MF.dtinicio AND HS.dtFinalValidade = MF.DtFim" &
              " AND HS.dtGravacao =" &
              "     (SELECT MAX(dtGravacao) FROM HISTORICOSALARIAL HS1" &
              "        WHERE HS1.cdMatricula = MF.cdMatricula" &
              "           AND HS1.sqContrato = MF.sqContrato" &
              "           AND HS1.inSimulado = 0" &
              "           AND HS1.inMovtoFuncao = -1" &
              "           AND HS1.dtValidade = MF.dtinicio AND HS1.dtFinalValidade = MF.DtFim" &
              "     )" &
              " )" &
              " WHERE (#" & VB6Methods.Format6(dataFolha, "mm/dd/yyyy", 0, 0) & "# BETWEEN mf.dtinicio AND mf.dtfim" &
              "     OR ((YEAR(#" & VB6Methods.Format6(dataFolha, "mm/dd/yyyy", 0, 0) & "#) = YEAR(mf.dtinicio)" &
              "     AND MONTH(#" & VB6Methods.Format6(dataFolha, "mm/dd/yyyy", 0, 0) & "#) = MONTH(mf.dtinicio))" &
              "     OR (YEAR(#" & VB6Methods.Format6(dataFolha, "mm/dd/yyyy", 0, 0) & "#) = YEAR(mf.dtfim)" &
              "     AND MONTH(#" & VB6Methods.Format6(dataFolha, "mm/dd/yyyy", 0, 0) & "#) = MONTH(mf.dtfim)))" &
              "  )" &
              " AND FichaFinanceiraHeader.tpregistro = 1" &
              " AND FichaFinanceiraHeader.dtCompetencia = #" & VB6Methods.Format6(dataFolha, "mm/dd/yyyy", 0, 0) & "#" &
              " AND FichaFinanceiraHeader.cdMatricula = MF.cdMatricula" &
              " AND FichaFinanceiraHeader.sqContrato = MF.sqContrato",
              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRPADRAO, glbPlataforma) Then
            ' Failure logging follows the same pattern as the earlier steps and cancels the run.
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na Insert da FichaFinanceiraHeader Movimento Contrato")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

            glbRelatorioCancelado = True
            Exit Function
        End If

        ''' ------------------------------------------------------------------------------------------------------------------
        '''                 Atualiza Local da Movimentação na Folha que será preenchido no Work do cadastro do Colaborador
        ''' ------------------------------------------------------------------------------------------------------------------
        If Not supCreateRecordset("UPDATE FichaFinanceiraHeader" &
                              " SET cdLocalTrabalho = MF.cdlocal," &
                              "    cdLocalContraCheque = MF.cdlocal" &
                              " FROM MOVIMENTOFUNCAO MF" &
                              " WHERE MF.cdMatricula = FichaFinanceiraHeader.cdMatricula" &
                              " AND MF.SqContrato = FichaFinanceiraHeader.sqContrato" &
                              " AND (FichaFinanceiraHeader.dtCompetencia BETWEEN MF.DtInicio AND MF.DtFim" &
                              " OR ((YEAR(FichaFinanceiraHeader.dtCompetencia) = YEAR(MF.dtinicio) AND MONTH(FichaFinanceiraHeader.dtCompetencia) = MONTH(MF.dtinicio))" &
                              " OR  (YEAR(FichaFinanceiraHeader.dtCompetencia) = YEAR(MF.dtfim)    AND MONTH(FichaFinanceiraHeader.dtCompetencia) = MONTH(MF.dtfim))))" &
                              " AND FichaFinanceiraHeader.cdLocalTrabalho is null" &
                              " AND FichaFinanceiraHeader.tpRegistro = 1",
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRPADRAO, glbPlataforma) Then
            ' Failure logging follows the same pattern as the earlier steps and cancels the run.
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na Insert da FichaFinanceiraHeader Movimento Contrato")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

            glbRelatorioCancelado = True
            Exit Function
        End If
        '''-------------------------------------------------------------------------------------------------------------------


        '''-------------------------------------------------------------------------------------------------------------------
        ''' Vinculo
        '''-------------------------------------------------------------------------------------------------------------------
        If Not supCreateRecordset("UPDATE FichaFinanceiraHeader" &
                              " SET FichaFinanceiraHeader.cdVinculoEmpregaticio = FUN.cdVinculoEmpregaticio" &
                              " FROM FichaFinanceiraHeader " &
                              " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" &
                              " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) " &
                              " WHERE (FichaFinanceiraHeader.cdVinculoEmpregaticio IS NULL" &
                              " OR  FichaFinanceiraHeader.cdVinculoEmpregaticio = 0 )" &
                              " AND FichaFinanceiraHeader.tpRegistro = 1",
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRPADRAO, glbPlataforma) Then
            ' Unlike the other steps, a failure here writes nothing to locFile; only the cancel
            ' flag and the False result report it.
            glbRelatorioCancelado = True
            Exit Function
        End If
        '''-------------------------------------------------------------------------------------------------------------------


        '''-------------------------------------------------------------------------------------------------------------------
        ''' Agente Nocivo
        '''-------------------------------------------------------------------------------------------------------------------
        If Not supCreateRecordset("UPDATE FichaFinanceiraHeader" &
                              " SET FichaFinanceiraHeader.cdAgenteNocivo = FUN.cdAgenteNocivo" &
                              " FROM FichaFinanceiraHeader " &
                              " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FichaFinanceiraHeader.cdMatricula AND FUN.sqContrato = FichaFinanceiraHeader.sqContrato)" &
                              " INNER JOIN WORK_NBCASP W ON ((FUN.DtAdmissao BETWEEN W.dtNBCASP01 AND W.dtNBCASP30) OR (COALESCE(FUN.dtRescisao,#" & VB6Methods.Format6(locDataFolha30, "mm/dd/yyyy", 0, 0) & "#) BETWEEN W.dtNBCASP01 AND W.dtNBCASP30)) " &
                              " WHERE (FichaFinanceiraHeader.cdAgenteNocivo IS NULL" &
                              " OR  FichaFinanceiraHeader.cdAgenteNocivo = 0 )" &
                              " AND FichaFinanceiraHeader.tpRegistro = 1",
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRPADRAO, glbPlataforma) Then
            ' As with vinculo, a failure here writes nothing to locFile; it only sets the cancel
            ' flag and returns False.
            glbRelatorioCancelado = True
            Exit Function
        End If
        '''-------------------------------------------------------------------------------------------------------------------


        FichaFinanceiraHeader_143169_UpdateMC = True

    End Function

    ''' <summary>
    ''' Returns Empresa.dtFolha as a string, or the current date formatted dd/mm/yyyy when the query
    ''' fails or Empresa has no rows. Callers reformat the result to mm/dd/yyyy before placing it in
    ''' SQL.
    ''' </summary>
    Private Function zzzLeituraDataFolha() As String
        Dim SQL As String
        Dim rs As DAORecordset

        SQL = "SELECT dtFolha FROM Empresa"

        ' The fallback is assigned before the query so that both the failure exit and an empty
        ' result return today's date.
        zzzLeituraDataFolha = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)

        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRLEITURA, glbPlataforma, rs) Then
            Exit Function
        End If

        If Not rs.EOF Then
            ' Only the first row returned is read; the query has no ORDER BY, so with several
            ' Empresa rows, which dtFolha wins is not fixed.
            zzzLeituraDataFolha = rs("dtFolha").Value
        End If
        ' The recordset is closed only on this path; the early exit after a failed query returns
        ' before rs is used.
        rs.Close()

    End Function

#End Region

End Module
