' Brings a company database up to version 5190109 inside one transaction. AtualizaVersao5190109
' opens the transaction, runs each schema or data step in a fixed order, then records the new
' version through supAtualizaVersao and AtualizaVersaoEmpresa, and commits only if both succeed.
' Most steps first ask AuditaBaseDados_AuditaDB, or run an existence query, to see whether their
' column or row is already present, so a rerun skips work already done. A failing statement goes
' to subTrataErro, with the global glbSQL carrying that statement's text for logging.
Imports SULibrary
Imports VBLibrary

Module VersionUpgrade5190109
    Private locID As Integer
    ''' <summary>
    ''' Touches every row of InstalacaoGeral, since there is no WHERE clause. It runs through
    ''' supCreateRecordset rather than supExecutaSQL, so no success check or subTrataErro call
    ''' follows it.
    ''' </summary>
    Public Sub Atualiza_Log_Cadastro()
        glbSQL = "UPDATE InstalacaoGeral SET "
        glbSQL += " inUtilizaLogCadastro = -1"
        glbSQL += ", InLimpezaAutomaticaLog = 0"
        glbSQL += ", NrDias = 0"
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)
    End Sub
    ''' <summary>
    ''' Runs only while NR_PESO_DIA is absent: the column is added, then filled in two passes.
    ''' </summary>
    Private Sub Criacao_Campo_nrPesoDias_Grupo_Falta()
        If Not AuditaBaseDados_AuditaDB("GP", "GRUPOFALTAAFASTITEM", "NR_PESO_DIA", " ", 0) Then
            glbSQL = "ALTER TABLE GRUPOFALTAAFASTITEM ADD NR_PESO_DIA float"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "UPDATE GRUPOFALTAAFASTITEM SET NR_PESO_DIA = 1 WHERE tpItem = 1"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

            ' Runs after the tpItem 1 pass, so it only reaches rows still null; a row with tpItem
            ' 2 ends at 0 while tpItem 1 rows keep 1.
            glbSQL = "UPDATE GRUPOFALTAAFASTITEM SET NR_PESO_DIA = 0 WHERE NR_PESO_DIA IS NULL"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If
    End Sub
    Private Sub Insere_registro_de_log()
        ' Registers HistoricoFaixaTempoConcessao under code 12 only when BuscaDescricao finds no
        ' description for that code, so a rerun does not insert it twice.
        If BuscaDescricao("LOGTABELA", 12, "cdTabelaLog", "cdTabelaLog", "") = "" Then
            glbSQL = "insert into LOGTABELA (cdTabelaLog, nmTabelaLog) values (12, 'HistoricoFaixaTempoConcessao')"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds movement types 24 to 31 one at a time, each guarded by an existence query on its code
    ''' so existing rows stay untouched; a failed insert logs through subTrataErro and exits,
    ''' leaving the later codes unadded.
    ''' </summary>
    Private Sub Insert_Novos_Registros_AtoTipoMovimento()

        glbSQL = " select CdTipoMovimentoAto from AtoTipoMovimento"
        glbSQL += " where CdTipoMovimentoAto = 24"

        If Not supExisteSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then

            ' Every new type gets 0 for both inTabelaMovimento and InReenquadramentoCargo.
            glbSQL = " INSERT INTO AtoTipoMovimento  (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento,InReenquadramentoCargo)"
            glbSQL += " values ('24','Interrupção das Férias','0','0')"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

        End If

        glbSQL = " select CdTipoMovimentoAto from AtoTipoMovimento"
        glbSQL += " where CdTipoMovimentoAto = 25"

        If Not supExisteSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then

            glbSQL = " INSERT INTO AtoTipoMovimento  (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento,InReenquadramentoCargo)"
            glbSQL += " values ('25','Concessão da Interr. das Férias','0','0')"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

        End If

        glbSQL = " select CdTipoMovimentoAto from AtoTipoMovimento"
        glbSQL += " where CdTipoMovimentoAto = 26"

        If Not supExisteSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then

            glbSQL = " INSERT INTO AtoTipoMovimento  (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento,InReenquadramentoCargo)"
            glbSQL += " values ('26','Período da Licença Prêmio','0','0')"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

        End If

        glbSQL = " select CdTipoMovimentoAto from AtoTipoMovimento"
        glbSQL += " where CdTipoMovimentoAto = 27"

        If Not supExisteSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then

            glbSQL = " INSERT INTO AtoTipoMovimento  (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento,InReenquadramentoCargo)"
            glbSQL += " values ('27','Concessão da Licença Prêmio Abono Pecuniário','0','0')"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

        End If

        glbSQL = " select CdTipoMovimentoAto from AtoTipoMovimento"
        glbSQL += " where CdTipoMovimentoAto = 28"

        If Not supExisteSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then

            glbSQL = " INSERT INTO AtoTipoMovimento  (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento,InReenquadramentoCargo)"
            glbSQL += " values ('28','Interrupção da Licença Prêmio','0','0')"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

        End If

        glbSQL = " select CdTipoMovimentoAto from AtoTipoMovimento"
        glbSQL += " where CdTipoMovimentoAto = 29"

        If Not supExisteSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then

            glbSQL = " INSERT INTO AtoTipoMovimento  (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento,InReenquadramentoCargo)"
            glbSQL += " values ('29','Concessão de Licença Prêmio Gozo','0','0')"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

        End If

        glbSQL = " select CdTipoMovimentoAto from AtoTipoMovimento"
        glbSQL += " where CdTipoMovimentoAto = 30"

        If Not supExisteSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then

            glbSQL = " INSERT INTO AtoTipoMovimento  (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento,InReenquadramentoCargo)"
            glbSQL += " values ('30','Concessão de Lic. Prêmio Abono Pec. Parc. Anuais','0','0')"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

        End If

        glbSQL = " select CdTipoMovimentoAto from AtoTipoMovimento"
        glbSQL += " where CdTipoMovimentoAto = 31"

        If Not supExisteSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then

            glbSQL = " INSERT INTO AtoTipoMovimento  (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento,InReenquadramentoCargo)"
            glbSQL += " values ('31','Concessão de Licença Prêmio Reverter para T.S.','0','0')"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

        End If

    End Sub
    ''' <summary>
    ''' Adds NR_SALDO_DIAS to HistoricoFaixaTempo and seeds it for every existing row from that
    ''' row's own day counts; if the column already exists, nothing is recomputed.
    ''' </summary>
    Private Sub Criacao_Campo_SaldoDias_TabelasDeFaixaTempo()
        If Not AuditaBaseDados_AuditaDB("GP", "HistoricoFaixaTempo", "NR_SALDO_DIAS", " ", 0) Then
            '----------------------------------------------------------------
            glbSQL = "ALTER TABLE HistoricoFaixaTempo ADD NR_SALDO_DIAS float"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

            Dim rsAux As DAORecordset
            glbSQL = "select * from HistoricoFaixaTempo"
            If Not supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, rsAux) Then
                Call subTrataErro()
                Exit Sub
            End If

            Dim NewNrDias As Short

            While Not rsAux.EOF

                ' Balance is licence days minus days granted, e.g. 60 and 15 give 45. CShort
                ' raises an overflow error outside -32768 to 32767.
                NewNrDias = CShort(Val(rsAux("nrDiasLicenca").Value) - Val(rsAux("nrDiasConcedidos").Value))

                glbSQL = "UPDATE HistoricoFaixaTempo set NR_SALDO_DIAS = " & CStr(Val(NewNrDias))
                ' Each update targets rows matching this row's matricula, contract, faixa and
                ' period start.
                glbSQL = glbSQL & " where cdmatricula = " & rsAux("cdMatricula").Value
                glbSQL = glbSQL & "   and sqContrato = " & rsAux("Sqcontrato").Value
                glbSQL = glbSQL & "   and cdfaixa = " & rsAux("cdFaixa").Value
                ' The start date is written as a #mm/dd/yyyy# literal, so month always comes
                ' before day inside the delimiters.
                glbSQL = glbSQL & "   and dtInicioPeriodo = #" & VB6Methods.Format6(rsAux("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

                If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Exit Sub
                End If

                ' Advancing the cursor after the update keeps the loop moving; without it, the
                ' first row would repeat endlessly.
                Call rsAux.MoveNext()
            End While

        End If

    End Sub

    ''' <summary>
    ''' Shared failure path: writes the failing glbSQL text and the current Err number and message
    ''' to locFile, marks the run cancelled through glbRelatorioCancelado and rolls back the open
    ''' transaction.
    ''' </summary>
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
        Call supRollback()
    End Sub

    Public Sub AtualizaVersao5190109()
        ' The reference date is read into glbDtRef before the error handler and transaction are
        ' set up.
        glbDtRef = LeDataReferencia()
        On Error GoTo ErrorHandler
        Call supBeginTrans()
        Call CriarCampoIDMovtAtoLegal()
        Call AtualizaDocumentoLegal()
        Call AtualizaConcurso_FK()
        Call AtualizaConcurso_Classificacao()
        Call Insert_Novos_Registros_AtoTipoMovimento()
        Call Insere_registro_de_log()
        Call Criacao_Campo_SaldoDias_TabelasDeFaixaTempo()
        Call Criacao_Campo_nrPesoDias_Grupo_Falta()
        Call Atualiza_Log_Cadastro()
        ' Commit happens only when both version records update; otherwise control falls through
        ' into ErrorHandler just as a raised error would, rolling back and flagging cancellation.
        If supAtualizaVersao(5190109, 5190109) Then
            If AtualizaVersaoEmpresa(5190109, 5190109) Then
                Call supCommitTrans()
                Exit Sub
            End If
        End If
