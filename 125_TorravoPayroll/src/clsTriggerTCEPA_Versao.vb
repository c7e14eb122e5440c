' Upgrades a company database for the TCE report module. AtualizaVersao first rebuilds
' TORSATECSituacaoFuncional when it holds 2000 rows or more. CriaTabelas then checks the head
' office branch and its state, creates, extends or converts the report tables, and seeds code
' lists through CarregaTabelas. Last, AtualizaDadosLayout2020_00 adjusts the layout version and
' adds situation code 0. Every statement is built as text in shared globals such as glbSQL and
' snpWork and sent through supCreateRecordset or supExecutaSQL, with DDL chosen by glbPlataforma
' (2, 1 or any other value). Failures of the last step are kept in glfErro and read through
' TemErro and ObtemErro, while failures inside CriaTabelas only set glbRelatorioCancelado or write
' to locFile.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods


''' <summary>
''' Of the members here, only AtualizaVersao carries an Implements clause. TemErro, ObtemErro and
''' AtualizaDadosLayout2020_00 are ordinary public members of the class.
''' </summary>
Public Class clsTriggerTCEPA_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Holds the error text of the last failed statement in AtualizaDadosLayout2020_00, as the
    ''' message, " - " and the error number; an empty string means no error was recorded. Only the
    ''' constructor clears it. On an instance reused for a second AtualizaVersao call, an earlier
    ''' error therefore stays visible to TemErro even when the second run succeeds.
    ''' </summary>
    Dim glfErro As String

    ''' <summary>
    ''' Starts with no recorded error, so TemErro reports False until AtualizaDadosLayout2020_00
    ''' stores a failure.
    ''' </summary>
    Public Sub New()
        glfErro = ""
    End Sub

    ''' <summary>
    ''' The order is: repair TORSATECSituacaoFuncional, then create and seed the tables, then apply the
    ''' 2020 layout data.
    ''' </summary>
    Public Sub AtualizaVersao() Implements clsTriggerTCE_DB.AtualizaVersao

        ' Runs against TORSATECSituacaoFuncional as it stands before CriaTabelas. When the table holds
        ' 2000 rows or more, it is dropped, rebuilt with its key and reloaded.
        CorrigeInstalacao()
        ' CriaTabelas reports nothing back. If its first query on Empresa and Filial fails, it
        ' returns at once without creating any table or calling CarregaTabelas. AtualizaVersao
        ' still goes on to the layout step below.
        CriaTabelas()

        ' This must stay after CriaTabelas. CarregaTabelas loads the standard codes into
        ' TORSATECSituacaoFuncional only while that table is empty. If code 0 were inserted earlier,
        ' the table would already be non-empty and the standard list would never be loaded. Only
        ' this step's result is checked; the first two steps report nothing back here.
        If AtualizaDadosLayout2020_00() = False Then
            ' glfErro already holds the message when control gets here, and subTrataErro is called
            ' with no arguments. Exit Sub is the last statement of the method, so it changes
            ' nothing today, but any step added after this If would be skipped on failure.
            subTrataErro()
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Returns True only when both statements succeed; either failure jumps to the Erro label with
    ''' the result still False. The UPDATE matches only the old string and the INSERT is guarded by
    ''' an existence check, so a second run makes no further changes to the data.
    ''' </summary>
    Public Function AtualizaDadosLayout2020_00() As Boolean

        ' Set first so that every GoTo Erro leaves the function returning False.
        AtualizaDadosLayout2020_00 = False

        ' Rows whose DsVersaoLayout holds the ten-character value 'FPG2020000' get the
        ' nine-character 'FPG202000'. Rows with any other value are left as they are, including
        ' the 'FPG200600' that CriaTabelas writes into null entries.
        locSQL = "UPDATE TORSATECInstalacao SET DsVersaoLayout = 'FPG202000' "
        locSQL = locSQL & " WHERE DsVersaoLayout = 'FPG2020000' "

        ' The error text and number are captured before the jump, so ObtemErro returns something
        ' of the form "<message> - <number>". Err is read right after the failed call, because
        ' another call in between could replace it.
        If supExecutaSQL(locSQL, 512, glbDatabaseEmpresaODBC) = False Then
            glfErro = ErrorToString() & " - " & Err.Number
            GoTo Erro
        End If

        ' Code 0 is looked up first so the INSERT runs at most once per database. Without the
        ' check, a second run would try to add a duplicate of the primary key that CriaTabelas or
        ' CorrigeInstalacao puts on cdSituacaoFuncional.
        If supExisteSQL("SELECT CDSITUACAOFUNCIONAL FROM TORSATECSituacaoFuncional WHERE CDSITUACAOFUNCIONAL = 0", 512, glbDatabaseEmpresaODBC) = False Then
            ' The column list has a tab between the two names, which the SQL parser treats as
            ' ordinary whitespace.
            locSQL = "INSERT INTO TORSATECSituacaoFuncional (cdSituacaoFuncional,	dsSituacaoFuncional)"
            locSQL = locSQL & " values (0, 'Não se aplica')"

            If supExecutaSQL(locSQL, 512, glbDatabaseEmpresaODBC) = False Then
                glfErro = ErrorToString() & " - " & Err.Number
                GoTo Erro
            End If
        End If

        ' Reached only when neither statement failed. The label below is then passed through with
        ' the result already True.
        AtualizaDadosLayout2020_00 = True

' Shared landing point for both failures. Nothing runs after it, so the function returns the last
' value assigned to it.
Erro:

    End Function

    ''' <summary>
    ''' If TORSATECSituacaoFuncional cannot be read, nothing is done here, and CriaTabelas creates the
    ''' table later when it is missing.
    ''' </summary>
    Private Sub CorrigeInstalacao()

        ' The whole table is read only so its row count can be taken; no row values are examined.
        glbSQL = "Select * from TORSATECSituacaoFuncional"
        ' The snapshot goes into the shared snpWork, the same variable CarregaTabelas overwrites
        ' with its own queries. The count must therefore be used before CarregaTabelas is called
        ' below.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_SNAPSHOT, glbPlataforma, snpWork) = True Then
            ' The test is on the number of rows, not on code values. With 1999 rows the table is
            ' left as it is, and with 2000 rows or more it is dropped and rebuilt. The twelve
            ' standard codes plus code 0 make thirteen rows, far below the limit.
            If snpWork.RecordCount >= 2000 Then

                'Tabela com problema de cdSituacaoFuncional com valor maior que 2000

                glbSQL = "drop table TORSATECSituacaoFuncional"
                ' The result of the drop only decides whether TableDefs is refreshed on platform
                ' 1; the rebuild goes ahead either way. If the drop fails, the CREATE that follows
                ' fails on the existing table, and CarregaTabelas then finds the table non-empty
                ' and inserts nothing.
                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) = True Then
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If

                ' Uses the same column definitions as the guarded CREATE in CriaTabelas, so a
                ' rebuilt table and a freshly created one have the same shape: SMALLINT NOT NULL
                ' and VARCHAR(60) on platform 2, INTEGER and TEXT(60) on every other platform.
                If glbPlataforma = 2 Then

                    glbSQL = "CREATE TABLE TORSATECSituacaoFuncional ("
                    glbSQL = glbSQL & "cdSituacaoFuncional SMALLINT NOT NULL,"
                    glbSQL = glbSQL & "dsSituacaoFuncional VARCHAR(60))"

                Else

                    glbSQL = "CREATE TABLE TORSATECSituacaoFuncional ("
                    glbSQL = glbSQL & "cdSituacaoFuncional INTEGER,"
                    glbSQL = glbSQL & "dsSituacaoFuncional TEXT(60))"

                End If

                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) = True Then
                    If glbPlataforma = 1 Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If

                ' The key is added in each platform's dialect. Platform 1 builds a primary index
                ' named PrimaryKey, platform 2 adds a named clustered constraint, and any other
                ' value uses a plain ALTER TABLE ADD PRIMARY KEY. CriaTabelas repeats the same
                ' three-way pattern for every table it keys.
                If glbPlataforma = 1 Then
                    glbSQL = "CREATE INDEX PrimaryKey ON TORSATECSituacaoFuncional"
                    glbSQL = glbSQL & "(cdSituacaoFuncional) WITH PRIMARY"
                ElseIf glbPlataforma = 2 Then
                    glbSQL = "ALTER TABLE TORSATECSituacaoFuncional WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_TORSATECSituacaoFuncional PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdSituacaoFuncional)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                Else
                    glbSQL = "ALTER TABLE TORSATECSituacaoFuncional ADD PRIMARY KEY (cdSituacaoFuncional)"
                End If

                ' A failure here only skips the refresh; the table is then reloaded below without
                ' a primary key.
                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) = True Then
                    If glbPlataforma = 1 Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If

                ' The rebuilt table is empty, so its 12 standard codes are reloaded here.
                ' TORSATECTipoUG and TORSATECTipoCargo are filled only if they are empty as well.
                ' CriaTabelas calls CarregaTabelas again later, and by then all three tables have
                ' rows, so that call inserts nothing.
                CarregaTabelas()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads the standard codes into TORSATECTipoUG, TORSATECTipoCargo and TORSATECSituacaoFuncional, each only
    ''' while that table has no rows, so calling this more than once is harmless. Insert results are
    ''' not checked. If some inserts fail, the table is no longer empty and the missing codes are
    ''' not tried again on later runs.
    ''' </summary>
    Private Sub CarregaTabelas()

        'Carga de dados na tabela TORSATECTipoUG

        glbSQL = "select * from TORSATECTipoUG"
        ' If the SELECT fails, for example because the table does not exist yet, this table is
        ' passed over and the next one is still tried. snpWork is overwritten by each of the three
        ' queries in turn.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_SNAPSHOT, glbPlataforma, snpWork) = True Then
            If snpWork.RecordCount = 0 Then
                ' Ten codes are loaded: 1 to 9 and then 99. Each INSERT is sent through
                ' supCreateRecordset with its return value dropped, so a failing row does not stop
                ' the rows after it.
                glbSQL = " INSERT INTO TORSATECTipoUG (cdTipoUG,DsTipoUG)"
                glbSQL = glbSQL & " values (1,'Prefeitura Municipal')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECTipoUG (cdTipoUG,DsTipoUG)"
                glbSQL = glbSQL & " values (2,'Câmara Municipal')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECTipoUG (cdTipoUG,DsTipoUG)"
                glbSQL = glbSQL & " values (3,'Secretaria Municipal')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECTipoUG (cdTipoUG,DsTipoUG)"
                glbSQL = glbSQL & " values (4,'Fundo Especial')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECTipoUG (cdTipoUG,DsTipoUG)"
                glbSQL = glbSQL & " values (5,'Autarquia')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECTipoUG (cdTipoUG,DsTipoUG)"
                glbSQL = glbSQL & " values (6,'Fundação Pública')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECTipoUG (cdTipoUG,DsTipoUG)"
                glbSQL = glbSQL & " values (7,'Empresa Pública')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECTipoUG (cdTipoUG,DsTipoUG)"
                glbSQL = glbSQL & " values (8,'Instituto de Previdência')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECTipoUG (cdTipoUG,DsTipoUG)"
                glbSQL = glbSQL & " values (9,'Sociedade de Economia Mista')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECTipoUG (cdTipoUG,DsTipoUG)"
                glbSQL = glbSQL & " values (99,'Outras Unidades Administrativas')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)
            End If
        End If

        ' Ten codes are loaded: 10, 20, 31 to 34, 40, 50, 60 and 70. Only the code and the
        ' description are given, so any other column the table has by then, such as NrProcesso, is
        ' left to its default for these rows.
        glbSQL = "select * from TORSATECTipoCargo"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_SNAPSHOT, glbPlataforma, snpWork) = True Then
            If snpWork.RecordCount = 0 Then
                glbSQL = " INSERT INTO TORSATECTipoCargo (cdTpCargo,dsTpCargo)"
                glbSQL = glbSQL & " values (10,'Comissionado')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECTipoCargo (cdTpCargo,dsTpCargo)"
                glbSQL = glbSQL & " values (20,'Efetivo')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECTipoCargo (cdTpCargo,dsTpCargo)"
                glbSQL = glbSQL & " values (31,'Prefeito')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECTipoCargo (cdTpCargo,dsTpCargo)"
                glbSQL = glbSQL & " values (32,'Vice-Prefeito')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECTipoCargo (cdTpCargo,dsTpCargo)"
                glbSQL = glbSQL & " values (33,'Secretário Municipal')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECTipoCargo (cdTpCargo,dsTpCargo)"
                glbSQL = glbSQL & " values (34,'Vereador')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECTipoCargo (cdTpCargo,dsTpCargo)"
                glbSQL = glbSQL & " values (40,'Inativo')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECTipoCargo (cdTpCargo,dsTpCargo)"
                glbSQL = glbSQL & " values (50,'Pensionista')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECTipoCargo (cdTpCargo,dsTpCargo)"
                glbSQL = glbSQL & " values (60,'Temporário sem Vínculo no Plano de Cargos e Salários')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECTipoCargo (cdTpCargo,dsTpCargo)"
                glbSQL = glbSQL & " values (70,'Disposição por Convênio de Municipalização')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)
            End If
        End If

        ' Twelve codes from 10 to 74 are loaded. Code 0 is not among them and comes only from
        ' AtualizaDadosLayout2020_00. Several descriptions repeat TipoCargo ones (10, 20, 40), but
        ' the two lists are loaded independently and nothing here links them.
        glbSQL = "select * from TORSATECSituacaoFuncional"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_SNAPSHOT, glbPlataforma, snpWork) = True Then
            If snpWork.RecordCount = 0 Then
                glbSQL = " INSERT INTO TORSATECSituacaoFuncional (cdSituacaoFuncional,dsSituacaoFuncional)"
                glbSQL = glbSQL & " values (10,'Comissionado')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECSituacaoFuncional (cdSituacaoFuncional,dsSituacaoFuncional)"
                glbSQL = glbSQL & " values (20,'Efetivo')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECSituacaoFuncional (cdSituacaoFuncional,dsSituacaoFuncional)"
                glbSQL = glbSQL & " values (30,'Agente Político')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECSituacaoFuncional (cdSituacaoFuncional,dsSituacaoFuncional)"
                glbSQL = glbSQL & " values (40,'Inativo')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECSituacaoFuncional (cdSituacaoFuncional,dsSituacaoFuncional)"
                glbSQL = glbSQL & " values (51,'Pensionista de Maior Idade')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECSituacaoFuncional (cdSituacaoFuncional,dsSituacaoFuncional)"
                glbSQL = glbSQL & " values (52,'Pensionista de Menor Idade')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECSituacaoFuncional (cdSituacaoFuncional,dsSituacaoFuncional)"
                glbSQL = glbSQL & " values (61,'Temporário sem Vínculo no Plano de Cargos e Salários')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECSituacaoFuncional (cdSituacaoFuncional,dsSituacaoFuncional)"
                glbSQL = glbSQL & " values (62,'Temporário com Vínculo no Plano de Cargos e Salários')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECSituacaoFuncional (cdSituacaoFuncional,dsSituacaoFuncional)"
                glbSQL = glbSQL & " values (71,'Disposição com Ônus para Orgão de Origem')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECSituacaoFuncional (cdSituacaoFuncional,dsSituacaoFuncional)"
                glbSQL = glbSQL & " values (72,'Disposição sem Ônus para Orgão de Origem')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECSituacaoFuncional (cdSituacaoFuncional,dsSituacaoFuncional)"
                glbSQL = glbSQL & " values (73,'Disposição por Convênio de Municipalização da Saúde')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

                glbSQL = " INSERT INTO TORSATECSituacaoFuncional (cdSituacaoFuncional,dsSituacaoFuncional)"
                glbSQL = glbSQL & " values (74,'Disposição por Convênio de Municipalização da Educação')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)
            End If
        End If

    End Sub

    ''' <summary>
    ''' First checks the head office branch and the state row, then creates, extends and seeds the
    ''' report tables. An sgUF other than 'PA' closes both databases and ends the application. Most
    ''' CREATE and key statements run unconditionally on every call. Only TORSATECMovimentoDiaria,
    ''' TORSATECSituacaoFuncional, TORSATECGratificacaoFuncao and TORSATECOutrasRemuneracoes are guarded by an
    ''' AuditaBaseDados check.
    ''' </summary>
    Private Sub CriaTabelas()
        ' Holds the Empresa and Filial join only long enough to test whether a row exists. It is
        ' closed before the table work begins.
        Dim snpFilial As DAORecordset

        ' From here on, a runtime error does not leave the method; execution resumes at the next
        ' statement. A CREATE TABLE on an existing table, or a Close on a recordset that is
        ' already closed, therefore does not stop the later steps even if it raises. Err still
        ' holds the last error when the log lines further down read it.
        On Error Resume Next
        '********************************************************************
        'Criação de tabelas do TCE utilizadas apenas no TCE
        'Não serão migradas para o DBCONSISTENCIA_GP
        '********************************************************************

        glbSQL = " SELECT * FROM Empresa, Filial "
        ' Only checks that the company's branch row can be joined; no column of it is read.
        glbSQL = glbSQL & " WHERE Filial.cdFilial = Empresa.cdFilial "
        ' A failed query restores the mouse pointer, closes glbSnapShot and returns. No table is
        ' then created or altered, and CarregaTabelas is not reached in this call.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_SNAPSHOT, glbPlataforma, snpFilial) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            glbSnapShot.Close()
            Exit Sub
        End If
        ' EOF False means the join returned at least one row, and only then is the state row
        ' looked up.
        If snpFilial.EOF = False Then

            ' Looks up the state row with cdPais 1 and cdUF 15 in glbDatabase rather than in the
            ' company database. No recordset argument is passed, and the code reads the result
            ' from glbSnapShot afterwards.
            glbSQL = "SELECT * FROM UnidadeFederacao"
            glbSQL = glbSQL & " WHERE cdPais = 1"
            glbSQL = glbSQL & " AND cdUF = 15"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPO_SNAPSHOT, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                glbSnapShot.Close()
                snpFilial.Close()
                ' Sends Ctrl+F4 to the active window before returning, as the two message paths
                ' below also do.
                modRotinas.SendKeys("^{F4}", False) 'Fecha Tela do Empresa
                Exit Sub
            End If
            If glbSnapShot.EOF = False Then
                If glbSnapShot("sgUF").Value <> "PA" Then
                    glbSnapShot.Close()
                    supSMsgBox("Este programa refere-se ao Tribunal de Contas do Pará !", vbCritical)
                    snpFilial.Close()
                    glbDataBaseEmpresa.Close()
                    glbDatabase.Close()
                    ApplicationExit6()
                End If
            Else
                ' With no state row, the message and Ctrl+F4 are sent but the method does not
                ' return. It goes on to the second Close calls after the If and then to all of the
                ' table work below.
                supSMsgBox("Falta Cadastrar Endereço da Filial Matriz!", vbCritical)
                snpFilial.Close()
                glbSnapShot.Close()
                modRotinas.SendKeys("^{F4}", False) 'Fecha Tela do Empresa
            End If
            glbSnapShot.Close()
        Else
            ' As with a missing state row, the message is shown and Ctrl+F4 is sent, yet execution
            ' continues. snpFilial is closed again after End If, and the schema work still runs.
            supSMsgBox("Falta Cadastrar a Filial Matriz!", vbCritical)
            snpFilial.Close()
            modRotinas.SendKeys("^{F4}", False) 'Fecha Tela do Empresa
        End If
        snpFilial.Close()

        ' The code treats AuditaBaseDados as an existence test. With only a table name it stands
        ' for the table, with a column name for that column, and a zero or false result leads to
        ' the CREATE or ALTER that adds what is missing. This outer call limits the DsVersaoLayout
        ' upgrade to an existing TORSATECInstalacao.
        If AuditaBaseDados("GP", "TORSATECInstalacao", "", " ", 0) <> 0 Then

            '----------------------
            'Aditiva
            '----------------------
            'Coluna DsVersaoLayout

            If Not AuditaBaseDados("GP", "TORSATECInstalacao", "DsVersaoLayout", " ", 0) Then
                ' The column is added as text(20) on every platform, with no per-platform branch.
                ' A failure sets glbRelatorioCancelado, which this method never clears, and the
                ' fill below still runs.
                glbSQL = "ALTER TABLE TORSATECInstalacao ADD COLUMN DsVersaoLayout text(20)"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                    glbRelatorioCancelado = True
                ElseIf glbPlataforma = 1 Then
                    Call glbDatabase.TableDefs.Refresh()
                End If

                'Alimenta a coluna DsVersaoLayout com o layout da última alteração 
                glbSQL = "UPDATE TORSATECInstalacao SET DsVersaoLayout = 'FPG200600' WHERE DsVersaoLayout is Null"
                ' Rows that existed before the column was added hold NULL and are marked
                ' 'FPG200600'. Such a row keeps that value after AtualizaDadosLayout2020_00, which
                ' rewrites only 'FPG2020000'.
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                    glbRelatorioCancelado = True
                End If
            End If


        End If

        ' This check is independent of the one above and runs on every call. The CREATE of
        ' TORSATECInstalacao below includes inConversao, so once that create succeeds the column
        ' exists and this block is skipped on later runs. Worked case: a TORSATECInstalacao
        ' lacking both DsVersaoLayout and inConversao first gets the column and 'FPG200600' above.
        ' It is then dropped here and recreated empty below, so that value is lost.
        If Not AuditaBaseDados("GP", "TORSATECInstalacao", "inConversao", " ", 0) Then

            ' When the inConversao column is missing, these five tables are dropped. The CREATE
            ' TABLE statements further down then recreate them empty, so their rows are lost.
            ' TORSATECTipoUG gets its standard codes back from CarregaTabelas because it is empty
            ' again. Dropping a table that does not exist fails and is passed over.
            glbSQL = "DROP TABLE TORSATECInstalacao"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "DROP TABLE TCPATCMOrgao"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "DROP TABLE TORSATECUnidadeGestora"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "DROP TABLE TORSATECUnidadeOrcamentaria"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "DROP TABLE TORSATECTipoUG"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                ' The jump lands on the label that directly follows this If block, which is also
                ' where the code arrives without it.
                GoTo proximo0
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If


        End If
