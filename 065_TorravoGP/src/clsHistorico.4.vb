' Rolls payroll header data forward from the reference month glbDtRef into the following month,
' and snapshots the function-movement rows in force on glbDtRef. A single private function first
' runs a gate query against SegurancaVerba. It then runs a fixed sequence of delete and
' insert-select statements, each through supCreateRecordset with the shared company database
' globals. Each target period is cleared before it is refilled, so rerunning the same reference
' date does not stack copies from an earlier run. The function returns True only when every
' statement succeeds, and it stops at the first failure with the statements already run left in
' place.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Imports GP.DAO
Imports GP.DAO.DataModule
Imports GP.DAO.BasicDAO
Imports SULibrary.modSUClass
Imports SULibrary.modSUSQL
Imports SULibrary.modSTR
Imports SULibrary.modSUMsg

Partial Public Class clsHistorico


    ''' <summary>
    ''' Returns False unless SegurancaVerba's inPontoInterrupcao equals 1 and all eight data
    ''' statements succeed. The order matters: each target period is deleted before it is refilled,
    ''' and the header deletes run before the header inserts.
    ''' </summary>
    Private Function zzzViradaMensal_FFH_Copia() As Boolean

        Dim strSQLPRC As String
        Dim strSQL As String

        ' Set up front so that every Exit Function path reports False: an empty gate table, a gate
        ' value other than 1, a gate query that cannot be opened, or a failed statement.
        zzzViradaMensal_FFH_Copia = False

        ' Only the first row returned by this query is read below.
        strSQLPRC = "SELECT inPontoInterrupcao FROM SegurancaVerba"

        If supCreateRecordset(strSQLPRC, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SU_SNAPSHOT, glbPlataforma) Then

            ' An empty SegurancaVerba table gives no gate value, so nothing is copied and the
            ' result stays False.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Exit Function
            End If

            ' Any value other than 1 stops the run before any delete, so existing data is left
            ' untouched. Option Strict Off lets the field's Variant value be compared with the
            ' integer directly.
            If glbSnapShot("inPontoInterrupcao").Value <> 1 Then
                glbSnapShot.Close()
                Exit Function
            End If

            ' glbSnapShot is shared state and is not needed again, so it is closed here; the
            ' statements below go through the same helper in dynaset mode.
            glbSnapShot.Close()

            ' The target competency is the date one month after glbDtRef, and every date literal
            ' is written as #mm/dd/yyyy#. Clearing that month first means the inserts below
            ' rebuild it rather than adding rows beside those from an earlier run.
            strSQL = "DELETE FROM FichaFinanceiraHeader " & _
                     " WHERE FichaFinanceiraHeader.dtCompetencia =  #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SU_DYNASET, glbPlataforma) Then
                Exit Function
            End If

            ' The system copy of the header is cleared for the same target month; this function
            ' inserts nothing into it afterwards.
            strSQL = "DELETE FROM FichaFinanceiraHeaderSistema " & _
                     " WHERE FichaFinanceiraHeaderSistema.dtCompetencia =  #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SU_DYNASET, glbPlataforma) Then
                Exit Function
            End If

            'Exportar dados de funcionário ativo na competência e que não possua movimentação p/ competência
            strSQL = "INSERT INTO FichaFinanceiraHeader" & _
                     " SELECT" & _
                     " FFH.cdMatricula," & _
                     " FFH.sqContrato," & _
                     " #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#," & _
                     " FFH.tpRegistro," & _
                     " FFH.cdCargo," & _
                     " FFH.cdFuncaoCargo," & _
                     " FFH.nrNivelCargo," & _
                     " FFH.cdMotivoCargo," & _
                     " FFH.cdFilial," & _
                     " FFH.cdLocalTrabalho," & _
                     " FFH.cdLocalContraCheque," & _
                     " FFH.tpPagamento," & _
                     " FFH.cdEstruturaSalarial," & _
                     " FFH.cdGrupoFaixaSalarial," & _
                     " FFH.nrSequenciaFaixa," & _
                     " FFH.vlSalarioFaixa," & _
                     " FFH.vlCotacaoIndicadorFaixa," & _
                     " FFH.dtInicioFaixa," & _
                     " FFH.dtFinalFaixa," & _
                     " FFH.vlSalarioFixo," & _
                     " FFH.vlCotacaoIndicadorFixo," & _
                     " FFH.dtInicioFixo," & _
                     " FFH.dtFinalFixo," & _
                     " FFH.cdMotivoSalario," & _
                     " FFH.nrHorasSalarioFaixa," & _
                     " FFH.cdVinculoEmpregaticio," & _
                     " FFH.cdGrupoFuncional," & _
                     " FFH.nrBancoCC," & _
                     " FFH.nrAgenciaCC," & _
                     " FFH.nrContaCC," & _
                     " FFH.dgContaCC," & _
                     " FFH.tpContaCC," & _
                     " FFH.cdAgenteNocivo," & _
                     " GETDATE()," & _
                     " FFH.dtAdmissao" & _
                     " FROM FichaFinanceiraHeader FFH" & _
                     " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FFH.cdMatricula" & _
                     "                            AND FUN.SqContrato = FFH.sqContrato" & _
                     "                            AND COALESCE(FUN.dtRescisao,'12/31/2999') > #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#" & _
                     "                            AND FUN.DtReintegracao IS NULL" & _
                     "                            )" & _
                     " WHERE FFH.dtCompetencia =  #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#" & _
                     " AND FFH.tpRegistro = 0"

            ' Copies each type-0 header of glbDtRef into the target month for contracts with no
            ' reinstatement whose rescission date is later than the target date. A missing
            ' rescission counts as 12/31/2999, so an open contract always passes. For example, a
            ' contract rescinded within the reference month, before the target date, gets no row
            ' in the next month. The INSERT has no column list, so the select list must match
            ' FichaFinanceiraHeader's column order, with GETDATE() in the position before
            ' dtAdmissao.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SU_DYNASET, glbPlataforma) Then
                Exit Function
            End If

            ' Funcionário Demitido e Reativado('datareintegração')
            strSQL = "INSERT INTO FichaFinanceiraHeader" & _
                     " SELECT" & _
                     " FFH.cdMatricula," & _
                     " FFH.sqContrato," & _
                     " #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#," & _
                     " FFH.tpRegistro," & _
                     " FFH.cdCargo," & _
                     " FFH.cdFuncaoCargo," & _
                     " FFH.nrNivelCargo," & _
                     " FFH.cdMotivoCargo," & _
                     " FFH.cdFilial," & _
                     " FFH.cdLocalTrabalho," & _
                     " FFH.cdLocalContraCheque," & _
                     " FFH.tpPagamento," & _
                     " FFH.cdEstruturaSalarial," & _
                     " FFH.cdGrupoFaixaSalarial," & _
                     " FFH.nrSequenciaFaixa," & _
                     " FFH.vlSalarioFaixa," & _
                     " FFH.vlCotacaoIndicadorFaixa," & _
                     " FFH.dtInicioFaixa," & _
                     " FFH.dtFinalFaixa," & _
                     " FFH.vlSalarioFixo," & _
                     " FFH.vlCotacaoIndicadorFixo," & _
                     " FFH.dtInicioFixo," & _
                     " FFH.dtFinalFixo," & _
                     " FFH.cdMotivoSalario," & _
                     " FFH.nrHorasSalarioFaixa," & _
                     " FFH.cdVinculoEmpregaticio," & _
                     " FFH.cdGrupoFuncional," & _
                     " FFH.nrBancoCC," & _
                     " FFH.nrAgenciaCC," & _
                     " FFH.nrContaCC," & _
                     " FFH.dgContaCC," & _
                     " FFH.tpContaCC," & _
                     " FFH.cdAgenteNocivo," & _
                     " GETDATE()," & _
                     " FFH.dtAdmissao" & _
                     " FROM FichaFinanceiraHeader FFH" & _
                     " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = FFH.cdMatricula" & _
                     "                            AND FUN.SqContrato = FFH.sqContrato" & _
                     "                            AND FUN.DtReintegracao IS NOT NULL" & _
                     "                            AND COALESCE(FUN.DtReintegracao,'12/31/2999') < #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#" & _
                     "                            AND COALESCE(FUN.dtRescisao,'01/01/1900') <= #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#" & _
                     "                            AND COALESCE(FUN.DtReintegracao,'12/31/2999') >= COALESCE(FUN.dtRescisao,'01/01/1900') " & _
                     "                            )" & _
                     " WHERE FFH.dtCompetencia =  #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#" & _
                     " AND FFH.tpRegistro = 0"

            ' Runs the same copy for reinstated contracts. DtReintegracao is required here, so its
            ' COALESCE never applies, and a missing rescission is read as 01/01/1900. Three tests
            ' must pass: reinstatement is before the target date, rescission is on or before it,
            ' and reinstatement is not earlier than rescission. For example, a contract rescinded
            ' and then reinstated later in the reference month passes all three. A contract
            ' rescinded again after its reinstatement fails the last test and is not copied. This
            ' query requires a reinstatement date and the previous one forbids it, so the two
            ' never select the same FUNCIONARIO row.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SU_DYNASET, glbPlataforma) Then
                Exit Function
            End If

            'Exportar dados de funcionário com movimento de funçao na competência
            strSQL = "INSERT INTO FichaFinanceiraHeader" & _
                     " SELECT" & _
                     " FFH.cdMatricula," & _
                     " FFH.sqContrato," & _
                     " #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#," & _
                     " FFH.tpRegistro," & _
                     " FFH.cdCargo," & _
                     " FFH.cdFuncaoCargo," & _
                     " FFH.nrNivelCargo," & _
                     " FFH.cdMotivoCargo," & _
                     " FFH.cdFilial," & _
                     " FFH.cdLocalTrabalho," & _
                     " FFH.cdLocalContraCheque," & _
                     " FFH.tpPagamento," & _
                     " FFH.cdEstruturaSalarial," & _
                     " FFH.cdGrupoFaixaSalarial," & _
                     " FFH.nrSequenciaFaixa," & _
                     " FFH.vlSalarioFaixa," & _
                     " FFH.vlCotacaoIndicadorFaixa," & _
                     " FFH.dtInicioFaixa," & _
                     " FFH.dtFinalFaixa," & _
                     " FFH.vlSalarioFixo," & _
                     " FFH.vlCotacaoIndicadorFixo," & _
                     " FFH.dtInicioFixo," & _
                     " FFH.dtFinalFixo," & _
                     " FFH.cdMotivoSalario," & _
                     " FFH.nrHorasSalarioFaixa," & _
                     " FFH.cdVinculoEmpregaticio," & _
                     " FFH.cdGrupoFuncional," & _
                     " FFH.nrBancoCC," & _
                     " FFH.nrAgenciaCC," & _
                     " FFH.nrContaCC," & _
                     " FFH.dgContaCC," & _
                     " FFH.tpContaCC," & _
                     " FFH.cdAgenteNocivo," & _
                     " GETDATE()," & _
                     " FFH.dtAdmissao" & _
                     " FROM FichaFinanceiraHeader FFH" & _
                     " INNER JOIN MOVIMENTOFUNCAO MF ON (MF.cdMatricula = FFH.cdMatricula AND MF.sqContrato = FFH.sqContrato" & _
                     " AND #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "# BETWEEN MF.DtInicio AND MF.DtFim)" & _
                     " WHERE FFH.dtCompetencia =  #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#" & _
                     " AND FFH.tpRegistro = 1"

            ' Type-1 headers are carried over only when a MovimentoFuncao period for the same
            ' contract spans the target date inclusively (BETWEEN); FUNCIONARIO is not checked.
            ' Each covering period yields its own inserted row.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SU_DYNASET, glbPlataforma) Then
                Exit Function
            End If

            'MovimentoFuncao
            strSQL = "DELETE FROM MovimentoFuncaoSistema " & _
                     " WHERE MovimentoFuncaoSistema.dtCompetencia =  #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

            ' MovimentoFuncaoSistema is keyed by the reference month itself, not the target month.
            ' This delete and the next two inserts therefore rebuild the snapshot of glbDtRef.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SU_DYNASET, glbPlataforma) Then
                Exit Function
            End If

            'Exportar dados de funcionário com data de rescisão maior que a data do processo
            strSQL = "INSERT INTO MovimentoFuncaoSistema" & _
                     " SELECT" & _
                     " MF.cdMatricula," & _
                     " MF.sqContrato," & _
                     " #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#," & _
                     " MF.dtInicio," & _
                     " MF.dtFim," & _
                     " MF.cdFuncao," & _
                     " MF.vlSalario," & _
                     " MF.vlSalarioAnterior," & _
                     " MF.cdMotivo," & _
                     " MF.tpPagamentoFuncao," & _
                     " MF.cdSituacaoContrato," & _
                     " MF.cdMatriculaTitular," & _
                     " MF.sqContratoTitular," & _
                     " MF.inAvaliacao," & _
                     " MF.nrNivelCargo," & _
                     " MF.inSomenteBaseTpoServ," & _
                     " MF.cdTipoFerias," & _
                     " MF.cdVinculoEmpregaticio," & _
                     " MF.cdFundoPrevidencia," & _
                     " MF.nrInscricaoFundoPrev," & _
                     " MF.dtinicioFundoPrev," & _
                     " MF.dtFimFundoPrev," & _
                     " MF.cdEstruturaSalarial," & _
                     " MF.cdFuncaoCargo," & _
                     " MF.cdGrupoFaixaSalarial," & _
                     " MF.cdLocal," & _
                     " MF.nrSequenciaFaixa," & _
                     " MF.nrSequenciaFaixaLimite," & _
                     " MF.sqVaga," & _
                     " GETDATE()" & _
                     " FROM MovimentoFuncao MF" & _
                     " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = MF.cdMatricula" & _
                     "                   AND FUN.SqContrato = MF.sqContrato" & _
                     "                   AND FUN.DtReintegracao IS NULL" & _
                     "                   AND COALESCE(FUN.dtRescisao,'12/31/2999') >  #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#" & _
                     "                  )" & _
                     " WHERE  #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# BETWEEN MF.DtInicio AND MF.DtFim"

            ' Snapshots every MovimentoFuncao period covering glbDtRef for contracts with no
            ' reinstatement whose rescission falls after glbDtRef. Unlike the header copy, this
            ' rescission test uses the reference date rather than the target date, so a contract
            ' rescinded between the two dates is snapshotted here but gets no next-month header.
            ' GETDATE() fills the last column, and the select order must again match the table's
            ' columns.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SU_DYNASET, glbPlataforma) Then
                Exit Function
            End If

            ' Handles reinstated contracts for the snapshot: periods still come from glbDtRef, but
            ' the FUNCIONARIO tests use the target date. Rescission must be strictly before the
            ' target date, yet with reinstatement before the target and not earlier than
            ' rescission, both this query and the header's reinstated copy reduce to rescission ≤
            ' reinstatement < target. They therefore select the same contracts.
            strSQL = "INSERT INTO MovimentoFuncaoSistema" & _
                     " SELECT" & _
                     " MF.cdMatricula," & _
                     " MF.sqContrato," & _
                     " #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#," & _
                     " MF.dtInicio," & _
                     " MF.dtFim," & _
                     " MF.cdFuncao," & _
                     " MF.vlSalario," & _
                     " MF.vlSalarioAnterior," & _
                     " MF.cdMotivo," & _
                     " MF.tpPagamentoFuncao," & _
                     " MF.cdSituacaoContrato," & _
                     " MF.cdMatriculaTitular," & _
                     " MF.sqContratoTitular," & _
                     " MF.inAvaliacao," & _
                     " MF.nrNivelCargo," & _
                     " MF.inSomenteBaseTpoServ," & _
                     " MF.cdTipoFerias," & _
                     " MF.cdVinculoEmpregaticio," & _
                     " MF.cdFundoPrevidencia," & _
                     " MF.nrInscricaoFundoPrev," & _
                     " MF.dtinicioFundoPrev," & _
                     " MF.dtFimFundoPrev," & _
                     " MF.cdEstruturaSalarial," & _
                     " MF.cdFuncaoCargo," & _
                     " MF.cdGrupoFaixaSalarial," & _
                     " MF.cdLocal," & _
                     " MF.nrSequenciaFaixa," & _
                     " MF.nrSequenciaFaixaLimite," & _
                     " MF.sqVaga," & _
                     " GETDATE()" & _
                     " FROM MovimentoFuncao MF" & _
                     " INNER JOIN FUNCIONARIO FUN ON (FUN.cdMatricula = MF.cdMatricula" & _
                     "                            AND FUN.SqContrato = MF.sqContrato" & _
                     "                            AND FUN.DtReintegracao IS NOT NULL" & _
                     "                            AND COALESCE(FUN.DtReintegracao,'12/31/2999') < #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#" & _
                     "                            AND COALESCE(FUN.dtRescisao,'01/01/1900') < #" & Format6(DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#" & _
                     "                            AND COALESCE(FUN.DtReintegracao,'12/31/2999') >= COALESCE(FUN.dtRescisao,'01/01/1900') " & _
                     "                           )" & _
                     " WHERE  #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# BETWEEN MF.DtInicio AND MF.DtFim"

            ' A failure here returns False and leaves MovimentoFuncaoSistema holding only the
            ' non-reinstated rows inserted just before.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SU_DYNASET, glbPlataforma) Then
                Exit Function
            End If

            ' Reached only after the gate passed and all eight statements succeeded.
            zzzViradaMensal_FFH_Copia = True

        Else
            ' The gate query could not be opened, so nothing was deleted or inserted and the
            ' result stays False.
            Exit Function
        End If

    End Function

End Class