ErrorHandler:
        Call supRollback()
        glbRelatorioCancelado = True
    End Sub
    ''' <summary>
    ''' Adds IdMovtoAtoLegalInt to both concession tables and IdMovtoAtoLegalConc to
    ''' PeriodoConcessaoSemRemun, each only if missing. A failure here logs but does not exit, so
    ''' the remaining checks still run.
    ''' </summary>
    Private Sub CriarCampoIDMovtAtoLegal()
        If Not AuditaBaseDados_AuditaDB("GP", "PERIODOCONCESSAO", "IdMovtoAtoLegalInt", " ", 0) Then
            '----------------------------------------------------------------
            glbSQL = "ALTER TABLE PERIODOCONCESSAO ADD IdMovtoAtoLegalInt int"
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
            End If
        End If
        If Not AuditaBaseDados_AuditaDB("GP", "PeriodoConcessaoSemRemun", "IdMovtoAtoLegalInt", " ", 0) Then
            '----------------------------------------------------------------
            glbSQL = "ALTER TABLE PeriodoConcessaoSemRemun ADD IdMovtoAtoLegalInt int"
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
            End If
        End If
        If Not AuditaBaseDados_AuditaDB("GP", "PeriodoConcessaoSemRemun", "IdMovtoAtoLegalConc", " ", 0) Then
            '----------------------------------------------------------------
            glbSQL = "ALTER TABLE PeriodoConcessaoSemRemun ADD IdMovtoAtoLegalConc int"
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Doubles single quotes in the name before embedding it in the literal, then looks it up in
    ''' SQL Server's sys.objects. Any object with that name counts, not only a constraint, and a
    ''' non-empty result yields True.
    ''' </summary>
    Private Function ExisteConstraint(ByVal parNameConstraint As String) As Boolean
        Dim strSQL As String = ""
        Dim oContainer As clsContainer
        Dim strNomeFK As String

        oContainer = New clsContainer
        strNomeFK = "'" & Replace(parNameConstraint, "'", "''") & "'"
        strSQL = "SELECT 1 FROM sys.objects WHERE name = " & strNomeFK
        Call oContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)

        ExisteConstraint = (oContainer.Count <> 0)
    End Function
    ''' <summary>
    ''' Drops FK_ARQUIVO_CONCCONC only when CONC_CONCURSO already has ID_ARQUIVO and the object
    ''' exists. The drop's outcome is not checked, and the function returns True in every case.
    ''' </summary>
    Private Function AtualizaConcurso_FK() As Boolean
        If AuditaBaseDados_AuditaDB("GP", "CONC_CONCURSO", "ID_ARQUIVO", "", 0) Then
            If ExisteConstraint("FK_ARQUIVO_CONCCONC") Then
                glbSQL = "ALTER TABLE CONC_CONCURSO DROP CONSTRAINT [FK_ARQUIVO_CONCCONC]"
                Call supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)
            End If
        End If
        Return True
    End Function
    Private Function AtualizaDocumentoLegal() As Boolean
        Dim oRet As Boolean = False

        ' AndAlso short-circuits: when ID_ARQUIVO exists the ALTER is never sent and the result is
        ' True; when it is missing the ALTER runs, and only its failure logs and returns False.
        If Not AuditaBaseDados_AuditaDB("GP", "DocumentoLegal", "ID_ARQUIVO", "", 0) AndAlso Not supExecutaSQL("ALTER TABLE DocumentoLegal ADD ID_ARQUIVO BIGINT", 512, glbDatabaseEmpresaODBC) Then
            Call subTrataErro()
        Else
            oRet = True
        End If

        Return oRet

    End Function
    Private Function AtualizaConcurso_Classificacao() As Boolean
        Dim oRet As Boolean = False

        ' Same pattern as AtualizaDocumentoLegal, adding NR_RG as VARCHAR(14) to
        ' CONC_CLASSIFICACAO when absent.
        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CLASSIFICACAO", "NR_RG", "", 0) AndAlso Not supExecutaSQL("ALTER TABLE CONC_CLASSIFICACAO ADD NR_RG VARCHAR(14)", 512, glbDatabaseEmpresaODBC) Then
            Call subTrataErro()
        Else
            oRet = True
        End If

        Return oRet
    End Function
End Module