proximo0:


        'Tabela de controle de proventos/diárias
        If Not AuditaBaseDados("GP", "TORSATECMovimentoDiaria", " ", " ", 0) Then

            ' Created only when missing. This CREATE has no platform branch, so the same LONG,
            ' FLOAT, VARCHAR and DATETIME types are sent on every platform. NrDocumentoLegal
            ' starts as FLOAT here; a separate block further down rebuilds it as a 20-character
            ' text column when its check fails.
            glbSQL = "CREATE TABLE TORSATECMovimentoDiaria ("
            glbSQL = glbSQL & "cdMatricula LONG NOT NULL ,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "DtPagamento DATETIME Not Null,"
            glbSQL = glbSQL & "SqMovimento SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "VlMovimento FLOAT,"
            glbSQL = glbSQL & "NrDocumentoAto VARCHAR(20),"
            glbSQL = glbSQL & "NrDocumentoLegal FLOAT,"
            glbSQL = glbSQL & "DtAnoDocumentoLegal SMALLINT,"
            glbSQL = glbSQL & "DtAto  DATETIME,"
            glbSQL = glbSQL & "DsMotivo VARCHAR(200),"
            glbSQL = glbSQL & "CdPais  SMALLINT,"
            glbSQL = glbSQL & "CdUF  SMALLINT,"
            glbSQL = glbSQL & "CdMunicipio LONG,"
            glbSQL = glbSQL & "DtInicioDiaria  DATETIME,"
            glbSQL = glbSQL & "DtFimDiaria DATETIME, "
            glbSQL = glbSQL & "nrDias  SMALLINT"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                Call glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            If glbPlataforma = 1 Then
                ' The four-column key allows one row for each movement sequence on each payment
                ' date of each employee contract. Two movements on the same date for the same
                ' contract therefore need different SqMovimento values.
                glbSQL = "CREATE INDEX PrimaryKey ON TORSATECMovimentoDiaria"
                glbSQL = glbSQL & "(cdMatricula, sqContrato, DtPagamento, SqMovimento) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE TORSATECMovimentoDiaria WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_TORSATECMovimentoDiaria PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdMatricula, sqContrato, DtPagamento, SqMovimento)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE TORSATECMovimentoDiaria ADD PRIMARY KEY (cdMatricula, sqContrato, DtPagamento, SqMovimento)"
            End If

            ' As with the drop above, the jump reaches the label that follows the block either
            ' way.
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                GoTo proximo1
            ElseIf glbPlataforma = 1 Then
                Call glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If
