' Brings a company database up to the TCE-RJ structures by sending DDL and seed statements through
' the shared glb connection globals. AtualizaVersao runs CriaTabelas first, which builds the
' Sigfis tables and then the LANVILIX tables in each RolEmpresas company. It then creates the
' cedência history table and the 2.9.3 and 2.7.7 mapping tables, and widens SigfisInstalacao
' columns. The 2.9.3, 2.7.7 and widening helpers write failures into glfErro for TemErro and
' ObtemErro, while the Sigfis steps mostly ignore statement results. Creation steps either test
' for the object first or let a failing statement pass, so a rerun skips or tolerates existing
' objects.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' This upgrades the TCE-RJ schema. It works through the company database, creates the
''' per-company LANVILIX tables in every company listed in RolEmpresas, and keeps the last failure
''' of the checked steps in glfErro.
''' </summary>
Public Class clsTriggerTCERJ_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Text stored by a failing 2.9.3, 2.7.7 or SigfisInstalacao step, built as the error message,
    ''' " - " and Err.Number. Only the constructor clears it, so once any step fails TemErro stays
    ''' True for the whole life of the instance, even across later AtualizaVersao calls that
    ''' succeed.
    ''' </summary>
    Private glfErro As String

    Public Sub New()
        MyBase.New()

        ' Starting empty is what makes TemErro report False until some step stores a message.
        glfErro = ""
    End Sub

    ''' <summary>
    ''' Removes every LANVILIX_293_VINCULO_EMPREGATICIO row whose TCE code is 7 or 8, on the company
    ''' connection. CriaEstrutura_293 calls it on every run, after
    ''' CriaTabelaVinculoEmpregaticio_293, so those codes are cleared each time and not only right
    ''' after the copy. On failure Exit Function returns the function's default value, False, which
    ''' makes CriaEstrutura_293 report failure.
    ''' </summary>
    Private Function DeletaSituacaoFuncional_293() As Boolean

        'Criado para remover duplicidades entre o Regime 7 e 8.
        'As duas não poderão existir ao mesmo tempo, pois elas se complementam.

        Dim ldfComando As String

        ldfComando = "Delete " +
                     " from LANVILIX_293_VINCULO_EMPREGATICIO"

        If Not supExecutaSQL(ldfComando & " where CD_VINCULO_TCE in(7,8)", 512, glbDatabaseEmpresaODBC) Then
            ' The stored text always contains " - ", so it is never empty even when Err.Number is
            ' 0 and ErrorToString yields no message; TemErro therefore reports every recorded
            ' failure.
            glfErro = ErrorToString() & " - " & Err.Number
            Exit Function
        End If

        Return True

    End Function

    ''' <summary>
    ''' Entry point required by clsTriggerTCE_DB. CriaTabelas runs first so SigfisInstalacao exists
    ''' before the last step widens its columns. The results of CriaEstrutura_293 and
    ''' CriaEstrutura_277 are not checked here, so a failure in the first still lets the second run,
    ''' and their messages survive only in glfErro. Only the HISTORICOCEDENCIA statements and the
    ''' widening step decide whether subTrataErro is called.
    ''' </summary>
    Public Sub AtualizaVersao() Implements clsTriggerTCE_DB.AtualizaVersao

        'Atualizações Gerais
        CriaTabelas()

        ' The table and its unique index are created only when this check returns False, so both
        ' happen in the run that creates the table and the block is skipped on later runs.
        If Not AuditaBaseDados_AuditaDB("GP", "LANVILIX_HISTORICOCEDENCIA", " ", " ", 0) Then
            glbSQL = "CREATE TABLE LANVILIX_HISTORICOCEDENCIA ("
            glbSQL += " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL += " CD_MATRICULA INT NOT NULL ,"
            glbSQL += " SQ_CONTRATO SMALLINT NOT NULL ,"
            glbSQL += " DT_INICIO DATETIME NOT NULL ,"
            glbSQL += " CD_ORGAO INT NOT NULL,"
            glbSQL += " CONSTRAINT PK_LANVILIX_HISTORICOCEDENCIA PRIMARY KEY (ID))"

            ' This path goes through supCreateRecordset with the adSQL type and does not write
            ' glfErro. A failure jumps to HandleError, skipping CriaEstrutura_293,
            ' CriaEstrutura_277 and the SigfisInstalacao widening for this run.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                GoTo HandleError
            End If
            ' The identity ID is the primary key, while this index allows one row per
            ' CD_MATRICULA, SQ_CONTRATO and DT_INICIO. Example: matrícula 100, contract 1 with the
            ' same start date twice is rejected, but the same matrícula with contract 2 and that
            ' date is accepted.
            glbSQL = "CREATE UNIQUE INDEX UX_LANVILIX_HISTORICOCEDENCIA ON LANVILIX_HISTORICOCEDENCIA (CD_MATRICULA,SQ_CONTRATO,DT_INICIO)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                GoTo HandleError
            End If
        End If

        'Atualizações TCE-RJ por versão começando na 2.9.3
        CriaEstrutura_293()

        'Atualizações TCE-RJ por versão começando na 2.7.7
        CriaEstrutura_277()

        'Atualiza tipos de campos na tabela SigfisInstalacao
        If AlterarTipoCamposTabelaSigfisInstalacao() Then
            Exit Sub
        End If

' This label is reached by GoTo when the LANVILIX_HISTORICOCEDENCIA steps fail, and by fall-through
' when AlterarTipoCamposTabelaSigfisInstalacao returns False.
HandleError:
        ' subTrataErro takes no arguments; on the widening path glfErro already holds the message,
        ' while on the HISTORICOCEDENCIA path this method has set nothing in glfErro.
        subTrataErro()

    End Sub

    ''' <summary>
    ''' Runs the 2.9.3 steps in a fixed order and stops at the first one returning False, leaving
    ''' the later ones undone for this run; the failing step has already written glfErro. The delete
    ''' must come after the employment-link step, because it clears codes 7 and 8 from the rows that
    ''' step copied in. Every step reads glbCdEmpresa and the connection globals, so they must
    ''' already point at the intended company.
    ''' </summary>
    Public Function CriaEstrutura_293() As Boolean

        ' Assigning False to the function name first makes each Exit Function below return False;
        ' only reaching the last assignment returns True.
        CriaEstrutura_293 = False

        If CriaTabelaGrauDeInstrucao_293() = False Then
            Exit Function
        End If

        If CriaTabelaVinculoEmpregaticio_293() = False Then
            Exit Function
        End If

        If CriaTabelaTipoCargo_293() = False Then
            Exit Function
        End If

        If CriaTabelaVerba_293() = False Then
            Exit Function
        End If

        If DeletaSituacaoFuncional_293() = False Then
            Exit Function
        End If

        CriaEstrutura_293 = True

    End Function

    ''' <summary>
    ''' True once any step has stored text in glfErro; because glfErro is never cleared after
    ''' construction, this covers every failure since the object was created, not only the most
    ''' recent AtualizaVersao call.
    ''' </summary>
    Public Function TemErro() As Boolean

        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If

    End Function

    ''' <summary>
    ''' Returns the stored text unchanged; an empty result means no step has failed since
    ''' construction.
    ''' </summary>
    Public Function ObtemErro() As String

        ObtemErro = glfErro

    End Function

    ''' <summary>
    ''' Creates LANVILIX_293_GRAU_INSTRUCAO and, in the same call, fills it from the current
    ''' company's rows of Cust_ConfiguracaoGrauDeInstrucao, then drops rows mapped to TCE code 4.
    ''' Unlike the other 2.9.3 helpers, it checks the table with the GPG prefix and sends every
    ''' statement through glbDataBaseODBC instead of glbDatabaseEmpresaODBC. When the table already
    ''' exists nothing runs and True is returned.
    ''' </summary>
    Private Function CriaTabelaGrauDeInstrucao_293() As Boolean

        Dim ldfComando As String

        CriaTabelaGrauDeInstrucao_293 = False

        ' The copy and the delete sit inside this guard, so they run only in the call that creates
        ' the table; later changes to the source rows are never brought over.
        If Not AuditaBaseDados_AuditaDB("GPG", "LANVILIX_293_GRAU_INSTRUCAO", " ", " ", 0) Then

            'Criação da tabela LANVILIX_293_GRAU_INSTRUCAO
            ldfComando = "CREATE TABLE LANVILIX_293_GRAU_INSTRUCAO" &
                         " (CD_GRAU_INSTRUCAO_GP INT NOT NULL," &
                         " CD_GRAU_INSTRUCAO_TCE INT NOT NULL," &
                         " CONSTRAINT PK_LANVILIX_293_GRAU_INSTRUCAO PRIMARY KEY (CD_GRAU_INSTRUCAO_GP))"

            ' On failure the message goes to glfErro and Exit Function returns the False set
            ' above, which makes CriaEstrutura_293 skip all the later 2.9.3 steps.
            If Not supExecutaSQL(ldfComando, 512, glbDataBaseODBC) Then
                glfErro = ErrorToString() & " - " & Err.Number
                Exit Function
            End If
            '--FIM

            'Cópia dos dados da tabela Cust_ConfiguracaoGrauDeInstrucao para tabela LANVILIX_293_GRAU_INSTRUCAO
            If AuditaBaseDados_AuditaDB("GPG", "Cust_ConfiguracaoGrauDeInstrucao", " ", " ", 0) <> 0 Then
                ' Only the current company's rows are copied: the filter is "GP" followed by
                ' glbCdEmpresa in the "0000" pattern, so company 12 matches Empresa = 'GP0012'.
                ' The source is named as database.dbo.table, with the database part returned by
                ' supRetornaParametro for the DATABASE key of glbDataBaseODBC.Connect. A repeated
                ' TORRAVO code or a NULL TCE code makes the whole INSERT fail under the primary
                ' key and NOT NULL rules.
                ldfComando = "INSERT INTO LANVILIX_293_GRAU_INSTRUCAO (CD_GRAU_INSTRUCAO_GP,CD_GRAU_INSTRUCAO_TCE)" _
                             & " Select codGrauDeInstrucaoTORRAVO, codGrauDeInstrucaoTCE" _
                             & " From " & supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "") & ".dbo.Cust_ConfiguracaoGrauDeInstrucao" _
                             & " Where Empresa = 'GP" & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "'"

                If Not supExecutaSQL(ldfComando, 512, glbDataBaseODBC) Then
                    glfErro = ErrorToString() & " - " & Err.Number
                    Exit Function
                End If
                '--FIM

                ldfComando = "Delete from LANVILIX_293_GRAU_INSTRUCAO" & _
                             " where CD_GRAU_INSTRUCAO_TCE = 4"
                ' Runs after the copy, so no row with TCE code 4 remains. Example: source pairs 1
                ' to 2 and 3 to 4 leave only the row for GP code 1.
                If Not supExecutaSQL(ldfComando, 512, glbDataBaseODBC) Then
                    glfErro = ErrorToString() & " - " & Err.Number
                    Exit Function
                End If
            End If

        End If

        ' Reached when the table already existed, when create, copy and delete all succeeded, or
        ' when the source table was absent and the new table was left empty.
        CriaTabelaGrauDeInstrucao_293 = True

    End Function

    ''' <summary>
    ''' Same create-then-copy sequence for LANVILIX_293_VINCULO_EMPREGATICIO, but the table is
    ''' checked with the GP prefix and created and filled through glbDatabaseEmpresaODBC, while the
    ''' source-table check still uses GPG. The copy runs only in the call that creates the table,
    ''' and DeletaSituacaoFuncional_293 then removes codes 7 and 8 from what it inserted.
    ''' </summary>
    Private Function CriaTabelaVinculoEmpregaticio_293() As Boolean

        Dim ldfComando As String

        CriaTabelaVinculoEmpregaticio_293 = False

        If Not AuditaBaseDados_AuditaDB("GP", "LANVILIX_293_VINCULO_EMPREGATICIO", " ", " ", 0) Then

            'Criação da tabela LANVILIX_293_VINCULO_EMPREGATICIO
            ldfComando = "CREATE TABLE LANVILIX_293_VINCULO_EMPREGATICIO" &
                         " (CD_VINCULO_GP INT NOT NULL," &
                         " CD_VINCULO_TCE INT NOT NULL," &
                         " CONSTRAINT PK_LANVILIX_293_VINCULO_EMPREGATICIO PRIMARY KEY (CD_VINCULO_GP))"

            ' A failure stores the message and returns False, so CriaEstrutura_293 skips the
            ' cargo, verba and delete steps that follow.
            If Not supExecutaSQL(ldfComando, 512, glbDatabaseEmpresaODBC) Then
                glfErro = ErrorToString() & " - " & Err.Number
                Exit Function
            End If
            '--FIM

            'Cópia dos dados da tabela Cust_ConfiguracaoSituacaoFuncional para tabela LANVILIX_293_VINCULO_EMPREGATICIO
            If AuditaBaseDados_AuditaDB("GPG", "Cust_ConfiguracaoSituacaoFuncional", " ", " ", 0) <> 0 Then
                ' Copies codSituacaoFuncionalTORRAVO into CD_VINCULO_GP and
                ' codSituacaoFuncionalTCE into CD_VINCULO_TCE for the current company's
                ' GP-prefixed rows. A source row with a NULL TCE code or a repeated TORRAVO code
                ' makes the INSERT fail as a whole, and the failure is recorded in glfErro.
                ldfComando = "INSERT Into LANVILIX_293_VINCULO_EMPREGATICIO (CD_VINCULO_GP,CD_VINCULO_TCE)" _
                             & " Select codSituacaoFuncionalTORRAVO, codSituacaoFuncionalTCE" _
                             & " From " & supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "") & ".dbo.Cust_ConfiguracaoSituacaoFuncional" _
                             & " Where Empresa = 'GP" & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "'"

                If Not supExecutaSQL(ldfComando, 512, glbDatabaseEmpresaODBC) Then
                    glfErro = ErrorToString() & " - " & Err.Number
                    Exit Function
                End If
                '--FIM
            End If

        End If

        CriaTabelaVinculoEmpregaticio_293 = True

    End Function

    ''' <summary>
    ''' Creates LANVILIX_293_CARGO on the company connection and, in the creating call only, copies
    ''' the company's cargo-type pairs from Cust_ConfiguracaoTipoDeCargo.
    ''' </summary>
    Private Function CriaTabelaTipoCargo_293() As Boolean

        Dim ldfComando As String

        CriaTabelaTipoCargo_293 = False

        If Not AuditaBaseDados_AuditaDB("GP", "LANVILIX_293_CARGO", " ", " ", 0) Then

            'Criação da tabela LANVILIX_293_CARGO
            ldfComando = "CREATE TABLE LANVILIX_293_CARGO" &
                         " (CD_CARGO_GP INT NOT NULL," &
                         " CD_TIPO_CARGO_TCE INT NOT NULL," &
                         " CONSTRAINT PK_LANVILIX_293_CARGO PRIMARY KEY (CD_CARGO_GP))"

            If Not supExecutaSQL(ldfComando, 512, glbDatabaseEmpresaODBC) Then
                glfErro = ErrorToString() & " - " & Err.Number
                Exit Function
            End If
            '--FIM

            'Cópia dos dados da tabela Cust_ConfiguracaoTipoDeCargo para tabela LANVILIX_293_CARGO
            If AuditaBaseDados_AuditaDB("GPG", "Cust_ConfiguracaoTipoDeCargo", " ", " ", 0) <> 0 Then
                ' The extra "is not null" filter drops source rows with no TCE type before they
                ' reach the NOT NULL column CD_TIPO_CARGO_TCE, so those rows are left out instead
                ' of failing the INSERT. A repeated codTipoDeCargoTORRAVO still fails the whole
                ' statement on the primary key.
                ldfComando = "INSERT Into LANVILIX_293_CARGO (CD_CARGO_GP,CD_TIPO_CARGO_TCE)" _
                             & " Select codTipoDeCargoTORRAVO, codTipoDeCargoTCE" _
                             & " From " & supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "") & ".dbo.Cust_ConfiguracaoTipoDeCargo" _
                             & " Where Empresa = 'GP" & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "'" _
                             & " And codTipoDeCargoTCE is not null"

                If Not supExecutaSQL(ldfComando, 512, glbDatabaseEmpresaODBC) Then
                    glfErro = ErrorToString() & " - " & Err.Number
                    Exit Function
                End If
                '--FIM
            End If

        End If

        CriaTabelaTipoCargo_293 = True

    End Function

    ''' <summary>
    ''' Creates LANVILIX_293_VERBA keyed by CD_VERBA and, in the creating call only, copies the
    ''' three indicator flags of each verba for the current company, recoding them on the way.
    ''' </summary>
    Private Function CriaTabelaVerba_293() As Boolean

        Dim ldfComando As String

        CriaTabelaVerba_293 = False

        If Not AuditaBaseDados_AuditaDB("GP", "LANVILIX_293_VERBA", " ", " ", 0) Then

            'Criação da tabela LANVILIX_293_VERBA
            ldfComando = "CREATE TABLE LANVILIX_293_VERBA" &
                         " (CD_VERBA INT NOT NULL," &
                         " indTetoRemuneratorio SMALLINT NOT NULL," &
                         " indParcelaRedutora SMALLINT NOT NULL," &
                         " indParcelaIndenizatoria SMALLINT NOT NULL," &
                         " CONSTRAINT PK_LANVILIX_293_VERBA PRIMARY KEY (CD_VERBA))"

            If Not supExecutaSQL(ldfComando, 512, glbDatabaseEmpresaODBC) Then
                glfErro = ErrorToString() & " - " & Err.Number
                Exit Function
            End If
            '--FIM

            'Cópia dos dados da tabela Cust_ConfiguracaoVerba para tabela LANVILIX_293_VERBA
            If AuditaBaseDados_AuditaDB("GPG", "Cust_ConfiguracaoVerba", " ", " ", 0) <> 0 Then
                ' Each indicator is rewritten so that a source value of 1 becomes -1 and anything
                ' else, including 0, 2 or NULL, becomes 0, which also satisfies the NOT NULL
                ' columns; -1 is the numeric value VB gives True. Example: a row with
                ' indTetoRemuneratorio 1, indParcelaRedutora NULL and indParcelaIndenizatoria 0 is
                ' stored as -1, 0, 0.
                ldfComando = "INSERT Into LANVILIX_293_VERBA (CD_VERBA,indTetoRemuneratorio," _
                             & "indParcelaRedutora,indParcelaIndenizatoria)" _
                             & " Select codVerba, " _
                             & " Case When indTetoRemuneratorio = 1 Then -1 Else 0 End," _
                             & " Case When indParcelaRedutora = 1 Then -1 Else 0 End," _
                             & " Case When indParcelaIndenizatoria = 1 Then -1 Else 0 End" _
                             & " From " & supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "") & ".dbo.Cust_ConfiguracaoVerba" _
                             & " Where Empresa = 'GP" & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0) & "'"

                If Not supExecutaSQL(ldfComando, 512, glbDatabaseEmpresaODBC) Then
                    glfErro = ErrorToString() & " - " & Err.Number
                    Exit Function
                End If
            End If
            '--FIM

        End If

        CriaTabelaVerba_293 = True

    End Function

    ''' <summary>
    ''' Creates the three 2.7.7 tables and stops at the first failure; unlike CriaEstrutura_293 it
    ''' copies no data, so the tables start empty. No table here refers to another, so a failure in
    ''' the verba table only leaves the responsáveis and cargo tables for a later run.
    ''' </summary>
    Public Function CriaEstrutura_277() As Boolean

        'A função abaixo criará a estrutura necessária para:
        'tela TCE-RJ Verbas

        If (CriarTabelaVerbas_277() = False) Then
            Return False
        End If

        'A função abaixo criará a estrutura necessária para:
        'tela TCE-RJ Instalação - Responsáveis
        If (CriarTabelaResponsaveis_277() = False) Then
            Return False
        End If

        'A função abaixo criará a estrutura necessária para:
        'tela TCE-RJ Instalação - Cargos
        If (CriarTabelaCargos_277() = False) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' AndAlso short-circuits, so the CREATE runs only when the check reports the table missing; an
    ''' existing table yields True without any statement. Only a failed CREATE writes glfErro and
    ''' returns False.
    ''' </summary>
    Private Function CriarTabelaVerbas_277() As Boolean

        ' All four indicator columns are SMALLINT NOT NULL with no default, so any row inserted
        ' later must supply every flag.
        If Not AuditaBaseDados_AuditaDB("GP", "LANVILIX_277_VERBA", " ", " ", 0) AndAlso Not supExecutaSQL("CREATE TABLE LANVILIX_277_VERBA(
                                CD_VERBA INT NOT NULL,
                                indSubsidio SMALLINT NOT NULL,
                                indDiarias SMALLINT NOT NULL,
                                indOutrasVerbasRemuneratorias SMALLINT NOT NULL,
                                indOutrasVerbasIndenizatorias SMALLINT NOT NULL,
                                CONSTRAINT PK_LANVILIX_277_VERBA PRIMARY KEY (CD_VERBA))", 512, glbDatabaseEmpresaODBC) Then
            glfErro = ErrorToString() & " - " & Err.Number
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Same guarded-create pattern as CriarTabelaVerbas_277. Id is an identity primary key; the
    ''' person and matrícula of both responsáveis are required, but the two SqContrato columns
    ''' accept NULL.
    ''' </summary>
    Private Function CriarTabelaResponsaveis_277() As Boolean

        If Not AuditaBaseDados_AuditaDB("GP", "LANVILIX_277_RESPONSAVEIS", " ", " ", 0) AndAlso Not supExecutaSQL("CREATE TABLE LANVILIX_277_RESPONSAVEIS(
                                Id INT Identity(1,1) NOT NULL,
                                CdPessoaRespElaboracao INT NOT NULL,
                                CdMatriculaRespElaboracao INT NOT NULL,
                                SqContratoRespElaboracao SMALLINT,
                                CdPessoaRespContabil INT NOT NULL,
                                CdMatriculaRespContabil INT NOT NULL,
                                SqContratoRespContabil SMALLINT,
                                CONSTRAINT PK_LANVILIX_277_RESPONSAVEIS PRIMARY KEY (Id))", 512, glbDatabaseEmpresaODBC) Then
            glfErro = ErrorToString() & " - " & Err.Number
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Same guarded-create pattern; with CdCargo as the primary key each cargo has at most one
    ''' indVereador and indSuplente pair.
    ''' </summary>
    Private Function CriarTabelaCargos_277() As Boolean

        If Not AuditaBaseDados_AuditaDB("GP", "LANVILIX_277_CARGO", " ", " ", 0) AndAlso Not supExecutaSQL("CREATE TABLE LANVILIX_277_CARGO(
                                CdCargo INT NOT NULL,
                                indVereador SMALLINT NOT NULL,
                                indSuplente SMALLINT NOT NULL,
                                CONSTRAINT PK_LANVILIX_277_CARGO PRIMARY KEY (CdCargo))", 512, glbDatabaseEmpresaODBC) Then
            glfErro = ErrorToString() & " - " & Err.Number
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Widens six SigfisInstalacao columns to INT, one statement each, stopping at the first
    ''' failure with the message in glfErro. Each statement first checks INFORMATION_SCHEMA.COLUMNS,
    ''' so a missing table or column is skipped instead of failing. CriaTabelas adds
    ''' cdPrefixoMatricula, inComMascara and inCompostoAbreviado as SMALLINT when glbPlataforma is
    ''' 2, and this step brings them to the INT type of its CREATE TABLE.
    ''' </summary>
    Private Function AlterarTipoCamposTabelaSigfisInstalacao() As Boolean

        ' UPPER on both sides makes the name match whatever the collation's case rules. The IF
        ' EXISTS ... BEGIN ... END block is T-SQL, and the same text is sent for every
        ' glbPlataforma value.
        glbSQL = "IF EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE UPPER(TABLE_NAME) = UPPER('SigfisInstalacao') AND UPPER(COLUMN_NAME) = UPPER('inQuebraLotacao')) BEGIN
                      ALTER TABLE SigfisInstalacao ALTER COLUMN inQuebraLotacao INT;
                  END"

        ' The first failure returns False at once, leaving the later columns at their old types;
        ' AtualizaVersao then falls through to HandleError.
        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
            glfErro = ErrorToString() & " - " & Err.Number
            Return False
        End If

        glbSQL = "IF EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE UPPER(TABLE_NAME) = UPPER('SigfisInstalacao') AND UPPER(COLUMN_NAME) = UPPER('inCompostoCodigo')) BEGIN
                      ALTER TABLE SigfisInstalacao ALTER COLUMN inCompostoCodigo INT;
                   END"

        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
            glfErro = ErrorToString() & " - " & Err.Number
            Return False
        End If

        glbSQL = "IF EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE UPPER(TABLE_NAME) = UPPER('SigfisInstalacao') AND UPPER(COLUMN_NAME) = UPPER('inCompostoDescricao')) BEGIN
                        ALTER TABLE SigfisInstalacao ALTER COLUMN inCompostoDescricao INT;
                   END"

        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
            glfErro = ErrorToString() & " - " & Err.Number
            Return False
        End If

        glbSQL = "IF EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE UPPER(TABLE_NAME) = UPPER('SigfisInstalacao') AND UPPER(COLUMN_NAME) = UPPER('inCompostoAbreviado')) BEGIN
                        ALTER TABLE SigfisInstalacao ALTER COLUMN inCompostoAbreviado INT;
                   END"

        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
            glfErro = ErrorToString() & " - " & Err.Number
            Return False
        End If

        glbSQL = "IF EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE UPPER(TABLE_NAME) = UPPER('SigfisInstalacao') AND UPPER(COLUMN_NAME) = UPPER('inComMascara')) BEGIN
                        ALTER TABLE SigfisInstalacao ALTER COLUMN inComMascara INT;
                    END"

        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
            glfErro = ErrorToString() & " - " & Err.Number
            Return False
        End If

        ' cdPrefixoMatricula is the last column changed, so it keeps its old type whenever any
        ' earlier statement in this function fails.
        glbSQL = "IF EXISTS(SELECT * FROM INFORMATION_SCHEMA.COLUMNS WHERE UPPER(TABLE_NAME) = UPPER('SigfisInstalacao') AND UPPER(COLUMN_NAME) = UPPER('cdPrefixoMatricula')) BEGIN
                        ALTER TABLE SigfisInstalacao ALTER COLUMN cdPrefixoMatricula INT;
                   END"

        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
            glfErro = ErrorToString() & " - " & Err.Number
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Builds and extends the Sigfis tables, seeds SigfisTipoCargo and calls the helpers for the
    ''' newer Sigfis tables, the per-company LANVILIX tables and the added columns. On Error Resume
    ''' Next covers the whole sub and, in VB, also runtime errors raised in the helpers it calls,
    ''' which then resume at the next statement here. Most supCreateRecordset results below are
    ''' ignored or only used to refresh TableDefs, so a failing statement, such as adding a column
    ''' that exists, is passed over.
    ''' </summary>
    Private Sub CriaTabelas()
        'Cria Tabela onde digita quebra de lotação
        On Error Resume Next

        glbSQL = "Select * from SigfisInstalacao"
        ' The probe select chooses the path: a failure with Err.Number 3078 jumps straight to
        ' Existe and skips the column additions, while success or any other failure carries on
        ' through them.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adTabela, glbPlataforma) Then
            If Err.Number = 3078 Then
                GoTo Existe
            End If
        End If
        glbSnapShot.Close()

        'atualizando campo para ser usado nos nomes de diretório
        If glbPlataforma = 2 Then
            ' When glbPlataforma is 2 the ADD form without COLUMN and a VARCHAR type are used;
            ' every other value gets ADD COLUMN with TEXT(50). The same two-way split repeats for
            ' each added column below.
            glbSQL = "ALTER TABLE SigfisInstalacao ADD nmDiretorio VARCHAR (50)"
        Else
            glbSQL = "ALTER TABLE SigfisInstalacao ADD COLUMN nmDiretorio TEXT(50)"
        End If
        ' The comparison holds only when the call returns True (numeric -1), since Not of that is
        ' 0; only then, and only when glbPlataforma is 1, is the TableDefs collection of
        ' glbDataBaseEmpresa refreshed. A failed statement skips the refresh.
        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 2 Then
            'Ao utilizar o prefixo da matricula para busca ao inves de digitar o "."
            glbSQL = "ALTER TABLE SigfisInstalacao ADD cdPrefixoMatricula SMALLINT"
        Else
            glbSQL = "ALTER TABLE SigfisInstalacao ADD COLUMN cdPrefixoMatricula INTEGER"
        End If
        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 2 Then
            'Para informação se o composto código possui mascara ou não
            glbSQL = "ALTER TABLE SigfisInstalacao ADD inComMascara SMALLINT"
        Else
            glbSQL = "ALTER TABLE SigfisInstalacao ADD COLUMN inComMascara INTEGER"
        End If
        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE SigfisInstalacao ADD inCompostoAbreviado SMALLINT"
        Else
            glbSQL = "ALTER TABLE SigfisInstalacao ADD COLUMN inCompostoAbreviado INTEGER"
        End If
        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        'Preenchendo com 0
        glbSQL = "update SigfisInstalacao set inCompostoAbreviado = 0 where inCompostoAbreviado is null"
        ' Columns just added hold NULL in rows that already existed; these updates set
        ' inCompostoAbreviado, inComMascara and cdPrefixoMatricula to 0 there. They also run when
        ' the ADD failed because the column was already present, touching only rows that are still
        ' NULL.
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        glbSQL = "update SigfisInstalacao set inComMascara = 0 where inComMascara is null"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        glbSQL = "update SigfisInstalacao set cdPrefixoMatricula = 0 where cdPrefixoMatricula is null"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        'atualizando campo para ser usado nos nomes de diretório
        glbSQL = "update SigfisInstalacao set nmDiretorio = """ & supDuplicaAspas(Space(1)) & """ where nmDiretorio is null"
        ' Rows whose nmDiretorio is NULL get a single space from Space(1), passed through
        ' supDuplicaAspas and placed between double quotes in the SQL text.
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

' Reached by the jump from the probe and also by falling through after the column additions, so
' the CREATE TABLE below is sent on every call; when SigfisInstalacao already exists the statement
' fails and the refresh is skipped.
Existe:
        If glbPlataforma = 2 Then
            ' A table created here already has all seven columns the ADD steps above would add;
            ' for glbPlataforma 2 all six numeric columns are INT from the start.
            glbSQL = "CREATE TABLE SigfisInstalacao ("
            glbSQL = glbSQL + "inQuebraLotacao INT,"
            glbSQL = glbSQL + "inCompostoCodigo INT,"
            glbSQL = glbSQL + "inCompostoDescricao INT,"
            glbSQL = glbSQL + "inCompostoAbreviado INT,"
            glbSQL = glbSQL + "inComMascara INT,"
            glbSQL = glbSQL + "cdPrefixoMatricula INT,"
            glbSQL = glbSQL + "nmDiretorio VARCHAR (50))"
        Else
            glbSQL = "CREATE TABLE SigfisInstalacao ("
            glbSQL = glbSQL + "inQuebraLotacao INTEGER,"
            glbSQL = glbSQL + "inCompostoCodigo INTEGER,"
            glbSQL = glbSQL + "inCompostoDescricao INTEGER,"
            glbSQL = glbSQL + "inCompostoAbreviado INTEGER,"
            glbSQL = glbSQL + "inComMascara INTEGER,"
            glbSQL = glbSQL + "cdPrefixoMatricula INTEGER,"
            glbSQL = glbSQL + "nmDiretorio TEXT(50))"
        End If

        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

        'Cria a tabela onde digita os códigos de orgãos de lotação

        If glbPlataforma = 2 Then
            ' The primary key added next is on cdLotacao; only the platform-2 text declares that
            ' column NOT NULL, the other text leaves both columns nullable.
            glbSQL = "CREATE TABLE SigfisOrgaoLotacao ("
            glbSQL = glbSQL + "cdLotacao VARCHAR (50) NOT NULL,"
            glbSQL = glbSQL + "cdOrgao VARCHAR (50))"
        Else
            glbSQL = "CREATE TABLE SigfisOrgaoLotacao ("
            glbSQL = glbSQL + "cdLotacao TEXT(50),"
            glbSQL = glbSQL + "cdOrgao TEXT(50))"
        End If
        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDatabase.TableDefs.Refresh()
            End If

        End If

        ' The key statement has three forms: for 1 a CREATE INDEX named PrimaryKey WITH PRIMARY,
        ' for 2 a named clustered constraint placed ON [PRIMARY], and for any other value a plain
        ' ALTER TABLE ADD PRIMARY KEY. The same choice repeats for every Sigfis key below; the
        ' branch order varies between tables but the value-to-text mapping does not.
        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON SigfisOrgaoLotacao"
            glbSQL = glbSQL + "(cdLotacao) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE SigfisOrgaoLotacao WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SigfisOrgaoLotacao PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdLotacao)"
            glbSQL = glbSQL + " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE SigfisOrgaoLotacao ADD PRIMARY KEY (cdLotacao)"
        End If

        ' Neither the CREATE nor the key statement has an existence check, so both are sent again
        ' on every call; a key that failed to be added is attempted once more on the next run.
        If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        'Tabela de Controle dos Arquivos Gerados
        If glbPlataforma = 2 Then
            ' Keyed on cdMatricula plus sqContrato, so a matrícula holds one row per contract
            ' sequence; example: matrícula 100 with contracts 1 and 2 gives two rows. The
            ' platform-2 text makes all five columns NOT NULL, the other text leaves them
            ' nullable, and later columns come from AlteraTabelaSigfisCadastro and
            ' AlteraTabelaSigfisCadastroAtual.
            glbSQL = "CREATE TABLE SigfisCadastro ("
            glbSQL = glbSQL + "cdMatricula int NOT NULL ,"
            glbSQL = glbSQL + "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL + "CdPessoa float NOT NULL ,"
            glbSQL = glbSQL + "NrConcurso VARCHAR (16) NOT NULL ,"
            glbSQL = glbSQL + "NrProcesso VARCHAR (16) NOT NULL)"
        Else
            glbSQL = "CREATE TABLE SigfisCadastro ("
            glbSQL = glbSQL + "cdMatricula LONG,"
            glbSQL = glbSQL + "sqContrato INTEGER,"
            glbSQL = glbSQL + "CdPessoa DOUBLE,"
            glbSQL = glbSQL + "NrConcurso TEXT(16),"
            glbSQL = glbSQL + "NrProcesso TEXT(16))"
        End If
        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

        If glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE SigfisCadastro WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SigfisCadastro PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdMatricula, sqContrato)"
            glbSQL = glbSQL + " ON [PRIMARY]"
        ElseIf glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON SigfisCadastro"
            glbSQL = glbSQL + "(cdMatricula, sqContrato) WITH PRIMARY"
        Else
            glbSQL = "ALTER TABLE SigfisCadastro ADD PRIMARY KEY (cdMatricula, sqContrato)"
        End If
        If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 2 Then
            ' Code table keyed on cdTipoCargoTC, with a 30-character description; CarregaTabelas
            ' fills it after all tables in this sub have been created.
            glbSQL = "CREATE TABLE SigfisTipoCargo ("
            glbSQL = glbSQL + "cdTipoCargoTC SMALLINT NOT NULL,"
            glbSQL = glbSQL + "DsTipoCargoTC VARCHAR(30))"
        Else
            glbSQL = "CREATE TABLE SigfisTipoCargo ("
            glbSQL = glbSQL + "cdTipoCargoTC INTEGER,"
            glbSQL = glbSQL + "DsTipoCargoTC TEXT(30))"
        End If
        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON SigfisTipoCargo"
            glbSQL = glbSQL + "(cdTipoCargoTC) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE SigfisTipoCargo WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SigfisTipoCargo PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdTipoCargoTC)"
            glbSQL = glbSQL + " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE SigfisTipoCargo ADD PRIMARY KEY (cdTipoCargoTC)"
        End If
        If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 2 Then
            ' The composite key on cdTipoCargo and cdTipoCargoTC lets one cdTipoCargo be paired
            ' with several TC codes while each pair appears once.
            glbSQL = "CREATE TABLE SigfisTipoCargoTC ("
            glbSQL = glbSQL + "cdTipoCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdTipoCargoTC SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE SigfisTipoCargoTC ("
            glbSQL = glbSQL + "cdTipoCargo INTEGER,"
            glbSQL = glbSQL + "cdTipoCargoTC INTEGER)"
        End If
        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON SigfisTipoCargoTC"
            glbSQL = glbSQL + "(cdTipoCargo,cdTipoCargoTC) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE SigfisTipoCargoTC WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SigfisTipoCargoTC PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdTipoCargo,cdTipoCargoTC)"
            glbSQL = glbSQL + " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE SigfisTipoCargoTC ADD PRIMARY KEY (cdTipoCargo,cdTipoCargoTC)"
        End If
        If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 2 Then
            ' Keyed on cdVinculoEmpregaticio alone, so each vínculo has one inBolsista value;
            ' cdRegimeContrato is added at the end of this sub by
            ' AlteraTabelaSigFisBolsistgaVinculo.
            glbSQL = "CREATE TABLE SigfisBolsistaVinculo ("
            glbSQL = glbSQL + "cdVinculoEmpregaticio SMALLINT NOT NULL,"
            glbSQL = glbSQL + "inBolsista SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE SigfisBolsistaVinculo ("
            glbSQL = glbSQL + "cdVinculoEmpregaticio INTEGER,"
            glbSQL = glbSQL + "inBolsista INTEGER)"
        End If
        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON SigfisBolsistaVinculo"
            glbSQL = glbSQL + "(cdVinculoEmpregaticio) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE SigfisBolsistaVinculo WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SigfisBolsistaVinculo PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdVinculoEmpregaticio)"
            glbSQL = glbSQL + " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE SigfisBolsistaVinculo ADD PRIMARY KEY (cdVinculoEmpregaticio)"
        End If
        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        'Tabela dos Atos de Pessoal de Pensão
        If glbPlataforma = 2 Then
            ' The key on cdAtoPessoal allows one inPensao value per ato de pessoal.
            glbSQL = "CREATE TABLE SigfisPensao ("
            glbSQL = glbSQL + "cdAtoPessoal SMALLINT NOT NULL,"
            glbSQL = glbSQL + "inPensao SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE SigfisPensao ("
            glbSQL = glbSQL + "cdAtoPessoal INTEGER,"
            glbSQL = glbSQL + "inPensao INTEGER)"
        End If
        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON SigfisPensao"
            glbSQL = glbSQL + "(cdAtoPessoal) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE SigfisPensao WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SigfisPensao PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdAtoPessoal)"
            glbSQL = glbSQL + " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE SigfisPensao ADD PRIMARY KEY (cdAtoPessoal)"
        End If
        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 2 Then
            ' A single-column table whose key turns it into a set: each cdVerba can be listed
            ' once.
            glbSQL = "CREATE TABLE SigfisVerbas ("
            glbSQL = glbSQL + "cdVerba SMALLINT NOT NULL)"
        Else
            glbSQL = "CREATE TABLE SigfisVerbas ("
            glbSQL = glbSQL + "cdVerba INTEGER)"
        End If
        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON SigfisVerbas"
            glbSQL = glbSQL + "(cdVerba) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE SigfisVerbas WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SigfisVerbas PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdVerba)"
            glbSQL = glbSQL + " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE SigfisVerbas ADD PRIMARY KEY (cdVerba)"
        End If
        If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 2 Then
            ' Like SigfisVerbas, a set of cdCargo values with one row per cargo; the platform-2
            ' type here is int rather than SMALLINT.
            glbSQL = "CREATE TABLE SigfisCargoResponsaveis ("
            glbSQL = glbSQL + "cdCargo int NOT NULL)"
        Else
            glbSQL = "CREATE TABLE SigfisCargoResponsaveis ("
            glbSQL = glbSQL + "cdCargo INTEGER)"
        End If
        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON SigfisCargoResponsaveis"
            glbSQL = glbSQL + "(cdCargo) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE SigfisCargoResponsaveis WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SigfisCargoResponsaveis PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdCargo)"
            glbSQL = glbSQL + " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE SigfisCargoResponsaveis ADD PRIMARY KEY (cdCargo)"
        End If

        If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 2 Then
            ' Same shape as SigfisCargoResponsaveis: one row per cdCargo, enforced by the key
            ' below.
            glbSQL = "CREATE TABLE SigfisCargoFiscaisRenda ("
            glbSQL = glbSQL + "cdCargo int NOT NULL)"
        Else
            glbSQL = "CREATE TABLE SigfisCargoFiscaisRenda ("
            glbSQL = glbSQL + "cdCargo INTEGER)"
        End If
        If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE SigfisCargoFiscaisRenda WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SigfisCargoFiscaisRenda PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdCargo)"
            glbSQL = glbSQL + " ON [PRIMARY]"
        ElseIf glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON SigfisCargoFiscaisRenda"
            glbSQL = glbSQL + "(cdCargo) WITH PRIMARY"
        Else
            glbSQL = "ALTER TABLE SigfisCargoFiscaisRenda ADD PRIMARY KEY (cdCargo)"
        End If
        If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
            If glbPlataforma = 1 Then
                'acerta o bug de itens duplicados na collection
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' CarregaTabelas has no existence check and sends its inserts on every call; on a rerun
        ' each insert meets the primary key on cdTipoCargoTC created above.
        CarregaTabelas()

        ' None of the helpers called from here on varies its SQL text by glbPlataforma; each
        ' checks for its table or column before creating it, except CriaTabelaEmpresasLANVILIX,
        ' whose checks are inside CriaTabelaLANVILIX.
        CriaTabelaSigfisTipoAdmissaoTCE()

        CriaTabelaSigfisTipoAdmissaoDePara()

        CriaTabelaSigfisSituacaoContratoTCE()

        CriaTabelaSigfisSituacaoContratoDePara()

        ' Both SigfisCadastro alterations run against the current company's database, before
        ' CriaTabelaEmpresasLANVILIX starts switching the connection globals.
        AlteraTabelaSigfisCadastro()

        CriaTabelaSigfisModalidadeEnquadramento()

        CriaTabelaSigfisMotivoModalidadeDePara()

        CriaTabelaSigfisVerbasResIndRes()

        CriaTabelaSigfisCargos()

        AlteraTabelaSigfisCadastroAtual()

        CriaTabelaEmpresasLANVILIX()

        ' This must follow the reopen done by CriaTabelaEmpresasLANVILIX so that the column is
        ' added to the current company's database.
        AlteraTabelaSigFisBolsistgaVinculo()

    End Sub

    ''' <summary>
    ''' Inserts eight fixed rows, codes 1 to 4 and 6 to 9, into SigfisTipoCargo without checking for
    ''' existing rows or looking at any result.
    ''' </summary>
    Private Sub CarregaTabelas()

        glbSQL = " INSERT INTO SigfisTipoCargo (cdTipoCargoTC,dsTipoCargoTC)"
        glbSQL = glbSQL + " values (1,'Cargo Comissionado')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        glbSQL = " INSERT INTO SigfisTipoCargo (cdTipoCargoTC,dsTipoCargoTC)"
        glbSQL = glbSQL + " values (2,'Cargo Efetivo')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        glbSQL = " INSERT INTO SigfisTipoCargo (cdTipoCargoTC,dsTipoCargoTC)"
        glbSQL = glbSQL + " values (3,'Cargo Efetivo')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        glbSQL = " INSERT INTO SigfisTipoCargo (cdTipoCargoTC,dsTipoCargoTC)"
        glbSQL = glbSQL + " values (4,'Cargo Quadro Suplementar')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        glbSQL = " INSERT INTO SigfisTipoCargo (cdTipoCargoTC,dsTipoCargoTC)"
        glbSQL = glbSQL + " values (6,'Emprego Público')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        glbSQL = " INSERT INTO SigfisTipoCargo (cdTipoCargoTC,dsTipoCargoTC)"
        glbSQL = glbSQL + " values (7,'Emprego Quadro Suplementar')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        glbSQL = " INSERT INTO SigfisTipoCargo (cdTipoCargoTC,dsTipoCargoTC)"
        glbSQL = glbSQL + " values (8,'Função Gratificada')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        glbSQL = " INSERT INTO SigfisTipoCargo (cdTipoCargoTC,dsTipoCargoTC)"
        glbSQL = glbSQL + " values (9,'Outros')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Creates SigfisTipoAdmissaoTCE only when the check returns 0 and, in that same call, adds its
    ''' clustered key and seeds the eight codes 'A' to 'H'. Because the seeding sits inside the
    ''' guard, a rerun inserts nothing and the rows are written once.
    ''' </summary>
    Private Sub CriaTabelaSigfisTipoAdmissaoTCE()

        If AuditaBaseDados("GP", "SigfisTipoAdmissaoTCE", " ", " ", 0) = 0 Then

            'Criação da tabela SigfisTipoAdmissaoTCE
            glbSQL = "CREATE TABLE SigfisTipoAdmissaoTCE ("
            ' VARCHAR(2) holds the single-letter codes seeded below; the description allows up to
            ' 100 characters.
            glbSQL = glbSQL + "cdTipoAdmissaoTCE VARCHAR(2) NOT NULL,"
            glbSQL = glbSQL + "dsTipoAdmissaoTCE VARCHAR(100))"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)
            '--FIM

            glbSQL = "ALTER TABLE SigfisTipoAdmissaoTCE WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SigfisTipoAdmissaoTCE PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdTipoAdmissaoTCE)"
            glbSQL = glbSQL + " ON [PRIMARY]"
            If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            '--FIM

            glbSQL = " INSERT INTO SigfisTipoAdmissaoTCE (cdTipoAdmissaoTCE,dsTipoAdmissaoTCE)"
            glbSQL = glbSQL + " values ('A','Concurso')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

            glbSQL = " INSERT INTO SigfisTipoAdmissaoTCE (cdTipoAdmissaoTCE,dsTipoAdmissaoTCE)"
            glbSQL = glbSQL + " values ('B','Contrato por prazo determinado')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

            glbSQL = " INSERT INTO SigfisTipoAdmissaoTCE (cdTipoAdmissaoTCE,dsTipoAdmissaoTCE)"
            glbSQL = glbSQL + " values ('C','Contrato por prazo indeterminado')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

            glbSQL = " INSERT INTO SigfisTipoAdmissaoTCE (cdTipoAdmissaoTCE,dsTipoAdmissaoTCE)"
            glbSQL = glbSQL + " values ('D','Contrato por prazo determinado transformado em indeterminado')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

            glbSQL = " INSERT INTO SigfisTipoAdmissaoTCE (cdTipoAdmissaoTCE,dsTipoAdmissaoTCE)"
            glbSQL = glbSQL + " values ('E','Contrato de prestação de serviço (RPA)')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

            glbSQL = " INSERT INTO SigfisTipoAdmissaoTCE (cdTipoAdmissaoTCE,dsTipoAdmissaoTCE)"
            glbSQL = glbSQL + " values ('F','Nomeação pura e simples')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

            glbSQL = " INSERT INTO SigfisTipoAdmissaoTCE (cdTipoAdmissaoTCE,dsTipoAdmissaoTCE)"
            glbSQL = glbSQL + " values ('G','Apenas carteira assinada')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

            glbSQL = " INSERT INTO SigfisTipoAdmissaoTCE (cdTipoAdmissaoTCE,dsTipoAdmissaoTCE)"
            glbSQL = glbSQL + " values ('H','Outros (especificar)')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        End If

    End Sub

    ''' <summary>
    ''' Creates the GP-to-TCE admission-type mapping keyed on the pair, so one GP code may map to
    ''' several TCE codes but no pair repeats. Example: (1,'A') and (1,'B') can both exist, a second
    ''' (1,'A') cannot. Nothing is seeded.
    ''' </summary>
    Private Sub CriaTabelaSigfisTipoAdmissaoDePara()

        If AuditaBaseDados("GP", "SigfisTipoAdmissaoDePara", " ", " ", 0) = 0 Then

            'Criação da tabela SigfisTipoAdmissaoDePara
            glbSQL = "CREATE TABLE SigfisTipoAdmissaoDePara ("
            glbSQL = glbSQL + "cdTipoAdmissaoGP SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdTipoAdmissaoTCE VARCHAR(2) NOT NULL)"
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            '--FIM

            glbSQL = "ALTER TABLE SigfisTipoAdmissaoDePara WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SigfisTipoAdmissaoDePara PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdTipoAdmissaoGP, cdTipoAdmissaoTCE)"
            glbSQL = glbSQL + " ON [PRIMARY]"
            supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        End If

    End Sub

    ''' <summary>
    ''' Same guard-and-seed pattern as CriaTabelaSigfisTipoAdmissaoTCE, seeding the nine codes 'A'
    ''' to 'I' in the creating call only; the key result is used only for the platform-1 refresh.
    ''' </summary>
    Private Sub CriaTabelaSigfisSituacaoContratoTCE()

        If AuditaBaseDados("GP", "SigfisSituacaoContratoTCE", " ", " ", 0) = 0 Then

            'Criação da tabela SigfisSituacaoContratoTCE
            glbSQL = "CREATE TABLE SigfisSituacaoContratoTCE ("
            glbSQL = glbSQL + "cdSituacaoContratoTCE VARCHAR(2) NOT NULL,"
            glbSQL = glbSQL + "dsSituacaoContratoTCE VARCHAR(100))"
            If (Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            '--FIM

            glbSQL = "ALTER TABLE SigfisSituacaoContratoTCE WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SigfisSituacaoContratoTCE PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdSituacaoContratoTCE)"
            glbSQL = glbSQL + " ON [PRIMARY]"
            If (Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)) = 0 Then
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            glbSQL = " INSERT INTO SigfisSituacaoContratoTCE (cdSituacaoContratoTCE,dsSituacaoContratoTCE)"
            glbSQL = glbSQL + " values ('A','Prazo determinado')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

            glbSQL = " INSERT INTO SigfisSituacaoContratoTCE (cdSituacaoContratoTCE,dsSituacaoContratoTCE)"
            glbSQL = glbSQL + " values ('B','Prazo indeterminado')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

            glbSQL = " INSERT INTO SigfisSituacaoContratoTCE (cdSituacaoContratoTCE,dsSituacaoContratoTCE)"
            glbSQL = glbSQL + " values ('C','Prazo indeterminado por concurso')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

            glbSQL = " INSERT INTO SigfisSituacaoContratoTCE (cdSituacaoContratoTCE,dsSituacaoContratoTCE)"
            glbSQL = glbSQL + " values ('D','Prazo determinado transformado em indeterminado')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

            glbSQL = " INSERT INTO SigfisSituacaoContratoTCE (cdSituacaoContratoTCE,dsSituacaoContratoTCE)"
            glbSQL = glbSQL + " values ('E','Renovação')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

            glbSQL = " INSERT INTO SigfisSituacaoContratoTCE (cdSituacaoContratoTCE,dsSituacaoContratoTCE)"
            glbSQL = glbSQL + " values ('F','Prorrogação')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

            glbSQL = " INSERT INTO SigfisSituacaoContratoTCE (cdSituacaoContratoTCE,dsSituacaoContratoTCE)"
            glbSQL = glbSQL + " values ('G','Por experiência')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

            glbSQL = " INSERT INTO SigfisSituacaoContratoTCE (cdSituacaoContratoTCE,dsSituacaoContratoTCE)"
            glbSQL = glbSQL + " values ('H','Sem contrato (apenas a assinatura em carteira)')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

            glbSQL = " INSERT INTO SigfisSituacaoContratoTCE (cdSituacaoContratoTCE,dsSituacaoContratoTCE)"
            glbSQL = glbSQL + " values ('I','outros (especificar)')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        End If

    End Sub

    ''' <summary>
    ''' Maps cdSituacaoContratoGP to the TCE letter codes under a composite key, as
    ''' SigfisTipoAdmissaoDePara does; no statement result is checked and nothing is seeded.
    ''' </summary>
    Private Sub CriaTabelaSigfisSituacaoContratoDePara()

        If AuditaBaseDados("GP", "SigfisSituacaoContratoDePara", " ", " ", 0) = 0 Then

            'Criação da tabela SigfisSituacaoContratoDePara
            glbSQL = "CREATE TABLE SigfisSituacaoContratoDePara ("
            glbSQL = glbSQL + "cdSituacaoContratoGP SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdSituacaoContratoTCE VARCHAR(2) NOT NULL)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)
            '--FIM

            glbSQL = "ALTER TABLE SigfisSituacaoContratoDePara WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SigfisSituacaoContratoDePara PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdSituacaoContratoGP, cdSituacaoContratoTCE)"
            glbSQL = glbSQL + " ON [PRIMARY]"
            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        End If

    End Sub

    ''' <summary>
    ''' Adds four columns to SigfisCadastro one by one, each only when the check for that column
    ''' fails, so a rerun adds nothing. A column's backfill UPDATE runs only in the call that added
    ''' it: dsFundamentacaoLegal gets a single space, inDeclaracaoAcumulacao and inRemetido get 0,
    ''' and dtEfetivacao stays NULL for existing rows.
    ''' </summary>
    Private Sub AlteraTabelaSigfisCadastro()

        If Not AuditaBaseDados("GP", "SigfisCadastro", "dtEfetivacao", " ", 0) Then

            ' Passing the column name as the third argument makes the check about that column; the
            ' ADD COLUMN text is the same for every glbPlataforma value.
            glbSQL = "ALTER TABLE SigfisCadastro ADD COLUMN dtEfetivacao DATETIME "
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        End If

        If Not AuditaBaseDados("GP", "SigfisCadastro", "dsFundamentacaoLegal", " ", 0) Then

            glbSQL = "ALTER TABLE SigfisCadastro ADD COLUMN dsFundamentacaoLegal VARCHAR(100) "
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

            glbSQL = "UPDATE SigfisCadastro set dsFundamentacaoLegal = ' ' WHERE dsFundamentacaoLegal IS NULL "
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        End If

        If Not AuditaBaseDados("GP", "SigfisCadastro", "inDeclaracaoAcumulacao", " ", 0) Then

            glbSQL = "ALTER TABLE SigfisCadastro ADD COLUMN inDeclaracaoAcumulacao SMALLINT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

            glbSQL = "UPDATE SigfisCadastro set inDeclaracaoAcumulacao = 0 WHERE inDeclaracaoAcumulacao IS NULL "
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        End If

        If Not AuditaBaseDados("GP", "SigfisCadastro", "inRemetido", " ", 0) Then

            glbSQL = "ALTER TABLE SigfisCadastro ADD COLUMN inRemetido SMALLINT "
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

            glbSQL = "UPDATE SigfisCadastro set inRemetido = 0 WHERE inRemetido IS NULL "
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        End If

    End Sub

    ''' <summary>
    ''' Creates an empty modality table keyed on cdModalidade; unlike the TCE code tables above, no
    ''' rows are seeded.
    ''' </summary>
    Private Sub CriaTabelaSigfisModalidadeEnquadramento()

        If AuditaBaseDados("GP", "SigfisModalidadeEnquadramento", " ", " ", 0) = 0 Then

            'Criação da tabela SigfisModalidadeEnquadramento
            glbSQL = "CREATE TABLE SigfisModalidadeEnquadramento ("
            glbSQL = glbSQL + "cdModalidade SMALLINT NOT NULL,"
            glbSQL = glbSQL + "dsModalidade VARCHAR(100))"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)
            '--FIM

            glbSQL = "ALTER TABLE SigfisModalidadeEnquadramento WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SigfisModalidadeEnquadramento PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdModalidade)"
            glbSQL = glbSQL + " ON [PRIMARY]"
            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        End If

    End Sub

    ''' <summary>
    ''' The composite key on cdModalidade and cdMotivo lets a modality list several motives while
    ''' each pair appears once.
    ''' </summary>
    Private Sub CriaTabelaSigfisMotivoModalidadeDePara()

        If AuditaBaseDados("GP", "SigfisMotivoModalidadeDePara", " ", " ", 0) = 0 Then

            'Criação da tabela SigfisMotivoModalidadeDePara
            glbSQL = "CREATE TABLE SigfisMotivoModalidadeDePara ("
            glbSQL = glbSQL + "cdModalidade SMALLINT NOT NULL,"
            glbSQL = glbSQL + "cdMotivo SMALLINT NOT NULL)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)
            '--FIM

            glbSQL = "ALTER TABLE SigfisMotivoModalidadeDePara WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SigfisMotivoModalidadeDePara PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdModalidade, cdMotivo)"
            glbSQL = glbSQL + " ON [PRIMARY]"
            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        End If

    End Sub

    ''' <summary>
    ''' A single-column set of cdVerbaResIndRes values, one row per verba through the primary key.
    ''' </summary>
    Private Sub CriaTabelaSigfisVerbasResIndRes()

        If AuditaBaseDados("GP", "SigfisVerbasResIndRes", " ", " ", 0) = 0 Then

            'Criação da tabela SigfisVerbasResIndRes
            glbSQL = "CREATE TABLE SigfisVerbasResIndRes ("
            glbSQL = glbSQL + "cdVerbaResIndRes SMALLINT NOT NULL)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)
            '--FIM

            glbSQL = "ALTER TABLE SigfisVerbasResIndRes WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SigfisVerbasResIndRes PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdVerbaResIndRes)"
            glbSQL = glbSQL + " ON [PRIMARY]"
            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        End If

    End Sub

    ''' <summary>
    ''' Holds inRegime and inTipoQuadro per cargo, both nullable; the key allows one row per
    ''' cdCargo.
    ''' </summary>
    Private Sub CriaTabelaSigfisCargos()

        If AuditaBaseDados("GP", "SigfisCargos", " ", " ", 0) = 0 Then

            'Criação da tabela SigfisCargos
            glbSQL = "CREATE TABLE SigfisCargos ("
            glbSQL = glbSQL + "cdCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL + "inRegime SMALLINT,"
            glbSQL = glbSQL + "inTipoQuadro SMALLINT)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)
            '--FIM

            glbSQL = "ALTER TABLE SigfisCargos WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PK_SigfisCargos PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(cdCargo)"
            glbSQL = glbSQL + " ON [PRIMARY]"
            supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        End If

    End Sub

    ''' <summary>
    ''' Adds cdNivelGrauInstrucao and dsConvenio to SigfisCadastro when missing; with no backfill,
    ''' existing rows keep NULL in both.
    ''' </summary>
    Private Sub AlteraTabelaSigfisCadastroAtual()
        If Not AuditaBaseDados("GP", "SigfisCadastro", "cdNivelGrauInstrucao", " ", 0) Then

            glbSQL = "ALTER TABLE SigfisCadastro ADD COLUMN cdNivelGrauInstrucao SMALLINT "
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        End If

        If Not AuditaBaseDados("GP", "SigfisCadastro", "dsConvenio", " ", 0) Then

            glbSQL = "ALTER TABLE SigfisCadastro ADD COLUMN dsConvenio VARCHAR(100) "
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)

        End If
    End Sub

    ''' <summary>
    ''' Walks RolEmpresas, read through glbDatabase and glbDataBaseODBC rather than the company
    ''' connection, and for each row reopens that company's database and creates its LANVILIX
    ''' tables. After the loop it reopens glbCdEmpresa so the globals point back at the starting
    ''' company. An empty RolEmpresas skips the loop but still reopens; a failed select returns at
    ''' once and reopens nothing.
    ''' </summary>
    Private Sub CriaTabelaEmpresasLANVILIX()
        Dim lrTabela As DAORecordset = Nothing

        glbSQL = "Select * from RolEmpresas"
        ' The early exit keeps lrTabela, initialised to Nothing, from being read when the select
        ' fails.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.adTabela, glbPlataforma, lrTabela) Then
            Exit Sub
        End If

        While Not lrTabela.EOF
            ' This step repoints the company database globals, so CriaTabelaLANVILIX creates its
            ' tables in this company's database.
            AbreDatabaseEmpresa(lrTabela("cdEmpresa").Value)

            ' A failing statement inside CriaTabelaLANVILIX only ends that call, so the loop still
            ' moves on to the next company.
            Call CriaTabelaLANVILIX()

            lrTabela.MoveNext()
        End While

        lrTabela.Close()

        ' After the loop the globals point at the last company read; this puts them back on
        ' glbCdEmpresa.
        AbreDatabaseEmpresa(glbCdEmpresa)
    End Sub

    ''' <summary>
    ''' Adds cdRegimeContrato to SigfisBolsistaVinculo when the check finds it missing; NOT NULL
    ''' DEFAULT 0 gives rows already present the value 0, so no backfill UPDATE follows.
    ''' </summary>
    Private Sub AlteraTabelaSigFisBolsistgaVinculo()

        If Not AuditaBaseDados("GP", "SigfisBolsistaVinculo", "cdRegimeContrato", " ", 0) Then
            glbSQL = "ALTER TABLE SigfisBolsistaVinculo ADD COLUMN cdRegimeContrato SMALLINT not null default 0 "
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma)
        End If

    End Sub

    ''' <summary>
    ''' This runs once per company from CriaTabelaEmpresasLANVILIX. Each table is built as create,
    ''' identity key and unique index. Any failing step leaves the sub, and the tables after it
    ''' are not created for that company in this run.
    ''' </summary>
    Private Sub CriaTabelaLANVILIX()
        'Definir Grau de Instrução
        If Not AuditaBaseDados("GP", "LANVILIX_GRAU_INSTRUCAO", " ", " ", 0) Then

            ' All statements here go through glbDataBaseEmpresa and glbDatabaseEmpresaODBC, which
            ' the caller repoints per company, so each company gets its own set of tables. The
            ' identity PKID is the clustered key of every table, and the natural key of each is
            ' held by its unique index.
            glbSQL = "CREATE TABLE LANVILIX_GRAU_INSTRUCAO ("
            glbSQL = glbSQL + "PKID INTEGER IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL + "CD_EVENTO INTEGER NOT NULL, "
            glbSQL = glbSQL + "CD_OCORRENCIA INTEGER NOT NULL, "
            glbSQL = glbSQL + "CD_GRAU_INSTRUCAO_TC INTEGER NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE LANVILIX_GRAU_INSTRUCAO WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PKID_GRAU_INSTRUCAO PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(PKID)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            ' The unique index allows one CD_GRAU_INSTRUCAO_TC per CD_EVENTO and CD_OCORRENCIA
            ' pair.
            glbSQL = "CREATE UNIQUE INDEX UX_LANVILIX_GRAU_INSTRUCAO ON LANVILIX_GRAU_INSTRUCAO (CD_EVENTO, CD_OCORRENCIA)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

        End If

        If Not AuditaBaseDados("GP", "LANVILIX_CARGO", " ", " ", 0) Then

            glbSQL = "CREATE TABLE LANVILIX_CARGO ("
            glbSQL = glbSQL + "PKID INTEGER IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL + "CD_CARGO INTEGER NOT NULL, "
            glbSQL = glbSQL + "CD_CARGO_TC INTEGER NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE LANVILIX_CARGO WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PKID_CARGO PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(PKID)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            ' One row per CD_CARGO, so each cargo carries a single CD_CARGO_TC.
            glbSQL = "CREATE UNIQUE INDEX UX_LANVILIX_CARGO ON LANVILIX_CARGO (CD_CARGO)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "LANVILIX_GRAU_DEPENDENCIA", " ", " ", 0) Then

            glbSQL = "CREATE TABLE LANVILIX_GRAU_DEPENDENCIA ("
            glbSQL = glbSQL + "PKID INTEGER IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL + "CD_GRAU_DEPENDENCIA INTEGER NOT NULL, "
            glbSQL = glbSQL + "CD_TIPO_PARENTESCO_TC INTEGER NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE LANVILIX_GRAU_DEPENDENCIA WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PKID_GRAU_DEPENDENCIA PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(PKID)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            ' One row per CD_GRAU_DEPENDENCIA, so each degree carries a single
            ' CD_TIPO_PARENTESCO_TC.
            glbSQL = "CREATE UNIQUE INDEX UX_LANVILIX_GRAU_DEPENDENCIA ON LANVILIX_GRAU_DEPENDENCIA (CD_GRAU_DEPENDENCIA)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "LANVILIX_SITUACAO_FUNCIONAL", " ", " ", 0) Then

            glbSQL = "CREATE TABLE LANVILIX_SITUACAO_FUNCIONAL ("
            glbSQL = glbSQL + "PKID INTEGER IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL + "CD_SITUACAO INTEGER NOT NULL, "
            glbSQL = glbSQL + "CD_OPCAO INTEGER NOT NULL, "
            glbSQL = glbSQL + "CD_CARGO_GP INTEGER NOT NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE LANVILIX_SITUACAO_FUNCIONAL WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PKID_SITUACAO_FUNCIONAL PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(PKID)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            ' The three-column index allows one row per combination of situação, opção and GP
            ' cargo; the same situação may repeat with another opção or cargo.
            glbSQL = "CREATE UNIQUE INDEX UX_LANVILIX_SITUACAO_FUNCIONAL ON LANVILIX_SITUACAO_FUNCIONAL (CD_SITUACAO, CD_OPCAO, CD_CARGO_GP)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "LANVILIX_BENEFICIO_PREVIDENCIARIO", " ", " ", 0) Then

            glbSQL = "CREATE TABLE LANVILIX_BENEFICIO_PREVIDENCIARIO ("
            glbSQL = glbSQL + "PKID INTEGER IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL + "CD_BENEFICIO INTEGER NOT NULL) "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE LANVILIX_BENEFICIO_PREVIDENCIARIO WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PKID PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(PKID)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            ' Each CD_BENEFICIO may be listed once.
            glbSQL = "CREATE UNIQUE INDEX UX_LANVILIX_BENEFICIO_PREVIDENCIARIO ON LANVILIX_BENEFICIO_PREVIDENCIARIO (CD_BENEFICIO)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

        End If

        If Not AuditaBaseDados("GP", "LANVILIX_MOTIVO_AFASTAMENTO", " ", " ", 0) Then

            glbSQL = "CREATE TABLE LANVILIX_MOTIVO_AFASTAMENTO ("
            glbSQL = glbSQL + "PKID INTEGER IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL + "CD_MOTIVO INTEGER NOT NULL, "
            glbSQL = glbSQL + "DS_MOTIVO VARCHAR(50) NOT NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE LANVILIX_MOTIVO_AFASTAMENTO WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PKID_MOTIVO_AFASTAMENTO PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(PKID)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            ' CD_MOTIVO is unique, while DS_MOTIVO may repeat across motives.
            glbSQL = "CREATE UNIQUE INDEX UX_LANVILIX_MOTIVO_AFASTAMENTO ON LANVILIX_MOTIVO_AFASTAMENTO (CD_MOTIVO)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "LANVILIX_PARCELA", " ", " ", 0) Then

            glbSQL = "CREATE TABLE LANVILIX_PARCELA ("
            glbSQL = glbSQL + "PKID INTEGER IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL + "DT_INICIO_VALIDADE DATETIME NOT NULL, "
            glbSQL = glbSQL + "CD_PARCELA SMALLINT NOT NULL, "
            glbSQL = glbSQL + "CD_CATEGORIA SMALLINT NOT NULL, "
            glbSQL = glbSQL + "DS_TITULO VARCHAR(255) NOT NULL, "
            glbSQL = glbSQL + "DS_DESCRICAO VARCHAR(255) NOT NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE LANVILIX_PARCELA WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PKID_LANVILIX_PARCELA PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(PKID)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            ' A CD_PARCELA may repeat across validity start dates, so each start date carries its
            ' own version of a parcela; example: parcela 3 from two different dates is two rows,
            ' the same date twice is rejected.
            glbSQL = "CREATE UNIQUE INDEX UX_LANVILIX_PARCELA ON LANVILIX_PARCELA (DT_INICIO_VALIDADE, CD_PARCELA)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

        End If

        If Not AuditaBaseDados("GP", "LANVILIX_PARCELA_VERBA", " ", " ", 0) Then

            glbSQL = "CREATE TABLE LANVILIX_PARCELA_VERBA ("
            glbSQL = glbSQL + "PKID INTEGER IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL + "CD_EMPRESA INTEGER NOT NULL, "
            glbSQL = glbSQL + "FK_PARCELA INTEGER NOT NULL, "
            glbSQL = glbSQL + "CD_VERBA INTEGER NOT NULL, "
            glbSQL = glbSQL + "IN_OPERACAO SMALLINT NOT NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE LANVILIX_PARCELA_VERBA WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PKID_LANVILIX_VERBA PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(PKID)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            ' FK_PARCELA carries no foreign key constraint here. The index admits each CD_VERBA
            ' once per FK_PARCELA, and since CD_EMPRESA is not part of it, the same parcela and
            ' verba pair cannot be stored again for another company.
            glbSQL = "CREATE UNIQUE INDEX UX_LANVILIX_VERBA ON LANVILIX_PARCELA_VERBA (FK_PARCELA, CD_VERBA)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

        End If

        If Not AuditaBaseDados("GP", "LANVILIX_EMPRESA_AGRUPADA", " ", " ", 0) Then
            glbSQL = "CREATE TABLE LANVILIX_EMPRESA_AGRUPADA ("
            glbSQL = glbSQL + "PKID INTEGER IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL + "DT_EXERCICIO SMALLINT NOT NULL, "
            glbSQL = glbSQL + "CD_EMPRESA SMALLINT NOT NULL)"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE LANVILIX_EMPRESA_AGRUPADA WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PKID_LANVILIX_EMPRESA_AGRUPADA PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(PKID)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            ' One row per DT_EXERCICIO and CD_EMPRESA pair; DT_EXERCICIO is a SMALLINT, not a
            ' date.
            glbSQL = "CREATE UNIQUE INDEX UX_LANVILIX_EMPRESA_AGRUPADA ON LANVILIX_EMPRESA_AGRUPADA (DT_EXERCICIO, CD_EMPRESA)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "LANVILIX_VERBA_EMPRESA", " ", " ", 0) Then

            glbSQL = "CREATE TABLE LANVILIX_VERBA_EMPRESA ("
            glbSQL = glbSQL + "PKID INTEGER IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL + "DT_COMPETENCIA DATETIME NOT NULL, "
            glbSQL = glbSQL + "CD_EMPRESA INTEGER NOT NULL, "
            glbSQL = glbSQL + "CD_VERBA_DE INTEGER NOT NULL, "
            glbSQL = glbSQL + "CD_VERBA_PARA INTEGER NOT NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            glbSQL = "ALTER TABLE LANVILIX_VERBA_EMPRESA WITH NOCHECK ADD"
            glbSQL = glbSQL + " CONSTRAINT PKID_LANVILIX_VERBA_EMPRESA PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL + "(PKID)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If

            ' The unique key leaves out CD_EMPRESA, so a given DT_COMPETENCIA with the same
            ' CD_VERBA_DE and CD_VERBA_PARA can be stored only once across all CD_EMPRESA values
            ' in this table.
            glbSQL = "CREATE UNIQUE INDEX UX_LANVILIX_VERBA_EMPRESA ON LANVILIX_VERBA_EMPRESA (DT_COMPETENCIA, CD_VERBA_DE, CD_VERBA_PARA)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adSQL, glbPlataforma) Then
                Exit Sub
            End If
        End If

    End Sub

End Class
