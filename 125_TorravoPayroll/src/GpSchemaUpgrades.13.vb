' Upgrades the company payroll database by adding missing columns, back-filling their values and
' copying older header records into a system header table. Each routine works through the
' module-wide globals: glbSQL for the statement, locFile for the log and glbRelatorioCancelado to
' flag a failed upgrade. Columns are added only when AuditaBaseDados_AuditaDB returns False, so
' reruns skip finished steps. In subAtualizaPeriodoConcessao the column must be added and its
' nulls filled inside the transaction before the default constraint is added after the commit.
Imports SULibrary
Imports VBLibrary

Partial Module GpSchemaUpgrades

    Private Sub subAtualizaPeriodoConcessao()

        ' The ALTER and the back-fill below share this transaction, so a failure in either can
        ' undo both before supCommitTrans runs.
        supBeginTrans()

        'Operações Serão Executadas Dentro da Transação
        If Not AuditaBaseDados_AuditaDB("GP", "PeriodoConcessao", "inTemDoisPeriodos", " ", 0) Then
            glbSQL = "ALTER TABLE PeriodoConcessao ADD COLUMN inTemDoisPeriodos smallint"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdExecuta, glbPlataforma) Then
                supRollback()
            End If
        End If

        'Atualiza PeriodoConcessao
        glbSQL = "UPDATE PeriodoConcessao SET inTemDoisPeriodos = 0 WHERE inTemDoisPeriodos IS NULL"
        ' Runs whether or not the column was just added, and touches only rows still NULL, so rows
        ' added before the column existed end with 0 and a rerun changes nothing.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdExecuta, glbPlataforma) Then
            supRollback()
        End If

        ' Committed before the constraint below, which therefore runs outside the transaction and
        ' cannot be undone by it.
        supCommitTrans()

        ' Uses option 640 rather than the 128 used elsewhere; the empty If means success and
        ' failure lead to the same end of the routine.
        glbSQL = "Alter Table PeriodoConcessao ADD CONSTRAINT DefaultTemDoisPeriodos DEFAULT 0 FOR inTemDoisPeriodos"
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdExecuta, glbPlataforma) Then

        End If

    End Sub

    Private Sub subAtualizaTabelaEmpresa()

        ' No WHERE clause, so every EMPRESA row gets -1 each time this runs.
        glbSQL = "UPDATE EMPRESA SET InDescIRRFeINSS = -1"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdExecuta, glbPlataforma) Then
            ' On failure the routine rolls back and exits without logging or setting
            ' glbRelatorioCancelado.
            supRollback()
            Exit Sub
        End If

    End Sub

    Private Sub subAtualizaTabelaMotivoAfastamento()

        'inAuxilioDoencaINSS

        If Not AuditaBaseDados_AuditaDB("GP", "MOTIVOAFASTAMENTO", "inAuxilioDoencaINSS", "", 0) Then
            ' Adding the column as NOT NULL with DEFAULT 0 fills existing rows in the same
            ' statement, so no separate UPDATE follows here.
            glbSQL = "ALTER TABLE MOTIVOAFASTAMENTO ADD inAuxilioDoencaINSS SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdExecuta, glbPlataforma) Then
                ' Logs the failed statement, then the error number and message, to locFile before
                ' flagging the upgrade as cancelled.
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

    End Sub

    Private Sub subAtualizaTabelaFichaFinanceiraHeaderSistema()

        Dim objFicha As DAORecordset
        ' Runtime errors and every failed supCreateRecordset call below both land in the Erro
        ' handler.
        On Error GoTo Erro

        ' The reference date read here is the cutoff: only headers with a competence date strictly
        ' before it are copied.
        glbDtRef = LeDataReferencia()

        ' Picks type 1 headers that have a MOVIMENTOFUNCAO row and no system header with the same
        ' matricula, contract, competence date and type. DISTINCT keeps a header with several
        ' matching MOVIMENTOFUNCAO rows from being read more than once, and NOT EXISTS keeps a
        ' rerun from inserting it twice.
        If Not supCreateRecordset(" SELECT DISTINCT FH.* " & _
                 " FROM  FICHAFINANCEIRAHEADER FH " & _
                 " INNER JOIN MOVIMENTOFUNCAO MF " & _
                 " ON (MF.cdMatricula = FH.cdMatricula " & _
                 " AND MF.sqContrato = FH.SqContrato) " & _
                 " WHERE FH.dtCompetencia < #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#" & _
                 " AND FH.tpRegistro = 1 " & _
                 " AND NOT EXISTS " & _
                 " (SELECT * FROM FICHAFINANCEIRAHEADERSISTEMA FHS " & _
                 " WHERE FHS.cdMatricula = FH.cdMatricula " & _
                 " AND FHS.sqContrato = FH.sqContrato " & _
                 " AND FHS.dtCompetencia = FH.dtCompetencia " & _
                 " AND FHS.tpRegistro = FH.tpRegistro) ", _
                 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdAbreTabela, glbPlataforma, objFicha) Then GoTo Erro

        With objFicha
            ' An empty result means nothing is missing, so the routine ends without writing
            ' anything.
            If .EOF Then
                Exit Sub
            End If

            .MoveFirst()

            ' Each source row becomes one INSERT. Cargo, filial, local, vinculo and grupo fields
            ' are written as fixed zeros, with cdFuncaoCargo as the text '0'. A NULL numeric field
            ' becomes 0 (a NULL cdMotivoCargo gives 0), a NULL text field becomes a single space
            ' inside double quotes after supDuplicaAspas doubles any embedded quotes, and a date
            ' is written as a #mm/dd/yyyy# literal only when IsDate6 accepts it, otherwise as
            ' NULL. Salary values are formatted to four decimals and then passed through
            ' supConverteNumeroFormatoAmericano before being spliced in.
            Do While Not .EOF

                'Campo cdRegimePrevidenciario não existe na tabela Empresa.
                If Not supCreateRecordset( _
                              " INSERT INTO FICHAFINANCEIRAHEADERSISTEMA (" & _
                                         " cdMatricula" & _
                              ", sqContrato" & _
                              ", dtCompetencia" & _
                              ", tpRegistro" & _
                              ", cdCargo" & _
                              ", cdFuncaoCargo" & _
                              ", nrNivelCargo" & _
                              ", cdMotivoCargo" & _
                              ", cdFilial" & _
                              ", cdLocalTrabalho" & _
                              ", cdLocalContraCheque" & _
                              ", tpPagamento" & _
                              ", cdEstruturaSalarial" & _
                              ", cdGrupoFaixaSalarial" & _
                              ", nrSequenciaFaixa" & _
                              ", vlSalarioFaixa" & _
                              ", vlCotacaoIndicadorFaixa" & _
                              ", dtInicioFaixa" & _
                              ", dtFinalFaixa" & _
                              ", vlSalarioFixo" & _
                              ", vlCotacaoIndicadorFixo" & _
                              ", dtInicioFixo" & _
                              ", dtFinalFixo" & _
                              ", cdMotivoSalario" & _
                              ", nrHorasSalarioFaixa" & _
                              ", cdVinculoEmpregaticio" & _
                              ", cdGrupoFuncional" & _
                              ", nrBancoCC" & _
                              ", nrAgenciaCC" & _
                              ", nrContaCC" & _
                              ", dgContaCC" & _
                              ", tpContaCC" & _
                              ", cdAgenteNocivo" & _
                              ", dtGravacao" & _
                              ", dtAdmissao" & _
                         ") VALUES(" & _
                          !cdMatricula.Value & ", " & _
                          !Sqcontrato.Value & ", " & _
                          "#" & VB6Methods.Format6(!DtCompetencia.Value, "mm/dd/yyyy", 0, 0) & "#," & _
                          !tpRegistro.Value & ", " & _
                          "0" & ", " & _
                          "'0'" & ", " & _
                          "0" & ", " & _
                          If(IsNull(!cdMotivoCargo.Value), 0, !cdMotivoCargo.Value) & ", " & _
                          "0" & ", " & _
                          "0" & ", " & _
                          "0" & ", " & _
                          """" & SULibrary.modSULIB.supDuplicaAspas(If(IsNull(!tpPagamento.Value), " ", !tpPagamento.Value)) & """" & ", " & _
                          If(IsNull(!cdEstruturaSalarial.Value), 0, !cdEstruturaSalarial.Value) & ", " & _
                          If(IsNull(!cdGrupoFaixaSalarial.Value), 0, !cdGrupoFaixaSalarial.Value) & ", " & _
                          If(IsNull(!nrSequenciaFaixa.Value), 0, !nrSequenciaFaixa.Value) & ", " & _
                          supConverteNumeroFormatoAmericano(CDbl(VB6Methods.Format6(!vlSalarioFaixa.Value, "0.0000", 0, 0))) & ", " & _
                          If(IsNull(!vlCotacaoIndicadorFaixa.Value), 0, !vlCotacaoIndicadorFaixa.Value) & ", " & _
                          If(VB6Methods.IsDate6(!dtInicioFaixa.Value), "#" & VB6Methods.Format6(!dtInicioFaixa.Value, "mm/dd/yyyy", 0, 0) & "#", "NULL") & ", " & _
                          If(VB6Methods.IsDate6(!dtFinalFaixa.Value), "#" & VB6Methods.Format6(!dtFinalFaixa.Value, "mm/dd/yyyy", 0, 0) & "#", "NULL") & ", " & _
                          supConverteNumeroFormatoAmericano(CDbl(VB6Methods.Format6(!vlSalarioFixo.Value, "0.0000", 0, 0))) & ", " & _
                          If(IsNull(!vlCotacaoIndicadorFixo.Value), 0, !vlCotacaoIndicadorFixo.Value) & ", " & _
                          If(VB6Methods.IsDate6(!dtInicioFixo.Value), "#" & VB6Methods.Format6(!dtInicioFixo.Value, "mm/dd/yyyy", 0, 0) & "#", "NULL") & ", " & _
                          If(VB6Methods.IsDate6(!dtFinalFixo.Value), "#" & VB6Methods.Format6(!dtFinalFixo.Value, "mm/dd/yyyy", 0, 0) & "#", "NULL") & ", " & _
                          If(IsNull(!cdMotivoSalario.Value), 0, !cdMotivoSalario.Value) & ", " & _
                          If(IsNull(!nrHorasSalarioFaixa.Value), 0, !nrHorasSalarioFaixa.Value) & ", " & _
                          "0" & ", " & _
                          "0" & ", " & _
                          If(IsNull(!nrbancocc.Value), 0, !nrbancocc.Value) & ", " & _
                          If(IsNull(!nragenciacc.Value), 0, !nragenciacc.Value) & ", " & _
                          """" & SULibrary.modSULIB.supDuplicaAspas(If(IsNull(!nrContaCC.Value), " ", !nrContaCC.Value)) & """" & ", " & _
                          """" & SULibrary.modSULIB.supDuplicaAspas(If(IsNull(!dgContaCC.Value), " ", !dgContaCC.Value)) & """" & ", " & _
                          If(IsNull(!tpContaCC.Value), 0, !tpContaCC.Value) & ", " & _
                          If(IsNull(!cdAgenteNocivo.Value), 0, !cdAgenteNocivo.Value) & ", " & _
                          If(VB6Methods.IsDate6(!dtGravacao.Value), "#" & VB6Methods.Format6(!dtGravacao.Value, "mm/dd/yyyy", 0, 0) & "#", "NULL") & ", " & _
                          If(VB6Methods.IsDate6(!dtAdmissao.Value), "#" & VB6Methods.Format6(!dtAdmissao.Value, "mm/dd/yyyy", 0, 0) & "#", "NULL") & _
                               ")", _
                          128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdExecuta, glbPlataforma) Then GoTo Erro

                ' Advances only after the insert for the current row succeeds, because a failed
                ' insert jumps to Erro first.
                .MoveNext()
            Loop
            ' Reached only once the loop has passed the last row; the empty-result exit and the
            ' error path leave this routine before it.
            .Close()
        End With

        Exit Sub