proximo1:


        'Tabela de Instalação
        If glbPlataforma = 2 Then

            ' The column set includes DsVersaoLayout and inConversao. A freshly created table
            ' therefore passes both AuditaBaseDados checks above on the next run and is neither
            ' altered nor dropped again.
            glbSQL = "CREATE TABLE TORSATECInstalacao ("
            glbSQL = glbSQL & "cdMunicipio SMALLINT,"
            glbSQL = glbSQL & "cdTCMOrgao INTEGER,"
            glbSQL = glbSQL & "DsVersaoLayout VARCHAR(20),"
            glbSQL = glbSQL & "inLotacaoUG SMALLINT,"
            glbSQL = glbSQL & "inConversao SMALLINT)"

        Else

            glbSQL = "CREATE TABLE TORSATECInstalacao ("
            glbSQL = glbSQL & "cdMunicipio INTEGER,"
            glbSQL = glbSQL & "cdTCMOrgao INTEGER,"
            glbSQL = glbSQL & "DsVersaoLayout TEXT(20),"
            glbSQL = glbSQL & "inLotacaoUG INTEGER,"
            glbSQL = glbSQL & "inConversao INTEGER)"

        End If

        ' The empty Then branch means a failure is passed over. TORSATECInstalacao is submitted on
        ' every run, and only a successful create refreshes TableDefs on platform 1.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        ' Each of these four statements replaces NULL with 0 in one column and leaves values that
        ' are already set alone, so repeating them on every run changes nothing the second time.
        ' Results are not checked, and on an empty table they affect no rows.
        glbSQL = "update TORSATECInstalacao set cdMunicipio = 0 where cdMunicipio is null"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

        glbSQL = "update TORSATECInstalacao set cdTCMOrgao = 0 where cdTCMOrgao is null"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

        glbSQL = "update TORSATECInstalacao set inLotacaoUG = 0 where inLotacaoUG is null"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

        glbSQL = "update TORSATECInstalacao set inConversao = 0 where inConversao is null"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)


        If glbPlataforma = 2 Then

            ' TCPATCMOrgao is created and keyed on every call, with no existence check. On later
            ' runs both statements fail and are passed over, and existing rows stay untouched. In
            ' this method it is dropped only by the inConversao block above.
            glbSQL = "CREATE TABLE TCPATCMOrgao ("
            glbSQL = glbSQL & "cdTCMOrgao INTEGER NOT NULL,"
            glbSQL = glbSQL & "DsTCMOrgao VARCHAR(50))"

        Else

            glbSQL = "CREATE TABLE TCPATCMOrgao ("
            glbSQL = glbSQL & "cdTCMOrgao INTEGER,"
            glbSQL = glbSQL & "DsTCMOrgao TEXT(50))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON TCPATCMOrgao"
            glbSQL = glbSQL & "(cdTCMOrgao) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE TCPATCMOrgao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPATCMOrgao PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTCMOrgao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TCPATCMOrgao ADD PRIMARY KEY (cdTCMOrgao)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If


        '*******************************
        'Criação da tabela TORSATECTipoUG
        '*******************************
        If glbPlataforma = 2 Then

            ' cdTipoUG is the key for the codes CarregaTabelas loads. TORSATECUnidadeGestora
            ' carries a cdTipoUG column too, but no foreign key ties the two tables.
            glbSQL = "CREATE TABLE TORSATECTipoUG ("
            glbSQL = glbSQL & "cdTipoUG SMALLINT NOT NULL,"
            glbSQL = glbSQL & "DsTipoUG VARCHAR(50))"

        Else

            glbSQL = "CREATE TABLE TORSATECTipoUG ("
            glbSQL = glbSQL & "cdTipoUG INTEGER,"
            glbSQL = glbSQL & "DsTipoUG TEXT(50))"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON TORSATECTipoUG"
            glbSQL = glbSQL & "(cdTipoUG) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE TORSATECTipoUG WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TORSATECTipoUG PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTipoUG)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TORSATECTipoUG ADD PRIMARY KEY (cdTipoUG)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        '*******************************
        'Criação da tabela TORSATECUnidadeGestora
        '*******************************
        If glbPlataforma = 2 Then

            ' One row per cdUG. NrInscricaoUG is floating point (FLOAT on platform 2, DOUBLE
            ' elsewhere). cdTipoUG and cdTCMOrgao repeat the keys of TORSATECTipoUG and
            ' TCPATCMOrgao without any declared constraint.
            glbSQL = "CREATE TABLE TORSATECUnidadeGestora ("
            glbSQL = glbSQL & "cdUG SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsUG VARCHAR(50),"
            glbSQL = glbSQL & "NrInscricaoUG FLOAT,"
            glbSQL = glbSQL & "cdTipoUG SMALLINT,"
            glbSQL = glbSQL & "cdTCMOrgao INTEGER)"

        Else

            glbSQL = "CREATE TABLE TORSATECUnidadeGestora ("
            glbSQL = glbSQL & "cdUG INTEGER,"
            glbSQL = glbSQL & "dsUG TEXT(50),"
            glbSQL = glbSQL & "NrInscricaoUG DOUBLE,"
            glbSQL = glbSQL & "cdTipoUG INTEGER,"
            glbSQL = glbSQL & "cdTCMOrgao INTEGER)"
        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON TORSATECUnidadeGestora"
            glbSQL = glbSQL & "(cdUG) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE TORSATECUnidadeGestora WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TORSATECUnidadeGestora PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdUG)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TORSATECUnidadeGestora ADD PRIMARY KEY (cdUG)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        '*******************************
        'Criação da tabela TORSATECUnidadeOrcamentaria
        '*******************************
        If glbPlataforma = 2 Then

            ' Keyed by the text column cdLotacao, so each cdLotacao maps to a single cdUO,
            ' cdTCMOrgao and cdUG, and a second row with the same code is rejected by the key.
            ' Only platform 2 also declares the column NOT NULL.
            glbSQL = "CREATE TABLE TORSATECUnidadeOrcamentaria ("
            glbSQL = glbSQL & "cdLotacao VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & "cdUO SMALLINT,"
            glbSQL = glbSQL & "cdTCMOrgao INTEGER,"
            glbSQL = glbSQL & "cdUG SMALLINT)"

        Else

            glbSQL = "CREATE TABLE TORSATECUnidadeOrcamentaria ("
            glbSQL = glbSQL & "cdLotacao TEXT(50),"
            glbSQL = glbSQL & "cdUO INTEGER,"
            glbSQL = glbSQL & "cdTCMOrgao INTEGER,"
            glbSQL = glbSQL & "cdUG INTEGER)"

        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON TORSATECUnidadeOrcamentaria"
            glbSQL = glbSQL & "(cdLotacao) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE TORSATECUnidadeOrcamentaria WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TORSATECUnidadeOrcamentaria PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdLotacao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TORSATECUnidadeOrcamentaria ADD PRIMARY KEY (cdLotacao)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            Call glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        '*******************************
        'Criação da tabela TORSATECTipoCargo
        '*******************************
        If glbPlataforma = 2 Then

            ' Created and keyed on every call like the tables above. NrProcesso is not part of
            ' this statement; it is added by its own AuditaBaseDados check further down, so a
            ' table created here gets that column in the same run.
            glbSQL = "CREATE TABLE TORSATECTipoCargo ("
            glbSQL = glbSQL & "cdTpCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsTpCargo VARCHAR(60))"

        Else

            glbSQL = "CREATE TABLE TORSATECTipoCargo ("
            glbSQL = glbSQL & "cdTpCargo INTEGER,"
            glbSQL = glbSQL & "dsTpCargo TEXT(60))"

        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            Call glbDatabase.TableDefs.Refresh()
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON TORSATECTipoCargo"
            glbSQL = glbSQL & "(cdTpCargo) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE TORSATECTipoCargo WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TORSATECTipoCargo PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTpCargo)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TORSATECTipoCargo ADD PRIMARY KEY (cdTpCargo)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            Call glbDatabase.TableDefs.Refresh()
        End If


        '*******************************
        'Criação da tabela TORSATECTipoCargoTC
        '*******************************
        If glbPlataforma = 2 Then

            ' The composite key lets one cdTpCargo map to several cdTpCargoTC values and forbids
            ' only a repeated pair. Both columns are NOT NULL on platform 2.
            glbSQL = "CREATE TABLE TORSATECTipoCargoTC ("
            glbSQL = glbSQL & "cdTpCargo SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdTpCargoTC SMALLINT NOT NULL)"

        Else

            glbSQL = "CREATE TABLE TORSATECTipoCargoTC ("
            glbSQL = glbSQL & "cdTpCargo INTEGER,"
            glbSQL = glbSQL & "cdTpCargoTC INTEGER)"

        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON TORSATECTipoCargoTC"
            glbSQL = glbSQL & "(cdTpCargo,cdTpCargoTC) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE TORSATECTipoCargoTC WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TORSATECTipoCargoTC PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTpCargo,cdTpCargoTC)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TORSATECTipoCargoTC ADD PRIMARY KEY (cdTpCargo,cdTpCargoTC)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        '*******************************
        'Criação da tabela TORSATECSituacaoFuncional
        '*******************************

        If Not AuditaBaseDados("GP", "TORSATECSituacaoFuncional", " ", " ", 0) Then

            ' Guarded, unlike the tables around it, because CorrigeInstalacao may already have
            ' rebuilt this table in the same run. When the table exists, nothing in this block
            ' runs and its rows and key stay as they are.
            If glbPlataforma = 2 Then

                glbSQL = "CREATE TABLE TORSATECSituacaoFuncional ("
                glbSQL = glbSQL & "cdSituacaoFuncional SMALLINT NOT NULL,"
                glbSQL = glbSQL & "dsSituacaoFuncional VARCHAR(60))"

            Else

                glbSQL = "CREATE TABLE TORSATECSituacaoFuncional ("
                glbSQL = glbSQL & "cdSituacaoFuncional INTEGER,"
                glbSQL = glbSQL & "dsSituacaoFuncional TEXT(60))"

            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON TORSATECSituacaoFuncional"
                glbSQL = glbSQL & "(cdSituacaoFuncional) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE TORSATECSituacaoFuncional WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_TORSATECSituacaoFuncional PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdSituacaoFuncional)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE TORSATECSituacaoFuncional ADD PRIMARY KEY (cdSituacaoFuncional)"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                ' The jump lands on the label right after the block, the same place reached
                ' without it.
                GoTo proximo9
            ElseIf glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

