' Brings a company database's schema up to date in place. Each routine asks AuditaBaseDados
' whether a table or column already exists, and only when it is reported missing does it run the
' CREATE, ALTER, UPDATE or INSERT statements. A second run therefore skips every step whose object
' is reported present. Every statement is built in the shared glbSQL string, which each step
' overwrites, and is sent through supCreateRecordset to the connection held in glbDataBaseEmpresa
' and glbDatabaseEmpresaODBC. glbPlataforma chooses the dialect-specific SQL text and decides
' whether TableDefs must be refreshed. Most steps go on after a failed statement; only
' AtualizaCamposBaseDadosContLocal runs inside a transaction with an error handler.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Creates the two tables that describe an import layout: ImportacaoOrigemMC holds one header
    ''' row per format (file name, field separator, header flag, date format), and
    ''' ImportacaoOrigemCampoMC holds its per-field rows (column, width, type). Both tables carry
    ''' cdFormatacao and cdTabela, which tie field rows to their header row. No key or index is
    ''' created, so the database does not reject duplicate rows.
    ''' </summary>
    Private Sub CriaTabelasImportacaoMvtoContrato()

        ' Passing " " as the column name checks only that the table exists; the table is built
        ' only when the check returns false.
        If Not AuditaBaseDados("GP", "ImportacaoOrigemCampoMC", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ImportacaoOrigemCampoMC ("
            glbSQL = glbSQL & "cdFormatacao INTEGER,"
            glbSQL = glbSQL & "cdTabela INTEGER,"
            glbSQL = glbSQL & "cdCampo INTEGER,"
            glbSQL = glbSQL & "nmCampo VARCHAR (30),"
            glbSQL = glbSQL & "dsCampo VARCHAR (30),"
            glbSQL = glbSQL & "nrColuna INTEGER,"
            glbSQL = glbSQL & "nrLargura INTEGER,"
            glbSQL = glbSQL & "TpCampo INTEGER,"
            glbSQL = glbSQL & "nrCampoIntegracao INTEGER,"
            glbSQL = glbSQL & "dsConteudo VARCHAR (50),"
            glbSQL = glbSQL & "dsConteudoInformado VARCHAR (20)"
            glbSQL = glbSQL & ")"
            ' The result is not acted on, so a failed CREATE leaves the next table check to run as
            ' usual.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If
        End If

        ' This is checked independently of the field table, so a database that has only one of the
        ' two tables gets just the missing one.
        If Not AuditaBaseDados("GP", "ImportacaoOrigemMC", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ImportacaoOrigemMC ("
            glbSQL = glbSQL & "cdFormatacao INTEGER,"
            glbSQL = glbSQL & "cdTabela INTEGER,"
            glbSQL = glbSQL & "dsFormatacao VARCHAR (50),"
            glbSQL = glbSQL & "nmArquivo VARCHAR (50),"
            glbSQL = glbSQL & "tpFormatacao INTEGER,"
            glbSQL = glbSQL & "dsSeparadorCampo VARCHAR (3),"
            glbSQL = glbSQL & "inConsideraCabecalho INTEGER,"
            glbSQL = glbSQL & "dsFormatoData VARCHAR (20),"
            glbSQL = glbSQL & "inAnoQuatroDigitos INTEGER,"
            glbSQL = glbSQL & "dsDelimitadorData VARCHAR (20)"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds five columns to InstalacaoCreditoBancario and creates ParametroGeracaoBanco. Each
    ''' column is guarded by its own existence check, so a partly upgraded database gets only what
    ''' it lacks. Each new column is backfilled right after it is added, so existing rows never keep
    ''' null there.
    ''' </summary>
    Public Sub AtualizaInstalacaoCredBancario()
        If Not AuditaBaseDados("GP", "InstalacaoCreditoBancario", "cdOperacaoCCFilial", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN cdOperacaoCCFilial SMALLINT"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If
            ' Runs only after the ALTER, whose failure is ignored; the WHERE limits the write to
            ' rows the new column left null.
            glbSQL = "UPDATE InstalacaoCreditoBancario set cdOperacaoCCFilial = 0"
            glbSQL = glbSQL & " where cdOperacaoCCFilial is null"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If
        End If

        If Not AuditaBaseDados("GP", "InstalacaoCreditoBancario", "tpCompromisso", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN tpCompromisso SMALLINT"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If
            ' The WHERE spells the column TpCompromisso while the ALTER uses tpCompromisso; this
            ' works only where column names are matched without regard to case.
            glbSQL = "UPDATE InstalacaoCreditoBancario set tpCompromisso = 0"
            glbSQL = glbSQL & " where TpCompromisso is null"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If
        End If

        If Not AuditaBaseDados("GP", "InstalacaoCreditoBancario", "cdTpCompromisso", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN cdTpCompromisso SMALLINT"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If
            glbSQL = "UPDATE InstalacaoCreditoBancario set cdTpCompromisso = 0"
            glbSQL = glbSQL & " where cdTpCompromisso is null"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If
        End If

        If Not AuditaBaseDados("GP", "InstalacaoCreditoBancario", "dsParTransmissao", " ", 0) Then
            ' Unlike its siblings this is a nullable text column, and it is added with ADD rather
            ' than ADD COLUMN.
            glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD dsParTransmissao VARCHAR (2) NULL"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If
            ' Existing rows get an empty text instead of null, matching the zero backfill used for
            ' the numeric columns.
            glbSQL = "UPDATE InstalacaoCreditoBancario set dsParTransmissao = ''"
            glbSQL = glbSQL & " where dsParTransmissao is null"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If
        End If

        If Not AuditaBaseDados("GP", "InstalacaoCreditoBancario", "cdTpOperacaoConta", " ", 0) Then
            glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN cdTpOperacaoConta SMALLINT"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If
            glbSQL = "UPDATE InstalacaoCreditoBancario set cdTpOperacaoConta = 0"
            glbSQL = glbSQL & " where cdTpOperacaoConta is null"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If
        End If

        ' Checked as a whole table; if the table already exists, neither the table nor its key is
        ' touched again.
        If Not AuditaBaseDados("GP", "ParametroGeracaoBanco", " ", " ", 0) Then
            ' The five columns that make up the primary key are declared NOT NULL because a
            ' PRIMARY KEY cannot include nullable columns.
            glbSQL = "CREATE TABLE ParametroGeracaoBanco ("
            glbSQL = glbSQL & "cdRegistro float NOT NULL,"
            glbSQL = glbSQL & "cdBanco float NOT NULL,"
            glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdSequencia SMALLINT NOT NULL,"
            glbSQL = glbSQL & "nmBanco VARCHAR(150) NOT NULL,"
            glbSQL = glbSQL & "nmCampo1 VARCHAR(150),"
            glbSQL = glbSQL & "nmCampo2 VARCHAR(150),"
            glbSQL = glbSQL & "nmCampo3 VARCHAR(150),"
            glbSQL = glbSQL & "nmCampo4 VARCHAR(150),"
            glbSQL = glbSQL & "cdCampo1 VARCHAR(10),"
            glbSQL = glbSQL & "cdCampo2 VARCHAR(10),"
            glbSQL = glbSQL & "cdCampo3 VARCHAR(10),"
            glbSQL = glbSQL & "DtDe1 [datetime],"
            glbSQL = glbSQL & "DtAte1 [datetime],"
            glbSQL = glbSQL & "DtDe2 [datetime],"
            glbSQL = glbSQL & "DtAte2 [datetime],"
            glbSQL = glbSQL & "cdTipoDe1 float,"
            glbSQL = glbSQL & "cdTipoPara1 float,"
            glbSQL = glbSQL & "cdTipoDe2 float,"
            glbSQL = glbSQL & "cdTipoPara2 float,"
            glbSQL = glbSQL & "cdTipoDe3 float,"
            glbSQL = glbSQL & "cdTipoPara3 float,"
            glbSQL = glbSQL & "cdTipoDe4 float,"
            glbSQL = glbSQL & "cdTipoPara4 float)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If
            ' The key is added as a separate statement after the table exists; WITH NOCHECK skips
            ' validating rows already present, and the table is still empty here.
            glbSQL = "ALTER TABLE  ParametroGeracaoBanco WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ParametroGeracaoBanco PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdRegistro, cdBanco, cdTipo, cdSequencia, nmBanco)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds cdAplicacao to MovimentoIntegracaoGPCP and rebuilds its unique index so the index
    ''' includes the new column. It then registers Variavel2.Campo19 as a new variable field and
    ''' commits everything in one transaction. All of this runs only when AuditaBaseDados reports
    ''' the column missing.
    ''' </summary>
    Public Sub AtualizaCamposBaseDadosContLocal()

        ' Any runtime error, and every explicit GoTo below, lands in Trata_Erro, which can skip,
        ' retry or roll back.
        On Error GoTo Trata_Erro

        If Not AuditaBaseDados("GP", "MovimentoIntegracaoGPCP", "cdAplicacao", " ", 0) Then

            ' Opened before the probe, so the column, index and variable-field changes are
            ' committed or rolled back together.
            supBeginTrans()

            ' This probe SELECT decides the branch: a failure is taken to mean cdAplicacao is
            ' absent, while success leaves an open recordset in glbSnapShot that the Else branch
            ' closes.
            glbSQL = "SELECT top 1 cdAplicacao "
            glbSQL = glbSQL & " FROM MovimentoIntegracaoGPCP"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma) Then
                ' Inside the transaction, a failure here jumps to the handler instead of being
                ' ignored as in the other routines.
                glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP ADD COLUMN cdAplicacao INTEGER"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then
                    GoTo Trata_Erro
                End If

                ' There is no WHERE, because every row is null right after the ALTER; all existing
                ' rows get 0.
                glbSQL = "UPDATE MovimentoIntegracaoGPCP SET cdAplicacao = 0"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then
                    GoTo Trata_Erro
                End If

                ' Cleared so that a jump to Trata_Erro reflects only an error raised by the next
                ' call, not an earlier one.
                Err.Number = 0
                ' This call is expected to leave in glbSnapShot the objects that depend on
                ' dtMovimento, one row each with Type and Name, for the loop below to drop.
                If supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "MovimentoIntegracaoGPCP", "dtMovimento", 1) = False Then

                    GoTo Trata_Erro

                End If

                Err.Number = 0
                ' The dependent objects must be dropped before the new index of the same name is
                ' created below.
                While glbSnapShot.EOF = False
                    ' Constraints are dropped through ALTER TABLE; any other type, for example
                    ' INDEX, becomes DROP INDEX MovimentoIntegracaoGPCP.name.
                    If glbSnapShot![Type].Value = "CONSTRAINT" Then
                        glbSQL = "ALTER TABLE MovimentoIntegracaoGPCP DROP CONSTRAINT " & glbSnapShot!Name.Value
                    Else
                        glbSQL = "DROP " & glbSnapShot![Type].Value & " MovimentoIntegracaoGPCP." & glbSnapShot!Name.Value
                    End If
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then
                        GoTo Trata_Erro
                    End If
                    glbSnapShot.MoveNext()
                End While
                ' Closed only after the loop has dropped every listed object.
                glbSnapShot.Close()


                ' The same index name is rebuilt with cdAplicacao added as the last key column, so
                ' rows that differ only in cdAplicacao are now allowed.
                glbSQL = "CREATE UNIQUE INDEX chMovimentoIntegracaoGPCP ON MovimentoIntegracaoGPCP (idAtualizacao, dtMovimento, idMovimento, cdContaContabil, cdDespesa, cdFornecedor, cdUnidadeFinanceira, cdObjetoDespesa, idTipoLancamento, cdFonteRecurso, nrEmpenho, cdCentroCusto, cdUnidadeGestora, cdFornecedorRetencao, cdAplicacao)"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

                End If


            Else
                ' The probe succeeded, meaning the column already exists, so only its recordset is
                ' closed and the index is left as it is.
                glbSnapShot.Close()
            End If

            ' Both branches continue here, so Campo19 is added whenever the audit reported
            ' cdAplicacao missing, even if the probe found the column.
            glbSQL = "ALTER TABLE Variavel2 ADD Campo19 LONG "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If
            ' Existing Variavel2 rows get 0 so the new field is never null.
            glbSQL = "Update Variavel2 set Campo19 = 0 where Campo19 is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If

            ' Registers field 19 as a required field for classification '1'; the next insert does
            ' the same for '2'.
            glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdIndicadorContabil,inDados,cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio)"
            glbSQL = glbSQL & " values (0,-1,'1',2,19)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If

            glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdIndicadorContabil,inDados,cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio)"
            glbSQL = glbSQL & " values (0,-1,'2',2,19)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If

            ' Describes the new variable as numeric ('N'), 6 digits wide, 0 decimals, ranging from
            ' 0 to 999999, with screen label 'Código de Aplicação'.
            glbSQL = " INSERT INTO VariavelCampo (cdVariavelTipo,nrVariavelCampo,nrSequencia,idFixoVariavel,cdCampoFixo,dsLabelTela,dsLabelRelatorio,tpCampo,vlTamanhoCampo,vlDecimaisCampo,idObrigatorio,idConsistencia,idLog,vlMinimo,vlMaximo,dsMsgRodape,nrCampoAmarrado,nrFicha,nmTabela,dsIdentificacaoCampo,dsIdentificacaoCampoCP)"
            glbSQL = glbSQL & " values (2,19,95,'V',0,'Código de Aplicação','Cód.Apl.','N',6"
            ' The last literal is split across two string pieces: 'Variavel2.Campo1' followed by
            ' '9' gives 'Variavel2.Campo19', the same value as the previous column.
            glbSQL = glbSQL & ",0,'N','N','N',0,999999,' ',0,0,'Variavel','Variavel2.Campo19','Variavel2.Campo1"
            glbSQL = glbSQL & "9')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If

            ' Reached only when no step jumped to Trata_Erro, or after the handler resumed.
            supCommitTrans()

        End If
        ' Keeps normal flow out of the handler below.
        Exit Sub

Trata_Erro:
        ' For these two error numbers, execution resumes at the statement after the one that
        ' failed.
        If Err.Number = 3265 Or Err.Number = 3011 Then
            Resume Next
        End If

        ' The result decides the outcome: 1 reruns the failed statement, 2 releases the write lock
        ' and rolls the transaction back, and any other value ends the routine with the
        ' transaction left as it is.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supSubLiberaGravacao()
                supRollback()
        End Select

    End Sub

    ''' <summary>
    ''' Adds InContaContabil to TipoClassificacaoContabilCampo and sets it to 0 for every existing
    ''' row.
    ''' </summary>
    Public Sub AtualizaTabelaTipoClassificacaoContabilCampo()

        If Not AuditaBaseDados("GP", "TipoClassificacaoContabilCampo", "InContaContabil", " ", 0) Then
            glbSQL = "ALTER TABLE TipoClassificacaoContabilCampo ADD COLUMN InContaContabil INTEGER"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If
            ' There is no WHERE, because every row holds null right after the ALTER.
            glbSQL = "UPDATE TipoClassificacaoContabilCampo SET InContaContabil = 0"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTable, glbPlataforma) Then

            End If
        End If


    End Sub

    ''' <summary>
    ''' Creates CagedVerbas with a composite key on cdTipo and cdVerba, using a dialect chosen by
    ''' glbPlataforma.
    ''' </summary>
    Private Sub CriaTabelaCAGEDVerba()

        ' Here the audit result is compared with 0 instead of being negated as a Boolean; the
        ' table is built only when the check returns 0.
        If AuditaBaseDados("GP", "CagedVerbas", " ", " ", 0) = 0 Then

            ' Platform 2 gets SMALLINT NOT NULL key columns, since its clustered key is added
            ' afterwards; other platforms get INTEGER and TEXT(1).
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE CagedVerbas ("
                glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
                glbSQL = glbSQL & "inOperacao VARCHAR (1),"
                glbSQL = glbSQL & "inValor VARCHAR (1))"
            Else
                glbSQL = "CREATE TABLE CagedVerbas ("
                glbSQL = glbSQL & "cdTipo INTEGER,"
                glbSQL = glbSQL & "cdVerba INTEGER,"
                glbSQL = glbSQL & "inOperacao  TEXT(1),"
                glbSQL = glbSQL & "inValor  TEXT(1))"
            End If

            ' Not binds after the comparison, so this reads Not (result = 0); TableDefs is
            ' refreshed only when the call returns nonzero and the platform is 1.
            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpTable, glbPlataforma) = 0 Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Platform 1 uses CREATE INDEX ... WITH PRIMARY, platform 2 uses a clustered
            ' constraint with WITH NOCHECK ON [PRIMARY], and any other value uses plain ADD
            ' PRIMARY KEY.
            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON CagedVerbas"
                glbSQL = glbSQL & "(cdTipo, cdVerba) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE CagedVerbas WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_CagedVerbas PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipo, cdVerba)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE CagedVerbas ADD PRIMARY KEY (cdTipo, cdVerba)"
            End If

            ' As with the table, platform 1 refreshes TableDefs after the key is added, so later
            ' code sees the new index.
            If Not supCreateRecordset(glbSQL, 640, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpTable, glbPlataforma) = 0 Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds SEFIPVerbas the same way as CagedVerbas: per-platform column types, then a composite
    ''' key on cdTipo and cdVerba, with a TableDefs refresh on platform 1 after each successful
    ''' statement.
    ''' </summary>
    Private Sub CriaTabelaSEFIPVerba()

        If AuditaBaseDados("GP", "SEFIPVerbas", " ", " ", 0) = 0 Then

            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE SEFIPVerbas ("
                glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
                glbSQL = glbSQL & "inOperacao VARCHAR (1),"
                glbSQL = glbSQL & "inValor VARCHAR (1))"
            Else
                glbSQL = "CREATE TABLE SEFIPVerbas ("
                glbSQL = glbSQL & "cdTipo INTEGER,"
                glbSQL = glbSQL & "cdVerba INTEGER,"
                glbSQL = glbSQL & "inOperacao  TEXT(1),"
                glbSQL = glbSQL & "inValor  TEXT(1))"
            End If

            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpTable, glbPlataforma) = 0 Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON SEFIPVerbas"
                glbSQL = glbSQL & "(cdTipo, cdVerba) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE SEFIPVerbas WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_SEFIPVerbas PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipo, cdVerba)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE SEFIPVerbas ADD PRIMARY KEY (cdTipo, cdVerba)"
            End If

            If Not supCreateRecordset(glbSQL, 640, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpTable, glbPlataforma) = 0 Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Builds GPSVerbas with the same layout and steps as CagedVerbas and SEFIPVerbas; only the
    ''' table and constraint names differ.
    ''' </summary>
    Private Sub CriaTabelaGPSVerba()

        If AuditaBaseDados("GP", "GPSVerbas", " ", " ", 0) = 0 Then

            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE GPSVerbas ("
                glbSQL = glbSQL & "cdTipo SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
                glbSQL = glbSQL & "inOperacao VARCHAR (1),"
                glbSQL = glbSQL & "inValor VARCHAR (1))"
            Else
                glbSQL = "CREATE TABLE GPSVerbas ("
                glbSQL = glbSQL & "cdTipo INTEGER,"
                glbSQL = glbSQL & "cdVerba INTEGER,"
                glbSQL = glbSQL & "inOperacao  TEXT(1),"
                glbSQL = glbSQL & "inValor  TEXT(1))"
            End If

            If Not supCreateRecordset(glbSQL, 128, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpTable, glbPlataforma) = 0 Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON GPSVerbas"
                glbSQL = glbSQL & "(cdTipo, cdVerba) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE GPSVerbas WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_GPSVerbas PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipo, cdVerba)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE GPSVerbas ADD PRIMARY KEY (cdTipo, cdVerba)"
            End If

            If Not supCreateRecordset(glbSQL, 640, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  TipoRecordset.snpTable, glbPlataforma) = 0 Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

    End Sub

End Module
