' Upgrades the company database by building SQL, either in the shared glbSQL or inline, and
' running it through supCreateRecordset against glbDataBaseEmpresa. Column additions are guarded
' by AuditaBaseDados_AuditaDB, so each ALTER runs only when that check returns False. One step
' copies qualifying FICHAFINANCEIRAHEADER rows into FICHAFINANCEIRAHEADERSISTEMA one row at a
' time. Failures are reported through glbRelatorioCancelado, and some steps also write the failing
' SQL and error text to locFile; one step calls supRollback instead.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Partial Module DatabaseSetup

    ''' <summary>
    ''' Sets InDescIRRFeINSS to -1 on every EMPRESA row, because the UPDATE has no WHERE clause. On
    ''' failure it only calls supRollback: it neither logs to locFile nor sets
    ''' glbRelatorioCancelado.
    ''' </summary>
    Private Sub subAtualizaTabelaEmpresa()

        glbSQL = "UPDATE EMPRESA " & _
                 "SET InDescIRRFeINSS = -1"


        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supRecordsetTipoExecucaoSQL, glbPlataforma) Then
            supRollback()
        End If


    End Sub

    ''' <summary>
    ''' Adds inAuxilioDoencaINSS as SMALLINT NOT NULL DEFAULT 0 only when AuditaBaseDados_AuditaDB
    ''' returns False.
    ''' </summary>
    Private Sub subAtualizaTabelaMotivoAfastamento()

        If Not AuditaBaseDados_AuditaDB("GP", "MOTIVOAFASTAMENTO", "inAuxilioDoencaINSS", "", 0) Then
            glbSQL = "ALTER TABLE MOTIVOAFASTAMENTO " & _
                     "ADD inAuxilioDoencaINSS SMALLINT NOT NULL DEFAULT 0"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supRecordsetTipoExecucaoSQL, glbPlataforma) Then
                ' Writes the failing statement and the current Err number and text to locFile,
                ' then sets glbRelatorioCancelado before leaving.
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies FICHAFINANCEIRAHEADER rows for past competences into FICHAFINANCEIRAHEADERSISTEMA,
    ''' using one INSERT per row. Rows inserted before a failure stay in place, because no rollback
    ''' is made here.
    ''' </summary>
    Private Sub subAtualizaTabelaFichaFinanceiraHeaderSistema()
        On Error GoTo TrataErro

        Dim rdc As DAORecordset

        ' The reference date bounds the copy: only competences strictly earlier than it are
        ' selected, so the reference competence itself is left out.
        glbDtRef = LeDataReferencia()


        ' The inner join keeps only headers whose matricula and contract appear in
        ' MOVIMENTOFUNCAO. DISTINCT collapses the duplicates that arise when a contract has
        ' several such rows. NOT EXISTS on the key (matricula, contract, competence, tpRegistro)
        ' skips headers that were already copied, so a rerun never inserts the same key twice.
        ' Dates are written as #mm/dd/yyyy# literals.
        glbSQL = " SELECT DISTINCT FH.* " & _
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
                           " AND FHS.tpRegistro = FH.tpRegistro) "

        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supRecordsetTipoLeitura, glbPlataforma, rdc) Then

            ' An empty result is not an error: the step returns without logging and without
            ' setting the cancel flag.
            If rdc.EOF Then Exit Sub

            rdc.MoveFirst()

            Do While Not rdc.EOF

                ' cdCargo, cdFuncaoCargo (written as the text '0'), nrNivelCargo, cdFilial,
                ' cdLocalTrabalho, cdLocalContraCheque, cdVinculoEmpregaticio and cdGrupoFuncional
                ' get fixed zeros instead of source values. Null numeric fields become 0. Null
                ' text fields become a single space inside double quotes after passing through
                ' supDuplicaAspas. Any date that IsDate6 rejects becomes NULL. The two salary
                ' values are formatted to four decimals, so 1500.5 gives 1500.5000 (or 1500,5000
                ' with a comma separator). That result then goes through
                ' supConverteNumeroFormatoAmericano and is placed unquoted in the SQL.
                glbSQL = " INSERT INTO FICHAFINANCEIRAHEADERSISTEMA (" & _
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
                         rdc("cdMatricula").Value & ", " & _
                         rdc("Sqcontrato").Value & ", " & _
                         "#" & VB6Methods.Format6(rdc("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#," & _
                         rdc("tpRegistro").Value & ", " & _
                                       "0, " & _
                         "'0', " & _
                         "0, " & _
                         If(IsNull(rdc("cdMotivoCargo").Value), 0, rdc("cdMotivoCargo").Value) & ", " & _
                         "0, " & _
                         "0, " & _
                         "0, " & _
                         """" & supDuplicaAspas(If(IsNull(rdc("tpPagamento").Value), " ", rdc("tpPagamento").Value)) & """, " & _
                         If(IsNull(rdc("cdEstruturaSalarial").Value), 0, rdc("cdEstruturaSalarial").Value) & ", " & _
                         If(IsNull(rdc("cdGrupoFaixaSalarial").Value), 0, rdc("cdGrupoFaixaSalarial").Value) & ", " & _
                         If(IsNull(rdc("nrSequenciaFaixa").Value), 0, rdc("nrSequenciaFaixa").Value) & ", " & _
                         supConverteNumeroFormatoAmericano(VB6Methods.Format6(rdc("vlSalarioFaixa").Value, "0.0000", 0, 0)) & ", " & _
                         If(IsNull(rdc("vlCotacaoIndicadorFaixa").Value), 0, rdc("vlCotacaoIndicadorFaixa").Value) & ", " & _
                         If(VB6Methods.IsDate6(rdc("dtInicioFaixa").Value), "#" & VB6Methods.Format6(rdc("dtInicioFaixa").Value, "mm/dd/yyyy", 0, 0) & "#", "NULL") & ", " & _
                         If(VB6Methods.IsDate6(rdc("dtFinalFaixa").Value), "#" & VB6Methods.Format6(rdc("dtFinalFaixa").Value, "mm/dd/yyyy", 0, 0) & "#", "NULL") & ", " & _
                         supConverteNumeroFormatoAmericano(VB6Methods.Format6(rdc("vlSalarioFixo").Value, "0.0000", 0, 0)) & ", " & _
                         If(IsNull(rdc("vlCotacaoIndicadorFixo").Value), 0, rdc("vlCotacaoIndicadorFixo").Value) & ", " & _
                         If(VB6Methods.IsDate6(rdc("dtInicioFixo").Value), "#" & VB6Methods.Format6(rdc("dtInicioFixo").Value, "mm/dd/yyyy", 0, 0) & "#", "NULL") & ", " & _
                         If(VB6Methods.IsDate6(rdc("dtFinalFixo").Value), "#" & VB6Methods.Format6(rdc("dtFinalFixo").Value, "mm/dd/yyyy", 0, 0) & "#", "NULL") & ", " & _
                         If(IsNull(rdc("cdMotivoSalario").Value), 0, rdc("cdMotivoSalario").Value) & ", " & _
                         If(IsNull(rdc("nrHorasSalarioFaixa").Value), 0, rdc("nrHorasSalarioFaixa").Value) & ", " & _
                         "0, " & _
                         "0, " & _
                         If(IsNull(rdc("nrbancocc").Value), 0, rdc("nrbancocc").Value) & ", " & _
                         If(IsNull(rdc("nragenciacc").Value), 0, rdc("nragenciacc").Value) & ", " & _
                         """" & supDuplicaAspas(If(IsNull(rdc("nrContaCC").Value), " ", rdc("nrContaCC").Value)) & """, " & _
                         """" & supDuplicaAspas(If(IsNull(rdc("dgContaCC").Value), " ", rdc("dgContaCC").Value)) & """, " & _
                         If(IsNull(rdc("tpContaCC").Value), 0, rdc("tpContaCC").Value) & ", " & _
                         If(IsNull(rdc("cdAgenteNocivo").Value), 0, rdc("cdAgenteNocivo").Value) & ", " & _
                         If(VB6Methods.IsDate6(rdc("dtGravacao").Value), "#" & VB6Methods.Format6(rdc("dtGravacao").Value, "mm/dd/yyyy", 0, 0) & "#", "NULL") & ", " & _
                         If(VB6Methods.IsDate6(rdc("dtAdmissao").Value), "#" & VB6Methods.Format6(rdc("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#", "NULL") & ")"

                ' A failed INSERT jumps to TrataErro, which ends the loop and leaves the remaining
                ' rows uncopied. At that point glbSQL still holds the failed INSERT, so that
                ' statement is what gets logged.
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supRecordsetTipoExecucaoSQL, glbPlataforma) Then GoTo TrataErro

                rdc.MoveNext()

            Loop

            rdc.Close()

            Exit Sub

        End If

' Reached in three ways: through On Error, after a failed INSERT, or when the SELECT itself
' returns False and execution falls past the If. In each case glbSQL holds the last statement that
' was built.
TrataErro:

        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " + CStr(Err.Number) + " - " + ErrorToString())
        glbRelatorioCancelado = True

    End Sub
    ''' <summary>
    ''' Adds three columns to the CONC_ tables, each guarded by AuditaBaseDados_AuditaDB. The first
    ''' failure sets glbRelatorioCancelado and exits, which skips the later changes. Nothing is
    ''' logged to locFile and no rollback is made. DtDesistencia has no default, so existing rows
    ''' keep it empty.
    ''' </summary>
    Private Sub FK_AtualizaTabelaseSfinge_Solic_157950()

        ' Alteração de tabela

        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CLASSIFICACAO", "DtDesistencia", "", 0) Then
            If Not supCreateRecordset("ALTER TABLE CONC_CLASSIFICACAO " & _
                                      "ADD DtDesistencia DATE ", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supRecordsetTipoExecucaoSQL, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' Alteração de tabela
        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CARGO", "TpQuadro", "", 0) Then

            ' TpQuadro is nullable with DEFAULT 0. The UPDATE that follows writes 0 into every row
            ' explicitly rather than relying on the default for rows that already existed.
            If Not supCreateRecordset("ALTER TABLE CONC_CARGO " & _
                                      "ADD TpQuadro SMALLINT DEFAULT 0 ", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supRecordsetTipoExecucaoSQL, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

            If Not supCreateRecordset("UPDATE CONC_CARGO SET TpQuadro = 0 ", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supRecordsetTipoExecucaoSQL, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        ' Alteração de tabela
        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CONCURSO", "NrVagasDeficientes", "", 0) Then

            ' Follows the same two-step pattern as TpQuadro. The UPDATE runs only in the pass that
            ' adds the column, so later runs never reset values that were set since.
            If Not supCreateRecordset(" ALTER TABLE CONC_CONCURSO " & _
                                      "ADD NrVagasDeficientes SMALLINT DEFAULT 0 ", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supRecordsetTipoExecucaoSQL, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If

            If Not supCreateRecordset(" UPDATE CONC_CONCURSO SET NrVagasDeficientes = 0 ", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supRecordsetTipoExecucaoSQL, glbPlataforma) Then
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

    End Sub

End Module
