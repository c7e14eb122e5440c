' Runs database maintenance for the personnel base: it optionally generates legal-act movements,
' fills nulls in MovimentoAtoLegal, widens a document path column, and creates or alters the
' evaluation (AV_) and public competition (CONC_) tables. Each change is gated by an
' AuditaBaseDados call on a base, table, column, type and size, and its result decides whether the
' SQL runs. Every statement is built in the shared global glbSQL just before supCreateRecordset
' executes it, so building and executing must stay paired. Query rows come back in the shared
' glbSnapShot, and glbParametro is reused first as a Boolean flag and then as a String. The return
' value of each action statement is discarded, so the next statement runs regardless.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao
    Private Sub ExecutaProcedimentosAtoLegal(dadosSelecaoFuncionario As Seleciona)
        'Atualização mealhorada do movimento de ato legal
        'verifica se possui algum Tipo Efetividade com codigo diferente de 0 na tabela CDMC com correspondencia no cadastro
        'Faz a inclusão dos movimentos de ato legal atraves do movimento de integração
        glbSQL = "Select top 1 * from TipoEfetividade"
        glbSQL = glbSQL & " where cdTipoIntegracao > 0"
        glbParametro = False
        ' The whole procedure, including the null cleanup and the column widening, sits inside
        ' this If, so when the probe query itself fails nothing below runs.
        If supCreateRecordset(glbSQL, Normal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENSNAPSHOT, glbPlataforma) = True Then
            If Not glbSnapShot.EOF Then
                glbParametro = True
            End If
            ' The snapshot is closed before the next supCreateRecordset call, because later reads
            ' reuse the same global glbSnapShot.
            glbSnapShot.Close()

            If glbParametro Then
                ' Answering No skips only the movement generation; the null cleanup below still
                ' runs whenever the probe query succeeded.
                If supFMsgBox("Confirma Atualização do Movimento de Ato Legal? Rotina de Inclusão no Movimentos de Ato Legal a partir da apuração de movimentação de funcionário que tem Tipo Movimento=Integração instalada na Tabela de Tipo Efetividade uma forma automática de atualização. ", vbQuestion + vbYesNo, 0) = vbYes Then
                    Call GeraMovimentoIntegracaoAtoLegal(dadosSelecaoFuncionario)
                End If
            End If

            ' //////////////  REMOÇÂO DOS CAMPOS NULOS
            glbSQL = "UPDATE MovimentoAtoLegal set NrDias = 0"
            ' Each of the following updates zeroes one numeric column in rows whose
            ' cdFundamentacaoLegal is null, so those rows carry 0 instead of null in their day,
            ' occurrence, INSS and SIS counters.
            glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
            If supCreateRecordset(glbSQL, Bloquear, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "UPDATE MovimentoAtoLegal set NrOcorrencia = 0"
            glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
            If supCreateRecordset(glbSQL, Bloquear, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "UPDATE MovimentoAtoLegal set inApuracaoINSS = 0"
            glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
            If supCreateRecordset(glbSQL, Bloquear, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "UPDATE MovimentoAtoLegal set nrDiasINSS = 0"
            glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
            If supCreateRecordset(glbSQL, Bloquear, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "UPDATE MovimentoAtoLegal set nrMesesINSS = 0"
            glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
            If supCreateRecordset(glbSQL, Bloquear, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "UPDATE MovimentoAtoLegal set nrAnosINSS = 0"
            glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
            If supCreateRecordset(glbSQL, Bloquear, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "UPDATE MovimentoAtoLegal set nrOcorrenciaINSS = 0"
            glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
            If supCreateRecordset(glbSQL, Bloquear, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "UPDATE MovimentoAtoLegal set nrDiasSIS = 0"
            glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
            If supCreateRecordset(glbSQL, Bloquear, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "UPDATE MovimentoAtoLegal set nrMesesSIS = 0"
            glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
            If supCreateRecordset(glbSQL, Bloquear, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "UPDATE MovimentoAtoLegal set nrAnosSIS = 0"
            glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
            If supCreateRecordset(glbSQL, Bloquear, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            ' This must stay the last update filtered on cdFundamentacaoLegal is null: once it
            ' sets the code to 0, no row matches that filter any more, so a column update moved
            ' after it would change nothing.
            glbSQL = "UPDATE MovimentoAtoLegal set cdFundamentacaoLegal = 0"
            glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
            If supCreateRecordset(glbSQL, Bloquear, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            ' The two text columns are filled with a single space where null, independently of
            ' cdFundamentacaoLegal.
            glbSQL = "UPDATE MovimentoAtoLegal set dsObservacao = ' '"
            glbSQL = glbSQL & " where dsObservacao is null"
            If supCreateRecordset(glbSQL, Bloquear, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "UPDATE MovimentoAtoLegal set dsMovimentoAtoLegal = ' '"
            glbSQL = glbSQL & " where dsMovimentoAtoLegal is null"
            If supCreateRecordset(glbSQL, Bloquear, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            'antiga
            Call AlteraCamponrDiasMovtoAto()


            ' The path column is altered to VARCHAR(1024) only when the audit for type "A" and
            ' size 1024 returns False, so a second run leaves it alone.
            If Not AuditaBaseDados("GP", "DocumentoLegal", "dsCaminhoArquivo", "A", 1024) Then
                glbSQL = "Alter Table DocumentoLegal Alter Column dsCaminhoArquivo VARCHAR(1024)"
                If supCreateRecordset(glbSQL, Bloquear, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
                End If
            End If

            ' glbParametro changes from Boolean to String here and ends as the first Empresa row's
            ' NaEmpresa, or "" when the table has no rows or the query fails.
            glbParametro = ""
            glbSQL = "SELECT NaEmpresa FROM Empresa"
            If supCreateRecordset(glbSQL, Normal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENSNAPSHOT, glbPlataforma) = True Then
                If Not glbSnapShot.EOF Then
                    glbParametro = CType(glbSnapShot("naEmpresa").Value, String)
                End If
                glbSnapShot.Close()
            End If
        End If
    End Sub
    Private Sub VerificaBaseAV()
        ' When AV_Parametro is not reported, the AV tables are dropped, recreated and seeded, in
        ' that order; otherwise CriaTabelasAV still runs.
        If Not AuditaBaseDados("GP", "AV_Parametro", "", "", 0) Then
            Call DropaTabelasAV()
            Call CriaTabelasAV()
            Call ChamaInsereAV()
        Else
            Call CriaTabelasAV()
        End If

        If Not AuditaBaseDados("GP", "AV_FatorCargo", "cdFuncao", "", 0) Then
            Call AtualizaTabela_AV_FatorCargo()
        End If

        If Not AuditaBaseDados("GP", "AV_Avaliacao", "nrDivisorPontos", "", 0) Then
            Call AtualizaTabela_AV_Avaliacao()
        End If

        ' Unlike the checks around it, this conversion runs when the audit returns True for
        ' dsFator with type "A" and size 100; AtualizaTabela_AV_Fator repeats the same test
        ' itself.
        If AuditaBaseDados("GP", "AV_Fator", "dsFator", "A", 100) Then Call AtualizaTabela_AV_Fator()

        If Not AuditaBaseDados("GP", "Ausencia", "inAvaliacao", " ", 0) Then
            Atualiza_TabelaAusencia()
        End If

        'em movimento de banco de horas 
        If AuditaBaseDados("GPG", "MotivoAfastamento", " ", " ", 0) Then
            If Not AuditaBaseDados("GPG", "MotivoAfastamento", "inAvaliacao", " ", 0) Then
                Atualiza_TabelaMotivoAfastamento()
            End If
        Else
            If Not AuditaBaseDados("GP", "MotivoAfastamentoIntervalo", "inAvaliacao", " ", 0) Then _
                Atualiza_TabelaMotivoAfastamentoIntervalo()
        End If

        If Not AuditaBaseDados("GP", "MovimentoFuncao", "inAvaliacao", " ", 0) Then
            Atualiza_TabelaMovimentoFuncao()
        End If


        ' MotivoEvolucao is checked twice, once per column, so each of inAvaliacao and
        ' inEnquadramento is added on its own.
        If Not AuditaBaseDados("GPG", "MotivoEvolucao", "inAvaliacao", " ", 0) Then Call Atualiza_TabelaMotivoEvolucao()

        If Not AuditaBaseDados("GPG", "MotivoEvolucao", "inEnquadramento", " ", 0) Then Call Atualiza_TabelaMotivoEvolucaoENQ()
        If Not AuditaBaseDados("GP", "AV_Funcionario", "dtAvaliacaoSYS", " ", 0) Then
            Atualiza_TabelaAV_Funcionario()
        End If

        'em cadastro de avaliação de desempenho
        If Not AuditaBaseDados("GP", "AV_Funcionario", "cdSituacaoAvaliacao", " ", 0) Then
            Atualiza_TabelaAV_Funcionario_cdSituacaoAvaliacao()
        End If


        If Not AuditaBaseDados("GP", "AV_Funcionario", "nrSequencia", " ", 0) Then Call AtualizaTabelaAV_Funcionario5060200()

        'MV2037
        If Not AuditaBaseDados("GP", "AV_SituacaoContrato", "nrDiasEPfinal", " ", 0) Then
            Call AtualizaTabelaAV_SituacaoContrato()
            Call AlteraCamponrPeso()
        End If
    End Sub

    ''' <summary>
    ''' Runs the competition table creations in a fixed sequence, then two alteration routines; each
    ''' shown Cria_ routine changes nothing when its table is already reported.
    ''' </summary>
    Private Sub CriaTabelasConcursoPublico()

        Call Cria_CONC_LocalPublicacao()
        Call Cria_CONC_TipoProva()
        Call Cria_CONC_TipoDeficiencia()
        Call Cria_CONC_Concurso()
        Call Cria_CONC_Cargo()
        Call Cria_CONC_Classificacao()
        Call Cria_CONC_ConcursoFuncionario()
        Altera_Tabela_ImportacaoOrigemCampo()
        Call Altera_TamanhosCamposCaminhoArquivos()
    End Sub

    ''' <summary>
    ''' The table lives in the company database (glbDataBaseEmpresa) and is built in two statements:
    ''' CREATE TABLE, then a clustered primary key on cdLocalPublicacao added WITH NOCHECK through
    ''' the ADDPRIMARYKEY mode.
    ''' </summary>
    Private Sub Cria_CONC_LocalPublicacao()

        If Not AuditaBaseDados("GP", "CONC_LocalPublicacao", " ", " ", 0) Then
            glbSQL = "CREATE TABLE CONC_LocalPublicacao ("
            glbSQL = glbSQL & "cdLocalPublicacao SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsLocalPublicacao VARCHAR (80)"
            glbSQL = glbSQL & ")"
            If supCreateRecordset(glbSQL, Normal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "ALTER TABLE CONC_LocalPublicacao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_CONC_LocalPublicacao PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdLocalPublicacao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If supCreateRecordset(glbSQL, ADDPRIMARYKEY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike LocalPublicacao, this table is audited under GPG and created in the general database
    ''' (glbDatabase), and its constraint keeps the PK_CONC_ prefix although the table name has
    ''' none.
    ''' </summary>
    Private Sub Cria_CONC_TipoDeficiencia()

        If Not AuditaBaseDados("GPG", "TipoDeficiencia", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TipoDeficiencia ("
            glbSQL = glbSQL & "cdTipoDeficiencia SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsTipoDeficiencia VARCHAR (30)"
            glbSQL = glbSQL & ")"
            If supCreateRecordset(glbSQL, Normal, glbDatabase, glbDataBaseODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "ALTER TABLE TipoDeficiencia WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_CONC_TipoDeficiencia PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTipoDeficiencia)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If supCreateRecordset(glbSQL, ADDPRIMARYKEY, glbDatabase, glbDataBaseODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            ' Seven rows, codes 0 to 6, are seeded, with 0 meaning no deficiency; the inserts run
            ' only in the same pass that creates the table, so an existing table is never
            ' reseeded.
            glbSQL = "Insert into TipoDeficiencia (cdTipoDeficiencia, dsTipoDeficiencia) values (0,'Sem Deficiência');"
            If supCreateRecordset(glbSQL, dbFAILONERROR, glbDatabase, glbDataBaseODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "Insert into TipoDeficiencia (cdTipoDeficiencia, dsTipoDeficiencia) values (1,'Visual');"
            If supCreateRecordset(glbSQL, dbFAILONERROR, glbDatabase, glbDataBaseODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "Insert into TipoDeficiencia (cdTipoDeficiencia, dsTipoDeficiencia) values (2,'Auditivo');"
            If supCreateRecordset(glbSQL, dbFAILONERROR, glbDatabase, glbDataBaseODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "Insert into TipoDeficiencia (cdTipoDeficiencia, dsTipoDeficiencia) values (3,'Físico');"
            If supCreateRecordset(glbSQL, dbFAILONERROR, glbDatabase, glbDataBaseODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "Insert into TipoDeficiencia (cdTipoDeficiencia, dsTipoDeficiencia) values (4,'Mental');"
            If supCreateRecordset(glbSQL, dbFAILONERROR, glbDatabase, glbDataBaseODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "Insert into TipoDeficiencia (cdTipoDeficiencia, dsTipoDeficiencia) values (5,'Outros');"
            If supCreateRecordset(glbSQL, dbFAILONERROR, glbDatabase, glbDataBaseODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "Insert into TipoDeficiencia (cdTipoDeficiencia, dsTipoDeficiencia) values (6,'Reabilitado');"
            If supCreateRecordset(glbSQL, dbFAILONERROR, glbDatabase, glbDataBaseODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' The new INTEGER column would be null on existing rows, so the UPDATE sets every row to 0
    ''' right after it is added.
    ''' </summary>
    Public Sub Atualiza_TabelaAV_Funcionario_cdSituacaoAvaliacao()

        If Not AuditaBaseDados("GP", "AV_Funcionario", "cdSituacaoAvaliacao", " ", 0) Then

            glbSQL = "ALTER TABLE AV_Funcionario ADD COLUMN cdSituacaoAvaliacao INTEGER"
            If supCreateRecordset(glbSQL, Normal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "UPDATE AV_Funcionario set cdSituacaoAvaliacao = 0"
            If supCreateRecordset(glbSQL, Normal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Converts dsFator to MEMO through the temporary column dsWork: copy the text out, drop
    ''' dsFator, add it back as MEMO, copy back, drop dsWork. For a row with dsFator 'X', dsWork
    ''' becomes 'X', the re-added dsFator starts null and then gets 'X' again. Dropping dsFator
    ''' before the first copy would lose its text.
    ''' </summary>
    Private Sub AtualizaTabela_AV_Fator()
        If AuditaBaseDados("GP", "AV_Fator", "dsFator", "A", 100) Then
            glbSQL = "ALTER TABLE AV_Fator ADD COLUMN dsWork TEXT (100)"
            If supCreateRecordset(glbSQL, Normal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "UPDATE AV_Fator set dsWork = dsFator"
            If supCreateRecordset(glbSQL, Normal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "ALTER TABLE AV_Fator DROP COLUMN dsFator"
            If supCreateRecordset(glbSQL, Normal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "ALTER TABLE AV_Fator ADD COLUMN dsFator MEMO"
            If supCreateRecordset(glbSQL, Normal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "UPDATE AV_Fator set dsFator = dsWork"
            If supCreateRecordset(glbSQL, Normal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If

            glbSQL = "ALTER TABLE AV_Fator Drop COLUMN dsWork"
            If supCreateRecordset(glbSQL, Normal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOPENDYNASET, glbPlataforma) = True Then
            End If
        End If
    End Sub

End Module