proximo9:

        '*******************************
        'Criação da tabela TORSATECSituacaoFuncionalTC
        '*******************************
        If glbPlataforma = 2 Then

            ' The composite key lets one cdSituacaoContrato map to several cdSituacaoFuncional
            ' values, with each pair stored at most once.
            glbSQL = "CREATE TABLE TORSATECSituacaoFuncionalTC ("
            glbSQL = glbSQL & "cdSituacaoContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdSituacaoFuncional SMALLINT NOT NULL)"

        Else

            glbSQL = "CREATE TABLE TORSATECSituacaoFuncionalTC ("
            glbSQL = glbSQL & "cdSituacaoContrato INTEGER,"
            glbSQL = glbSQL & "cdSituacaoFuncional INTEGER)"

        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON TORSATECSituacaoFuncionalTC"
            glbSQL = glbSQL & "(cdSituacaoContrato,cdSituacaoFuncional) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE TORSATECSituacaoFuncionalTC WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TORSATECSituacaoFuncionalTC PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdSituacaoContrato,cdSituacaoFuncional)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TORSATECSituacaoFuncionalTC ADD PRIMARY KEY (cdSituacaoContrato,cdSituacaoFuncional)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If


        '*******************************
        'Criação da tabela TORSATECCadastro
        '*******************************
        If glbPlataforma = 2 Then

            ' One row per employee contract, keyed by cdMatricula and sqContrato. The same pair
            ' identifies rows in TORSATECMovimentoDiaria and drives the cdLocal lookup on
            ' Funcionario further down. cdMatricula is int on platform 2 and LONG elsewhere.
            glbSQL = "CREATE TABLE TORSATECCadastro ("
            glbSQL = glbSQL & "cdMatricula int NOT NULL ,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "InFundef SMALLINT)"

        Else

            glbSQL = "CREATE TABLE TORSATECCadastro ("
            glbSQL = glbSQL & "cdMatricula LONG,"
            glbSQL = glbSQL & "sqContrato INTEGER,"
            glbSQL = glbSQL & "InFundef INTEGER)"

        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON TORSATECCadastro"
            glbSQL = glbSQL & "(cdMatricula, sqContrato) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE TORSATECCadastro WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TORSATECCadastro PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdMatricula, sqContrato)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TORSATECCadastro ADD PRIMARY KEY (cdMatricula, sqContrato)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        '*******************************
        'Criação da tabela TORSATECVerbas
        '*******************************

        If glbPlataforma = 2 Then

            ' Keyed by the pair tpVerba and cdVerba. InOperacao holds one character and InValor
            ' two, and cdTipo is added later by its own check, not here.
            glbSQL = "CREATE TABLE TORSATECVerbas ("
            glbSQL = glbSQL & "tpVerba SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
            glbSQL = glbSQL & "InOperacao VARCHAR(1),"
            glbSQL = glbSQL & "InValor VARCHAR(2))"

        Else

            glbSQL = "CREATE TABLE TORSATECVerbas ("
            glbSQL = glbSQL & "tpVerba INTEGER,"
            glbSQL = glbSQL & "cdVerba INTEGER,"
            glbSQL = glbSQL & "InOperacao TEXT(1),"
            glbSQL = glbSQL & "InValor TEXT(2))"

        End If

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON TORSATECVerbas"
            glbSQL = glbSQL & "(tpVerba,cdVerba) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE TORSATECVerbas WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TORSATECVerbas PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(tpVerba,cdVerba)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE TORSATECVerbas ADD PRIMARY KEY (tpVerba,cdVerba)"
        End If

        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
        ElseIf glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        '*******************************
        'Criação da tabela TORSATECGratificacaoFuncao
        '*******************************

        If Not AuditaBaseDados("GP", "TORSATECGratificacaoFuncao", " ", " ", 0) Then

            ' The ten codes 1 to 10 are inserted right after the key, not through CarregaTabelas,
            ' so no empty-table check applies to them. Each INSERT runs even if the CREATE or the
            ' key failed, and its result is discarded.
            If glbPlataforma = 2 Then

                glbSQL = "CREATE TABLE TORSATECGratificacaoFuncao ("
                glbSQL = glbSQL & "cdGratificacao SMALLINT NOT NULL,"
                glbSQL = glbSQL & "dsGratificacao VARCHAR(70))"

            Else

                glbSQL = "CREATE TABLE TORSATECGratificacaoFuncao ("
                glbSQL = glbSQL & "cdGratificacao INTEGER,"
                glbSQL = glbSQL & "dsGratificacao TEXT(70))"

            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON TORSATECGratificacaoFuncao"
                glbSQL = glbSQL & "(cdGratificacao) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE TORSATECGratificacaoFuncao WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_TORSATECGratificacaoFuncao PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdGratificacao)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE TORSATECGratificacaoFuncao ADD PRIMARY KEY (cdGratificacao)"
            End If

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = " INSERT INTO TORSATECGratificacaoFuncao (cdGratificacao,dsGratificacao)"
            glbSQL = glbSQL & " values (1,'Gratificação por exercício de cargos/funções')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            glbSQL = " INSERT INTO TORSATECGratificacaoFuncao (cdGratificacao,dsGratificacao)"
            glbSQL = glbSQL & " values (2,'Gratificação de tempo de serviço')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            glbSQL = " INSERT INTO TORSATECGratificacaoFuncao (cdGratificacao,dsGratificacao)"
            glbSQL = glbSQL & " values (3,'Gratificação de produtividade')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            glbSQL = " INSERT INTO TORSATECGratificacaoFuncao (cdGratificacao,dsGratificacao)"
            glbSQL = glbSQL & " values (4,'Gratificação de magistério')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            glbSQL = " INSERT INTO TORSATECGratificacaoFuncao (cdGratificacao,dsGratificacao)"
            glbSQL = glbSQL & " values (5,'Gratificação de nível superior')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            glbSQL = " INSERT INTO TORSATECGratificacaoFuncao (cdGratificacao,dsGratificacao)"
            glbSQL = glbSQL & " values (6,'Gratificação de tempo integral')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            glbSQL = " INSERT INTO TORSATECGratificacaoFuncao (cdGratificacao,dsGratificacao)"
            glbSQL = glbSQL & " values (7,'Gratificação constitucional')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            glbSQL = " INSERT INTO TORSATECGratificacaoFuncao (cdGratificacao,dsGratificacao)"
            glbSQL = glbSQL & " values (8,'Gratificação por diferença de caixa')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            glbSQL = " INSERT INTO TORSATECGratificacaoFuncao (cdGratificacao,dsGratificacao)"
            glbSQL = glbSQL & " values (9,'Abono provisório')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            glbSQL = " INSERT INTO TORSATECGratificacaoFuncao (cdGratificacao,dsGratificacao)"
            glbSQL = glbSQL & " values (10,'Outras gratificações')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            ' On platform 1, TableDefs is read again after the inserts, in addition to the
            ' refreshes after the create and the key.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        '*******************************
        'Criação da tabela TORSATECOutrasRemuneracoes
        '*******************************
        If Not AuditaBaseDados("GP", "TORSATECOutrasRemuneracoes", " ", " ", 0) Then

            ' As with TORSATECGratificacaoFuncao, the ten codes are inserted only in the run that
            ' creates the table. An existing table is never reseeded.
            If glbPlataforma = 2 Then

                ' Uses the same per-platform types as TORSATECGratificacaoFuncao. All ten
                ' descriptions loaded below fit the 70-character column.
                glbSQL = "CREATE TABLE TORSATECOutrasRemuneracoes ("
                glbSQL = glbSQL & "cdOutraRemuneracao SMALLINT NOT NULL,"
                glbSQL = glbSQL & "dsOutraRemuneracao VARCHAR(70))"

            Else

                glbSQL = "CREATE TABLE TORSATECOutrasRemuneracoes ("
                glbSQL = glbSQL & "cdOutraRemuneracao INTEGER,"
                glbSQL = glbSQL & "dsOutraRemuneracao TEXT(70))"

            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            If glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON TORSATECOutrasRemuneracoes"
                glbSQL = glbSQL & "(cdOutraRemuneracao) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE TORSATECOutrasRemuneracoes WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_TORSATECOutrasRemuneracoes PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdOutraRemuneracao)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE TORSATECOutrasRemuneracoes ADD PRIMARY KEY (cdOutraRemuneracao)"
            End If

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = " INSERT INTO TORSATECOutrasRemuneracoes (cdOutraRemuneracao,dsOutraRemuneracao)"
            glbSQL = glbSQL & " values (1,'Adicional noturno')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            glbSQL = " INSERT INTO TORSATECOutrasRemuneracoes (cdOutraRemuneracao,dsOutraRemuneracao)"
            glbSQL = glbSQL & " values (2,'Incorporações')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            glbSQL = " INSERT INTO TORSATECOutrasRemuneracoes (cdOutraRemuneracao,dsOutraRemuneracao)"
            glbSQL = glbSQL & " values (3,'Adicional de periculosidade')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            glbSQL = " INSERT INTO TORSATECOutrasRemuneracoes (cdOutraRemuneracao,dsOutraRemuneracao)"
            glbSQL = glbSQL & " values (4,'Adicional de insalubridade')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            glbSQL = " INSERT INTO TORSATECOutrasRemuneracoes (cdOutraRemuneracao,dsOutraRemuneracao)"
            glbSQL = glbSQL & " values (5,'Adicional de atividades penosas')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            glbSQL = " INSERT INTO TORSATECOutrasRemuneracoes (cdOutraRemuneracao,dsOutraRemuneracao)"
            glbSQL = glbSQL & " values (6,'Salário família (quando pago pelo Poder Público)')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            glbSQL = " INSERT INTO TORSATECOutrasRemuneracoes (cdOutraRemuneracao,dsOutraRemuneracao)"
            glbSQL = glbSQL & " values (7,'Horas extras')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            glbSQL = " INSERT INTO TORSATECOutrasRemuneracoes (cdOutraRemuneracao,dsOutraRemuneracao)"
            glbSQL = glbSQL & " values (8,'Licença prêmio')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            glbSQL = " INSERT INTO TORSATECOutrasRemuneracoes (cdOutraRemuneracao,dsOutraRemuneracao)"
            glbSQL = glbSQL & " values (9,'Férias/abono pecuniário')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            glbSQL = " INSERT INTO TORSATECOutrasRemuneracoes (cdOutraRemuneracao,dsOutraRemuneracao)"
            glbSQL = glbSQL & " values (10,'Outras formas de remuneração')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma)

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

        '-----------------------------------------------
        'Acerto do campo NrProcesso na tabela TORSATECTipoCargo
        '-----------------------------------------------

        If Not AuditaBaseDados("GP", "TORSATECTipoCargo", "NrProcesso", " ", 0) Then

            ' NrProcesso is added as TEXT(12) on every platform, and rows present at that moment
            ' get a single space instead of NULL. Rows inserted afterwards by CarregaTabelas,
            ' which sets only code and description, keep NULL. On a database whose TipoCargo table
            ' is first created in this run, that applies to all ten standard rows.
            glbSQL = "ALTER TABLE TORSATECTipoCargo ADD COLUMN NrProcesso TEXT(12)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE TORSATECTipoCargo SET NrProcesso = ' ' WHERE NrProcesso is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If

        End If

        '-------------------------------------------------------
        'Criação do Campo nrDocumentoLegal da Tabela TORSATECMovimentoDiaria como formato Char
        '-------------------------------------------------------
        If Not AuditaBaseDados("GP", "TORSATECMovimentoDiaria", "nrDocumentoLegal", "A", 0) Then

            ' Unlike the other checks, this one passes "A" as the fourth argument of
            ' AuditaBaseDados. When it reports false, nrDocumentoLegal is rebuilt as a text column
            ' in six steps: add nrDocumentoLegalChar, copy the values into it, drop
            ' nrDocumentoLegal, add it again as VARCHAR(20) or TEXT(20), copy the values back,
            ' then drop the helper column. Each copy must come before the drop that follows it, or
            ' the values would be gone.
            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE TORSATECMovimentoDiaria ADD COLUMN nrDocumentoLegalChar VARCHAR(20) "
            Else
                glbSQL = " ALTER TABLE TORSATECMovimentoDiaria ADD COLUMN nrDocumentoLegalChar TEXT(20) "
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                ' Each failing step writes the statement, the error number and the text to locFile
                ' through FilePrintLine6 and sets glbRelatorioCancelado, and then the next step
                ' runs anyway. If the first copy fails, the drop that follows still removes
                ' nrDocumentoLegal together with its values.
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                Call glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = " UPDATE TORSATECMovimentoDiaria SET nrDocumentoLegalChar = nrDocumentoLegal "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE TORSATECMovimentoDiaria DROP COLUMN nrDocumentoLegal"
            Else
                glbSQL = " ALTER TABLE TORSATECMovimentoDiaria DROP COLUMN nrDocumentoLegal"
            End If

            ' Dropping the original column frees its name, so the ADD below can create a text
            ' column called nrDocumentoLegal; the ADD would fail while the FLOAT column still
            ' existed.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                Call glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE TORSATECMovimentoDiaria ADD COLUMN nrDocumentoLegal VARCHAR(20) "
            Else
                glbSQL = " ALTER TABLE TORSATECMovimentoDiaria ADD COLUMN nrDocumentoLegal TEXT(20) "
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                Call glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Both columns are 20 characters wide, so this copy puts the helper values back
            ' exactly as they were stored there.
            glbSQL = " UPDATE TORSATECMovimentoDiaria SET nrDocumentoLegal = nrDocumentoLegalChar "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE TORSATECMovimentoDiaria DROP COLUMN nrDocumentoLegalChar"
            Else
                glbSQL = " ALTER TABLE TORSATECMovimentoDiaria DROP COLUMN nrDocumentoLegalChar"
            End If

            ' After this drop, nrDocumentoLegal is the only copy of the values. The separate
            ' NrDocumentoLegalChar check below then decides whether a column with the helper's
            ' name is added again.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                Call glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

        '--------------------------------------------
        'Acerto do campo cdTipo na tabela TORSATECVerbas
        '--------------------------------------------

        If Not AuditaBaseDados("GP", "TORSATECVerbas", "cdTipo", " ", 0) Then

            ' cdTipo is added as INTEGER on every platform. Rows present at upgrade time get 0, so
            ' none of them is left NULL.
            glbSQL = "ALTER TABLE TORSATECVerbas ADD COLUMN cdTipo INTEGER"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE TORSATECVerbas SET cdTipo = 0 WHERE cdTipo is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If

        End If

        If Not AuditaBaseDados("GP", "TORSATECMovimentoDiaria", "NrDocumentoLegalChar", " ", 0) Then

            ' Adds NrDocumentoLegalChar as TEXT(20) on every platform, with no per-platform
            ' branch, and fills it once with a copy of NrDocumentoLegal. Later changes to
            ' NrDocumentoLegal are not copied by this method.
            glbSQL = "ALTER TABLE TORSATECMovimentoDiaria ADD COLUMN NrDocumentoLegalChar TEXT(20)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            glbSQL = " UPDATE TORSATECMovimentoDiaria SET NrDocumentoLegalChar = NrDocumentoLegal "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If

        End If

        '-------------------------------------------------------
        'Criação do Campo Local da Tabela TORSATECMovimentoDiaria
        '-------------------------------------------------------
        If Not AuditaBaseDados("GP", "TORSATECMovimentoDiaria", "cdLocal", " ", 0) Then

            ' cdLocal is added as SMALLINT on every platform. If the ALTER fails, the flag is set
            ' and the UPDATE below still runs, failing on the missing column and setting the flag
            ' again.
            glbSQL = "ALTER TABLE TORSATECMovimentoDiaria ADD COLUMN cdLocal SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDatabase.TableDefs.Refresh()
            End If

            ' cdLocal is copied from Funcionario by matricula and contract. Rows with no matching
            ' employee get NULL. The subquery must return at most one row for each
            ' TORSATECMovimentoDiaria row, or the UPDATE fails and sets glbRelatorioCancelado. This
            ' runs only in the update that adds the column.
            glbSQL = " UPDATE TORSATECMovimentoDiaria SET cdLocal =  "
            glbSQL = glbSQL & " (Select cdLocal from Funcionario"
            glbSQL = glbSQL & " where Funcionario.cdMatricula = TORSATECMovimentoDiaria.cdMatricula"
            glbSQL = glbSQL & " and Funcionario.sqContrato = TORSATECMovimentoDiaria.sqContrato)"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CRIANDO_TABELA, glbPlataforma) Then
                glbRelatorioCancelado = True
            End If

        End If

        ' On a database where these tables did not exist before this run, the call from
        ' CorrigeInstalacao could not read them. This call is then the one that loads the TipoUG,
        ' TipoCargo and SituacaoFuncional codes into the new empty tables, which is why it must
        ' stay after all the CREATE statements above.
        CarregaTabelas()

    End Sub

    ''' <summary>
    ''' True when glfErro holds any text. Only AtualizaDadosLayout2020_00 writes it, so failures in
    ''' CriaTabelas never make this True; they show up only through glbRelatorioCancelado or the
    ''' locFile log, and CorrigeInstalacao reports none at all.
    ''' </summary>
    Function TemErro() As Boolean

        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If

    End Function

    ''' <summary>
    ''' Returns the stored text unchanged, in the form "&lt;message&gt; - &lt;number&gt;" after a
    ''' failure, or the empty value set by the constructor when no failure has been recorded.
    ''' </summary>
    Function ObtemErro() As String

        ObtemErro = glfErro

    End Function

End Class