' Writes the current glbSQL and the error number and message to locFile, then sets
' glbRelatorioCancelado to True. Both runtime errors and failed inserts arrive here.
Erro:
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
        glbRelatorioCancelado = True
        Exit Sub

    End Sub

    Private Sub FK_AtualizaTabelaseSfinge_Solic_157950()

        ' Each column is added only if missing. A failed step sets glbRelatorioCancelado and stops
        ' the rest, so later columns are not attempted.
        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CLASSIFICACAO", "DtDesistencia", "", 0) Then
            If Not supCreateRecordset("ALTER TABLE CONC_CLASSIFICACAO ADD DtDesistencia DATE ", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdExecuta, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CARGO", "TpQuadro", "", 0) Then

            ' Adds TpQuadro with DEFAULT 0 but without NOT NULL. The UPDATE below gives every
            ' existing row 0, so rows that predate the column are not left without a value.
            If Not supCreateRecordset("ALTER TABLE CONC_CARGO ADD TpQuadro SMALLINT DEFAULT 0 ", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdExecuta, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' Runs only in the same pass that added the column, so a rerun does not reset values
            ' set since then.
            If Not supCreateRecordset("UPDATE CONC_CARGO SET TpQuadro = 0 ", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdExecuta, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CONCURSO", "NrVagasDeficientes", "", 0) Then

            ' Follows the same add-then-fill pattern as TpQuadro, so existing contests start with
            ' 0 reserved vacancies.
            If Not supCreateRecordset(" ALTER TABLE CONC_CONCURSO ADD NrVagasDeficientes SMALLINT DEFAULT 0 ", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdExecuta, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

            If Not supCreateRecordset(" UPDATE CONC_CONCURSO SET NrVagasDeficientes = 0 ", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdExecuta, glbPlataforma) Then
                ' This last failure only sets the flag, because no later step remains to skip.
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

End Module
