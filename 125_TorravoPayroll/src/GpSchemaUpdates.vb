' Applies the 5190111 database update. AtualizaVersao5190111 opens a transaction, runs the 5190109
' schema steps and a permission remap, and passes 5190111 to supAtualizaVersao and
' AtualizaVersaoEmpresa before it commits. Every step writes its current statement into the shared
' global glbSQL. When a statement fails, subTrataErro logs that statement, sets
' glbRelatorioCancelado and rolls back. Most steps first check whether a column, row or constraint
' is present, so they add or drop it only when needed, and two of them backfill a new column in
' the same pass.
Imports SULibrary
Imports VBLibrary

Module GpSchemaUpdates

    ''' <summary>
    ''' Writes the failing statement still held in glbSQL, plus the current Err number and text, to
    ''' the open file locFile. It then marks the run as cancelled and rolls back. Each caller
    ''' decides whether to exit or carry on.
    ''' </summary>
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(CInt(locFile), glbSQL)
        VB6FileMethods.FilePrintLine6(CInt(locFile), "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
        supRollback()
    End Sub


    Public Sub AtualizaVersao5190111()

        ' This read happens before On Error is set, so a failure here skips TratarErro and has no
        ' transaction to roll back.
        glbDtRef = LeDataReferencia

        On Error GoTo TratarErro

        ' VI_subAjustaPermissoesFuncionalidadeHistoricoMovimentacao calls supBeginTrans and
        ' supCommitTrans itself, inside the transaction opened here.
        supBeginTrans

        Call VI_AtualizaVersao5190109

        Call VI_subAjustaPermissoesFuncionalidadeHistoricoMovimentacao

        ' The only commit path needs both version calls to return True. Otherwise control falls
        ' through to TratarErro.
        If supAtualizaVersao(5190111, 5190111) Then

            If AtualizaVersaoEmpresa(5190111, 5190111) Then
                supCommitTrans
                Exit Sub
            End If

        End If

' Reached by a runtime error, or by falling through when either version call returns False. Both
' cases roll back and flag the run as cancelled.
TratarErro:

        supRollback
        glbRelatorioCancelado = True

    End Sub

    ''' <summary>
    ''' Moves denied-permission rows from the key 'menuRelatorioH' to 'menuMovimentoHistAlt', then
    ''' removes whatever is left under the old key.
    ''' </summary>
    Public Sub VI_subAjustaPermissoesFuncionalidadeHistoricoMovimentacao()

        supBeginTrans

        glbSQL = "Update PERMISSAONEGADA set ChOpcao = 'menuMovimentoHistAlt'"
        glbSQL = glbSQL & " where ChOpcao = 'menuRelatorioH' "
        ' A row is renamed only when the count subquery returns zero.
        glbSQL = glbSQL & " and (SELECT COUNT(PN.CdUsuario) FROM PERMISSAONEGADA PN WHERE PN.ChOpcao = 'menuMovimentoHistAlt' AND PN.CdUsuario = CDUSUARIO) = 0"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            subTrataErro()
            Exit Sub
        End If

        ' Deletes every 'menuRelatorioH' row the update did not rename. If both statements
        ' succeed, no denial is left under that key.
        glbSQL = "DELETE FROM  PERMISSAONEGADA "
        glbSQL = glbSQL & " where ChOpcao = 'menuRelatorioH' "
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            subTrataErro()
            Exit Sub
        End If

        supCommitTrans

    End Sub

    ''' <summary>
    ''' Runs the 5190109 steps in a fixed order. The Boolean results of the function steps are not
    ''' read here, so each later step still runs after an earlier one has gone through subTrataErro.
    ''' </summary>
    Public Sub VI_AtualizaVersao5190109()

        glbDtRef = LeDataReferencia()
        Call VI_CriarCampoIDMovtAtoLegal()
        Call VI_AtualizaDocumentoLegal()
        Call VI_AtualizaConcurso_FK()
        Call VI_AtualizaConcurso_Classificacao()
        Call VI_Insert_Novos_Registros_AtoTipoMovimento()
        Call VI_Insere_registro_de_log()
        Call VI_Criacao_Campo_SaldoDias_TabelasDeFaixaTempo()
        Call VI_Criacao_Campo_nrPesoDias_Grupo_Falta

        Call VI_Atualiza_Log_Cadastro()

    End Sub

    Private Sub VI_CriarCampoIDMovtAtoLegal()

        ' Each ALTER runs only when AuditaBaseDados_AuditaDB returns False for that table and
        ' column.
        If Not AuditaBaseDados_AuditaDB("GP", "PERIODOCONCESSAO", "IdMovtoAtoLegalInt", " ", 0) Then

            glbSQL = "ALTER TABLE PERIODOCONCESSAO ADD IdMovtoAtoLegalInt int"

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
            End If

        End If

        If Not AuditaBaseDados_AuditaDB("GP", "PeriodoConcessaoSemRemun", "IdMovtoAtoLegalInt", " ", 0) Then

            glbSQL = "ALTER TABLE PeriodoConcessaoSemRemun ADD IdMovtoAtoLegalInt int"

            ' After a failed ALTER, subTrataErro rolls back, but the next column check still runs.
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
            End If

        End If

        If Not AuditaBaseDados_AuditaDB("GP", "PeriodoConcessaoSemRemun", "IdMovtoAtoLegalConc", " ", 0) Then

            glbSQL = "ALTER TABLE PeriodoConcessaoSemRemun ADD IdMovtoAtoLegalConc int"

            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns True when the column check passes or the ALTER succeeds, and False after a failed
    ''' ALTER.
    ''' </summary>
    Private Function VI_AtualizaDocumentoLegal() As Boolean
        VI_AtualizaDocumentoLegal = False
        If Not AuditaBaseDados_AuditaDB("GP", "DocumentoLegal", "ID_ARQUIVO", "", 0) Then
            If Not supExecutaSQL("ALTER TABLE DocumentoLegal ADD ID_ARQUIVO BIGINT", _
                    tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Function
            End If
        End If
        VI_AtualizaDocumentoLegal = True
    End Function

    ''' <summary>
    ''' Doubles any single quote in the name, so a name such as O'X becomes 'O''X' in the query. The
    ''' function returns True when sys.objects has any object with that name, whatever its type.
    ''' </summary>
    Private Function VI_ExisteConstraint(parNameConstraint As String) As Boolean
        Dim SI_strSQL As String
        Dim Si_contObj As New clsContainer
        Dim SI_param1 As String

        SI_strSQL = ""
        SI_param1 = "'" & Replace(parNameConstraint, "'", "''") & "'"

        SI_strSQL = "SELECT 1 FROM sys.objects WHERE name = " & SI_param1
        Si_contObj.LoadFromSQL(SI_strSQL, glbDatabaseEmpresaODBC, 0, False)

        VI_ExisteConstraint = (Si_contObj.Count <> 0)

    End Function

    Private Function VI_AtualizaConcurso_FK() As Boolean


        ' The constraint is dropped only when the column exists and an object with that name is
        ' found. The result of the drop is ignored, and the function returns True in every case.
        If AuditaBaseDados_AuditaDB("GP", "CONC_CONCURSO", "ID_ARQUIVO", "", 0) Then
            If VI_ExisteConstraint("FK_ARQUIVO_CONCCONC") Then
                glbSQL = "ALTER TABLE CONC_CONCURSO DROP CONSTRAINT [FK_ARQUIVO_CONCCONC]"
                Call supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)
            End If
        End If


        Return True
    End Function

    Private Function VI_AtualizaConcurso_Classificacao() As Boolean
        VI_AtualizaConcurso_Classificacao = False
        If Not AuditaBaseDados_AuditaDB("GP", "CONC_CLASSIFICACAO", "NR_RG", "", 0) Then
            If Not supExecutaSQL("ALTER TABLE CONC_CLASSIFICACAO ADD NR_RG VARCHAR(14)", _
                    tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Function
            End If
        End If
        VI_AtualizaConcurso_Classificacao = True
    End Function

    Private Sub VI_Insert_Novos_Registros_AtoTipoMovimento()

        ' Each type code from 24 to 31 is inserted only when supExisteSQL finds no row with that
        ' code. A failed insert exits, so codes after it are not attempted.
        glbSQL = " select CdTipoMovimentoAto from AtoTipoMovimento"
        glbSQL = glbSQL & " where CdTipoMovimentoAto = 24"

        If Not supExisteSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
            glbSQL = " INSERT INTO AtoTipoMovimento  (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento,InReenquadramentoCargo)"
            glbSQL = glbSQL & " values ('24','Interrupção das Férias','0','0')"
            If Not supExecutaSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        glbSQL = " select CdTipoMovimentoAto from AtoTipoMovimento"
        glbSQL = glbSQL & " where CdTipoMovimentoAto = 25"

        If Not supExisteSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
            glbSQL = " INSERT INTO AtoTipoMovimento  (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento,InReenquadramentoCargo)"
            glbSQL = glbSQL & " values ('25','Concessão da Interr. das Férias','0','0')"
            If Not supExecutaSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        glbSQL = " select CdTipoMovimentoAto from AtoTipoMovimento"
        glbSQL = glbSQL & " where CdTipoMovimentoAto = 26"

        If Not supExisteSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
            glbSQL = " INSERT INTO AtoTipoMovimento  (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento,InReenquadramentoCargo)"
            glbSQL = glbSQL & " values ('26','Período da Licença Prêmio','0','0')"
            If Not supExecutaSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        glbSQL = " select CdTipoMovimentoAto from AtoTipoMovimento"
        glbSQL = glbSQL & " where CdTipoMovimentoAto = 27"

        If Not supExisteSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
            glbSQL = " INSERT INTO AtoTipoMovimento  (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento,InReenquadramentoCargo)"
            glbSQL = glbSQL & " values ('27','Concessão da Licença Prêmio Abono Pecuniário','0','0')"
            If Not supExecutaSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        glbSQL = " select CdTipoMovimentoAto from AtoTipoMovimento"
        glbSQL = glbSQL & " where CdTipoMovimentoAto = 28"

        If Not supExisteSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
            glbSQL = " INSERT INTO AtoTipoMovimento  (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento,InReenquadramentoCargo)"
            glbSQL = glbSQL & " values ('28','Interrupção da Licença Prêmio','0','0')"
            If Not supExecutaSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        glbSQL = " select CdTipoMovimentoAto from AtoTipoMovimento"
        glbSQL = glbSQL & " where CdTipoMovimentoAto = 29"

        If Not supExisteSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
            glbSQL = " INSERT INTO AtoTipoMovimento  (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento,InReenquadramentoCargo)"
            glbSQL = glbSQL & " values ('29','Concessão de Licença Prêmio Gozo','0','0')"
            If Not supExecutaSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        glbSQL = " select CdTipoMovimentoAto from AtoTipoMovimento"
        glbSQL = glbSQL & " where CdTipoMovimentoAto = 30"

        If Not supExisteSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
            glbSQL = " INSERT INTO AtoTipoMovimento  (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento,InReenquadramentoCargo)"
            glbSQL = glbSQL & " values ('30','Concessão de Lic. Prêmio Abono Pec. Parc. Anuais','0','0')"
            If Not supExecutaSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        glbSQL = " select CdTipoMovimentoAto from AtoTipoMovimento"
        glbSQL = glbSQL & " where CdTipoMovimentoAto = 31"

        If Not supExisteSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
            glbSQL = " INSERT INTO AtoTipoMovimento  (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento,InReenquadramentoCargo)"
            glbSQL = glbSQL & " values ('31','Concessão de Licença Prêmio Reverter para T.S.','0','0')"
            If Not supExecutaSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
            End If
        End If


    End Sub


    Private Sub VI_Insere_registro_de_log()

        ' Registers log table code 12 when looking up that code returns an empty string.
        If BuscaDescricao("LOGTABELA", 12, "cdTabelaLog", "cdTabelaLog", "") = "" Then
            glbSQL = "insert into LOGTABELA (cdTabelaLog, nmTabelaLog) values (12, 'HistoricoFaixaTempoConcessao')"
            If Not supExecutaSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
            End If
        End If

    End Sub


    Public Sub VI_Atualiza_Log_Cadastro()

        ' The statement has no WHERE, so it sets these three fields on every InstalacaoGeral row.
        ' A failure exits without calling subTrataErro.
        glbSQL = "UPDATE InstalacaoGeral SET "
        glbSQL = glbSQL & " inUtilizaLogCadastro = -1"
        glbSQL = glbSQL & ", InLimpezaAutomaticaLog = 0"
        glbSQL = glbSQL & ", NrDias = 0"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma) Then Exit Sub

    End Sub

    Private Sub VI_Criacao_Campo_SaldoDias_TabelasDeFaixaTempo()

        Dim VI_rstSQL As DAORecordset

        ' The backfill runs only in the same pass that adds NR_SALDO_DIAS, so rows written later
        ' are not filled in here.
        If Not AuditaBaseDados_AuditaDB("GP", "HistoricoFaixaTempo", "NR_SALDO_DIAS", " ", 0) Then

            glbSQL = "ALTER TABLE HistoricoFaixaTempo ADD NR_SALDO_DIAS float"

            If Not supExecutaSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "select * from HistoricoFaixaTempo"

            If Not supConsultaSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC, VI_rstSQL) Then
                Call subTrataErro()
                Exit Sub
            End If

            Do While Not VI_rstSQL.EOF

                Dim VI_Saldo As Double
                ' Balance is days of leave minus days granted. For example, nrDiasLicenca 90 and
                ' nrDiasConcedidos 30 give NR_SALDO_DIAS 60.
                VI_Saldo = Val(VI_rstSQL.fields("nrDiasLicenca").Value) - Val(VI_rstSQL.fields("nrDiasConcedidos").Value)

                glbSQL = "UPDATE HistoricoFaixaTempo set NR_SALDO_DIAS = " & Val(VI_Saldo)
                glbSQL = glbSQL & " where cdmatricula = " & VI_rstSQL.fields("cdMatricula").Value
                glbSQL = glbSQL & "   and sqContrato = " & VI_rstSQL.fields("Sqcontrato").Value
                glbSQL = glbSQL & "   and cdfaixa = " & VI_rstSQL.fields("cdFaixa").Value
                ' The row is matched on registration, contract, band and period start date. The
                ' date is formatted month/day/year and wrapped in # delimiters.
                glbSQL = glbSQL & "   and dtInicioPeriodo = #" & VB6Methods.Format6(VI_rstSQL.fields("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

                If Not supExecutaSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
                    Call subTrataErro()
                    Exit Sub
                End If

                VI_rstSQL.MoveNext()

            Loop


        End If

    End Sub


    Private Sub VI_Criacao_Campo_nrPesoDias_Grupo_Falta()
        ' After both updates, items with tpItem 1 weigh 1 and every other item gets 0 in place of
        ' the NULL left by the new column.
        If Not AuditaBaseDados_AuditaDB("GP", "GRUPOFALTAAFASTITEM", "NR_PESO_DIA", " ", 0) Then

            glbSQL = "ALTER TABLE GRUPOFALTAAFASTITEM ADD NR_PESO_DIA float"

            If Not supExecutaSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "UPDATE GRUPOFALTAAFASTITEM SET NR_PESO_DIA = 1 WHERE tpItem = 1"
            If Not supExecutaSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

            glbSQL = "UPDATE GRUPOFALTAAFASTITEM SET NR_PESO_DIA = 0 WHERE NR_PESO_DIA IS NULL"
            If Not supExecutaSQL(glbSQL, tpBuscaEmpresa, glbDatabaseEmpresaODBC) Then
                Call subTrataErro()
                Exit Sub
            End If

        End If
    End Sub


End Module
