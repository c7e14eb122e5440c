' Brings a company database's schema up to date through AtualizaVersao, the single public entry
' point, which calls the private steps below in a fixed sequence. Every step except the last asks
' AuditaBaseDados whether a table or column is present. When it is not, the step builds DDL in the
' shared glbSQL string and sends it with supCreateRecordset or supExecutaSQL against
' glbDataBaseEmpresa and glbDatabaseEmpresaODBC. The earlier steps branch on glbPlataforma between
' SQL Server and Access types and refresh glbDatabase.TableDefs on Access. The identity-keyed
' tables from the CriaTabela steps are sent as one text for every platform. Lookup lists get fixed
' rows, GP-to-PELDEVEX or GP-to-TC mapping tables start empty, and the final data step copies
' category and nature from the seeded pay-item list into the GP-to-TC mappings.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Upgrade step behind clsTriggerTCE_DB that creates and seeds the PELDEVEX lookup and mapping tables.
''' Most steps first check for the table or column they add, so running the step again on an
''' upgraded database leaves those steps without effect.
''' </summary>
Public Class clsTriggerTCERO_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' The steps run in a fixed order because tables must exist before the steps that add columns
    ''' to them. AtualizaCodigoOrgaoPELDEVEX needs PELDEVEXUnidadeOrcamentaria and
    ''' AtualizaQuantidadePlantaoPELDEVEX needs PELDEVEXFrequenciaCarga. CriaTabelaPELDEVEXVerbas and
    ''' CriaTabelaPELDEVEXVerbasGPTC must come before AtualizaTabelaPELDEVEXVerbasGPTC, which alters
    ''' PELDEVEXVerbasGPTC and reads and updates PELDEVEXVerbas.
    ''' </summary>
    Public Sub AtualizaVersao() Implements clsTriggerTCE_DB.AtualizaVersao

        ' An Exit Sub inside a step ends only that step, so the sequence carries on. An exception
        ' is different. Steps without On Error Resume Next let it leave AtualizaVersao, and then
        ' none of the later steps run. These are AtualizaRegimeJuridicoPELDEVEX, whose Try has
        ' only a Finally, and every step from AtualizaCodigoOrgaoPELDEVEX onward.
        CriaTabelasTCERO()
        AtualizaRegimeJuridicoPELDEVEX()
        AtualizaDeParaRegimeJuridicoPELDEVEX()
        AtualizaSituacaoPELDEVEX()
        AtualizaDeParaSituacaoPELDEVEX()
        AtualizaFrequenciaCargaHorariaPELDEVEX()
        AtualizaUnidadeOrçamentariaPELDEVEX()
        AtualizaEntidadePELDEVEX()
        AtualizaVerbasPELDEVEX()
        AtualizaCodigoOrgaoPELDEVEX()
        AtualizaQuantidadePlantaoPELDEVEX()
        CriaTabelaPELDEVEXCargoRegimeJuridico()
        CriaTabelaPELDEVEXVerbas()
        CriaTabelaPELDEVEXVerbasGPTC()
        CriaTabelaPELDEVEXSituacaoContrato()
        AtualizaTabelaPELDEVEXVerbasGPTC()
        CriarTabelaDeParaPessoalAtivoSomatorioVerbas()
    End Sub

    ''' <summary>
    ''' Creates InstalacaoVerbasTCEXML with CdVerba, a one-character InOperacao, TpVerba and
    ''' cdEntidade, and declares no key. Only the SQL Server form marks CdVerba NOT NULL, so on
    ''' Access every column accepts NULL and the same CdVerba can appear in any number of rows.
    ''' </summary>
    Private Sub CriaTabelasTCERO()

        ' With On Error Resume Next a runtime error in any statement below moves execution on to
        ' the following statement. The method therefore ends early only when supCreateRecordset
        ' returns False, not when something raises an error.
        On Error Resume Next

        'Ao criar alguma tabela nova TCERO colocar aqui
        If Not AuditaBaseDados("GP", "InstalacaoVerbasTCEXML", " ", " ", 0) Then
            ' glbPlataforma picks the dialect: SQL Server gets SMALLINT and VARCHAR, and any other
            ' platform gets the Access types INTEGER and TEXT(n).
            If glbPlataforma = TipoPlataforma.MSSQL Then
                glbSQL = "CREATE TABLE InstalacaoVerbasTCEXML ("
                glbSQL &= "CdVerba SMALLINT NOT NULL, "
                glbSQL &= "InOperacao VARCHAR(1), "
                glbSQL &= "TpVerba SMALLINT,"
                glbSQL &= "cdEntidade SMALLINT)"
            Else
                glbSQL = "CREATE TABLE InstalacaoVerbasTCEXML ("
                glbSQL &= "CdVerba INTEGER, "
                glbSQL &= "InOperacao TEXT(1), "
                glbSQL &= "TpVerba INTEGER, "
                glbSQL &= "cdEntidade INTEGER)"
            End If
            ' A False return from the CREATE ends the method before the Access refresh runs.
            If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.bdOpenDynaset, glbPlataforma) Then Exit Sub
            ' On Access the new table is created through SQL, so the DAO TableDefs collection of
            ' glbDatabase is refreshed to list it before later steps work in the same session.
            If glbPlataforma = TipoPlataforma.MSAccess Then
                glbDatabase.TableDefs.Refresh()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Creates and seeds PELDEVEXRegimeJuridico in three guarded stages. The first writes the
    ''' original list when the table is new, the second adds code 8 when it is missing, and the
    ''' third adds codes 9 to 11 when code 9 is missing. The second and third stages run on every
    ''' call, so a table seeded in an earlier run still picks up the newer codes.
    ''' </summary>
    Private Sub AtualizaRegimeJuridicoPELDEVEX()

        ' Starts as Nothing so the Finally block can tell whether the code-9 lookup ever assigned
        ' a recordset.
        Dim rsWork As DAORecordset = Nothing

        Try
            If Not AuditaBaseDados("GP", "PELDEVEXRegimeJuridico", " ", " ", 0) Then
                ' DSRegimePELDEVEX starts at 50 characters here; the third stage widens it to 150
                ' before it inserts longer descriptions.
                If glbPlataforma = TipoPlataforma.MSSQL Then
                    glbSQL = "CREATE TABLE PELDEVEXRegimeJuridico ("
                    glbSQL &= "CdRegimePELDEVEX SMALLINT NOT NULL, "
                    glbSQL &= "DSRegimePELDEVEX VARCHAR(50))"
                Else
                    glbSQL = "CREATE TABLE PELDEVEXRegimeJuridico ("
                    glbSQL &= "CdRegimePELDEVEX INTEGER, "
                    glbSQL &= "DSRegimePELDEVEX TEXT(50))"
                End If

                ' The inserts below run whether or not this CREATE returned True; only the Access
                ' refresh depends on that result.
                If supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.bdOpenDynaset, glbPlataforma) Then
                    If glbPlataforma = TipoPlataforma.MSAccess Then
                        glbDatabase.TableDefs.Refresh()
                    End If
                End If

                ' A failed insert ends the method through Exit Sub, which still passes through
                ' Finally but skips the remaining rows and both later stages. The table now
                ' exists, so the next run does not retry this first stage. For example, if the
                ' third insert fails, the table keeps only codes 1 and 2, and a later run adds
                ' just 8 to 11.
                glbSQL = "INSERT INTO PELDEVEXRegimeJuridico (CdRegimePELDEVEX,DSRegimePELDEVEX) VALUES " &
                         "(1, 'Servidor público Efetivo Estatutário') "
                If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          TipoRecordset.bdOpenDynaset,
                                          glbPlataforma) Then Exit Sub

                glbSQL = "INSERT INTO PELDEVEXRegimeJuridico (CdRegimePELDEVEX,DSRegimePELDEVEX) VALUES " &
                         "(2, 'Servidor público Efetivo CLT') "
                If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          TipoRecordset.bdOpenDynaset,
                                          glbPlataforma) Then Exit Sub

                glbSQL = "INSERT INTO PELDEVEXRegimeJuridico (CdRegimePELDEVEX,DSRegimePELDEVEX) VALUES " &
                         "(3, 'Servidor público Comissionado') "
                If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          TipoRecordset.bdOpenDynaset,
                                          glbPlataforma) Then Exit Sub

                glbSQL = "INSERT INTO PELDEVEXRegimeJuridico (CdRegimePELDEVEX,DSRegimePELDEVEX) VALUES " &
                         "(4, 'Servidor público Cedido') "
                If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          TipoRecordset.bdOpenDynaset,
                                          glbPlataforma) Then Exit Sub

                glbSQL = "INSERT INTO PELDEVEXRegimeJuridico (CdRegimePELDEVEX,DSRegimePELDEVEX) VALUES " &
                         "(5, 'Servidor público Adido') "
                If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          TipoRecordset.bdOpenDynaset,
                                          glbPlataforma) Then Exit Sub

                glbSQL = "INSERT INTO PELDEVEXRegimeJuridico (CdRegimePELDEVEX,DSRegimePELDEVEX) VALUES " &
                         "(6, 'Vínculo Temporário') "
                If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          TipoRecordset.bdOpenDynaset,
                                          glbPlataforma) Then Exit Sub

                glbSQL = "INSERT INTO PELDEVEXRegimeJuridico (CdRegimePELDEVEX,DSRegimePELDEVEX) VALUES " &
                         "(7, 'Agentes Políticos') "
                If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          TipoRecordset.bdOpenDynaset,
                                          glbPlataforma) Then Exit Sub

                glbSQL = "INSERT INTO PELDEVEXRegimeJuridico (CdRegimePELDEVEX,DSRegimePELDEVEX) VALUES " &
                         "(99, 'Outros vínculos') "
                If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          TipoRecordset.bdOpenDynaset,
                                          glbPlataforma) Then Exit Sub

            End If

            ' Runs on every call, including right after a fresh creation. It opens the snapshot
            ' into snpWork and inserts code 8 only when EOF shows that no row has it, so repeating
            ' the step never adds a second code 8.
            glbSQL = "Select * from PELDEVEXRegimeJuridico where cdRegimePELDEVEX = 8 "
            If Not supCreateRecordset(glbSQL, TipoBanco.tpBanco, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.bdOpenSnapshot, glbPlataforma, snpWork) Then Exit Sub
            If snpWork.EOF Then
                glbSQL = "INSERT INTO PELDEVEXRegimeJuridico (CdRegimePELDEVEX,DSRegimePELDEVEX) VALUES " &
                         "(8, 'Servidor Permutado') "
                If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.bdOpenDynaset, glbPlataforma) Then Exit Sub
            End If

            ' Code 9 is the only marker checked for the 9 to 11 batch. Codes 10 and 11 are not
            ' looked up on their own; all three are written by the one statement below. TOP(1) 1
            ' returns at most a single constant row, which is enough for EOF to show presence.
            supCreateRecordset("Select TOP(1) 1 from PELDEVEXRegimeJuridico where cdRegimePELDEVEX = 9", TipoBanco.tpBancoDados,
                               glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.bdOpenSnapshot, glbPlataforma, rsWork)
            If rsWork.EOF Then
                ' The widening has to come before the insert: the descriptions for codes 9 and 10
                ' run to 74 and 115 characters, beyond the original VARCHAR(50) and within the new
                ' 150.
                supExecutaSQL("ALTER TABLE PELDEVEXRegimeJuridico ALTER COLUMN DSRegimePELDEVEX VARCHAR(150)", TipoBanco.tpBancoDados, glbDatabaseEmpresaODBC)

                ' The three rows go in through one multi-row INSERT. The line breaks inside the
                ' string literal become ordinary whitespace in the SQL text. Neither this call nor
                ' the ALTER above has its result examined.
                supExecutaSQL(
                    "INSERT INTO PELDEVEXRegimeJuridico (CdRegimePELDEVEX, DSRegimePELDEVEX) VALUES
    (9, 'Representante nomeado para órgão colegiado remunerado por jeton ou similar'),
    (10, 'Beneficiário de pensão judicial (exclusivamente para benefício obtido judicialmente, de natureza não previdenciária'),
    (11, 'Pensão não previdenciária (judicial)')", TipoBanco.tpBancoDados, glbDatabaseEmpresaODBC)
            End If

        Finally
            ' The Finally also runs when an Exit Sub above leaves the Try early. In that case the
            ' code-9 lookup never ran, rsWork is still Nothing, and this test skips the Close.
            If Not IsNothing(rsWork) Then
                rsWork.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Creates the mapping from GP link codes to PELDEVEX regime codes. No rows are seeded here.
    ''' </summary>
    Private Sub AtualizaDeParaRegimeJuridicoPELDEVEX()

        ' Errors from the DDL below are passed over rather than raised to AtualizaVersao.
        On Error Resume Next

        ' Neither dialect declares a primary key or unique constraint, so the schema allows two
        ' rows for the same CdVinculoGP. CdComissaoPELDEVEX is a third nullable column kept beside
        ' the pair.
        If Not AuditaBaseDados("GP", "PELDEVEXDeParaRegimeJuridico", " ", " ", 0) Then
            If glbPlataforma = TipoPlataforma.MSSQL Then
                glbSQL = "CREATE TABLE PELDEVEXDeParaRegimeJuridico ("
                ' NOT NULL is set only on SQL Server. The Access definition leaves the PELDEVEX code
                ' nullable, so only SQL Server rejects a row without it.
                glbSQL &= "CdRegimeJuridicoPELDEVEX SMALLINT NOT NULL, "
                glbSQL &= "CdVinculoGP SMALLINT, "
                glbSQL &= "CdComissaoPELDEVEX SMALLINT)"
            Else
                glbSQL = "CREATE TABLE PELDEVEXDeParaRegimeJuridico ("
                glbSQL &= "CdRegimeJuridicoPELDEVEX INTEGER, "
                glbSQL &= "CdVinculoGP INTEGER, "
                glbSQL &= "CdComissaoPELDEVEX INTEGER)"
            End If

            If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.bdOpenDynaset, glbPlataforma) Then Exit Sub

            If glbPlataforma = TipoPlataforma.MSAccess Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates PELDEVEXSituacao and seeds statuses 1 to 5. Like the regime list, the rows are written
    ''' only in the run that creates the table.
    ''' </summary>
    Private Sub AtualizaSituacaoPELDEVEX()
        ' Errors in the DDL and inserts are passed over. The Exit Sub lines below react only to a
        ' False return from supCreateRecordset.
        On Error Resume Next

        If Not AuditaBaseDados("GP", "PELDEVEXSituacao", " ", " ", 0) Then
            If glbPlataforma = TipoPlataforma.MSSQL Then
                glbSQL = "CREATE TABLE PELDEVEXSituacao ("
                glbSQL &= "CdSituacaoPELDEVEX SMALLINT NOT NULL, "
                glbSQL &= "DSSituacaoPELDEVEX VARCHAR(50))"
            Else
                glbSQL = "CREATE TABLE PELDEVEXSituacao ("
                glbSQL &= "CdSituacaoPELDEVEX INTEGER, "
                glbSQL &= "DSSituacaoPELDEVEX TEXT(50))"
            End If


            ' The inserts run even when this CREATE returned False; only the Access refresh
            ' depends on it.
            If supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.bdOpenDynaset, glbPlataforma) Then
                If glbPlataforma = TipoPlataforma.MSAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' A False return on any insert ends the method, and because the table now exists no
            ' later run retries the seeding. For example, a failure on status 3 leaves only
            ' statuses 1 and 2 in the table.
            glbSQL = "INSERT INTO PELDEVEXSituacao (CdSituacaoPELDEVEX,DSSituacaoPELDEVEX) VALUES (1, 'Ativo') "
            If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.bdOpenDynaset, glbPlataforma) Then Exit Sub

            glbSQL = "INSERT INTO PELDEVEXSituacao (CdSituacaoPELDEVEX,DSSituacaoPELDEVEX) VALUES (2, 'Inativo') "
            If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.bdOpenDynaset, glbPlataforma) Then Exit Sub

            glbSQL = "INSERT INTO PELDEVEXSituacao (CdSituacaoPELDEVEX,DSSituacaoPELDEVEX) VALUES (3, 'Licença Médica') "
            If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.bdOpenDynaset, glbPlataforma) Then Exit Sub

            glbSQL = "INSERT INTO PELDEVEXSituacao (CdSituacaoPELDEVEX,DSSituacaoPELDEVEX) VALUES (4, 'Licença Prêmio') "
            If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.bdOpenDynaset, glbPlataforma) Then Exit Sub

            glbSQL = "INSERT INTO PELDEVEXSituacao (CdSituacaoPELDEVEX,DSSituacaoPELDEVEX) VALUES (5, 'Licença sem remuneração') "
            If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.bdOpenDynaset, glbPlataforma) Then Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Creates the status mapping between PELDEVEX and GP codes. No rows are seeded here.
    ''' </summary>
    Private Sub AtualizaDeParaSituacaoPELDEVEX()

        On Error Resume Next

        If Not AuditaBaseDados("GP", "PELDEVEXDeParaSituacao", " ", " ", 0) Then
            If glbPlataforma = TipoPlataforma.MSSQL Then
                glbSQL = "CREATE TABLE PELDEVEXDeParaSituacao ("
                ' Only SQL Server makes the PELDEVEX status NOT NULL. Neither dialect adds a key,
                ' so one PELDEVEX status can be paired with several GP statuses and the reverse.
                glbSQL &= "CdSituacaoPELDEVEX SMALLINT NOT NULL, "
                glbSQL &= "CdSituacaoGP SMALLINT)"
            Else
                glbSQL = "CREATE TABLE PELDEVEXDeParaSituacao ("
                glbSQL &= "CdSituacaoPELDEVEX INTEGER, "
                glbSQL &= "CdSituacaoGP INTEGER)"
            End If

            If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.bdOpenDynaset, glbPlataforma) Then Exit Sub

            If glbPlataforma = TipoPlataforma.MSAccess Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates PELDEVEXFrequenciaCarga plus four pay-item lists: PELDEVEXVerbasDiarias,
    ''' PELDEVEXVerbasSalarioContratual, PELDEVEXVerbasHoraExtra and PELDEVEXVerbasAbateTeto. Each is a CdVerba
    ''' with an Invalor of at most two characters. A failure in one block does not stop the next.
    ''' </summary>
    Private Sub AtualizaFrequenciaCargaHorariaPELDEVEX()

        On Error Resume Next

        ' The first table here tests for MSSQL, so any platform other than SQL Server gets the
        ' Access types. The four blocks after it test for MSAccess instead, so there any platform
        ' other than Access gets the SQL Server form with NOT NULL.
        If Not AuditaBaseDados("GP", "PELDEVEXFrequenciaCarga", " ", " ", 0) Then
            If glbPlataforma = TipoPlataforma.MSSQL Then
                glbSQL = "CREATE TABLE PELDEVEXFrequenciaCarga ("
                glbSQL &= "CdVerba SMALLINT NOT NULL, "
                glbSQL &= "Invalor VARCHAR(2))"
            Else
                glbSQL = "CREATE TABLE PELDEVEXFrequenciaCarga ("
                glbSQL &= "CdVerba INTEGER, "
                glbSQL &= "Invalor TEXT(2))"
            End If

            If supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.bdOpenDynaset, glbPlataforma) Then
                If glbPlataforma = TipoPlataforma.MSAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        If Not AuditaBaseDados("GP", "PELDEVEXVerbasDiarias", " ", " ", 0) Then
            ' On Access this branch still writes SMALLINT and Varchar(2) rather than INTEGER and
            ' TEXT(2), and it leaves CdVerba nullable. The doubled spaces around the table name
            ' are only whitespace.
            If glbPlataforma = TipoPlataforma.MSAccess Then
                glbSQL = "CREATE TABLE  PELDEVEXVerbasDiarias  ("
                glbSQL &= "CdVerba SMALLINT,"
                glbSQL &= "Invalor  Varchar(2))"
            Else
                glbSQL = "CREATE TABLE PELDEVEXVerbasDiarias ("
                glbSQL &= "CdVerba SMALLINT NOT NULL,"
                glbSQL &= "Invalor  Varchar(2))"
            End If

            If supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.bdOpenDynaset, glbPlataforma) Then
                If glbPlataforma = TipoPlataforma.MSAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        If Not AuditaBaseDados("GP", "PELDEVEXVerbasSalarioContratual", " ", " ", 0) Then
            If glbPlataforma = TipoPlataforma.MSAccess Then
                glbSQL = "CREATE TABLE  PELDEVEXVerbasSalarioContratual  ("
                glbSQL &= "CdVerba SMALLINT,"
                glbSQL &= "Invalor  Varchar(2))"
            Else
                glbSQL = "CREATE TABLE PELDEVEXVerbasSalarioContratual ("
                glbSQL &= "CdVerba SMALLINT NOT NULL,"
                glbSQL &= "Invalor  Varchar(2))"
            End If

            If supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.bdOpenDynaset, glbPlataforma) Then
                If glbPlataforma = TipoPlataforma.MSAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        If Not AuditaBaseDados("GP", "PELDEVEXVerbasHoraExtra", " ", " ", 0) Then
            If glbPlataforma = TipoPlataforma.MSAccess Then
                glbSQL = "CREATE TABLE  PELDEVEXVerbasHoraExtra  ("
                glbSQL &= "CdVerba SMALLINT,"
                glbSQL &= "Invalor  Varchar(2))"
            Else
                glbSQL = "CREATE TABLE PELDEVEXVerbasHoraExtra ("
                glbSQL &= "CdVerba SMALLINT NOT NULL,"
                glbSQL &= "Invalor  Varchar(2))"
            End If

            If supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.bdOpenDynaset, glbPlataforma) Then
                If glbPlataforma = TipoPlataforma.MSAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        If Not AuditaBaseDados("GP", "PELDEVEXVerbasAbateTeto", " ", " ", 0) Then
            If glbPlataforma = TipoPlataforma.MSAccess Then
                glbSQL = "CREATE TABLE  PELDEVEXVerbasAbateTeto  ("
                glbSQL &= "CdVerba SMALLINT,"
                glbSQL &= "Invalor  Varchar(2))"
            Else
                glbSQL = "CREATE TABLE PELDEVEXVerbasAbateTeto ("
                glbSQL &= "CdVerba SMALLINT NOT NULL,"
                glbSQL &= "Invalor  Varchar(2))"
            End If

            ' This is the last block, so an Exit Sub on failure skips only the Access refresh
            ' below.
            If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.bdOpenDynaset, glbPlataforma) Then Exit Sub

            If glbPlataforma = TipoPlataforma.MSAccess Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Repeats the creation of PELDEVEXVerbasDiarias, PELDEVEXVerbasSalarioContratual and
    ''' PELDEVEXVerbasHoraExtra with the same definitions. Each block is guarded by the same check, so
    ''' it creates a table only when AtualizaFrequenciaCargaHorariaPELDEVEX did not.
    ''' </summary>
    Private Sub AtualizaVerbasPELDEVEX()

        On Error Resume Next

        If Not AuditaBaseDados("GP", "PELDEVEXVerbasDiarias", " ", " ", 0) Then
            If glbPlataforma = TipoPlataforma.MSAccess Then
                glbSQL = "CREATE TABLE  PELDEVEXVerbasDiarias  ("
                glbSQL &= "CdVerba SMALLINT,"
                glbSQL &= "Invalor  Varchar(2))"
            Else
                glbSQL = "CREATE TABLE PELDEVEXVerbasDiarias ("
                glbSQL &= "CdVerba SMALLINT NOT NULL,"
                glbSQL &= "Invalor  Varchar(2))"
            End If

            If supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.bdOpenDynaset, glbPlataforma) Then
                If glbPlataforma = TipoPlataforma.MSAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If
        End If

        If Not AuditaBaseDados("GP", "PELDEVEXVerbasSalarioContratual", " ", " ", 0) Then
            If glbPlataforma = TipoPlataforma.MSAccess Then
                glbSQL = "CREATE TABLE  PELDEVEXVerbasSalarioContratual  ("
                glbSQL &= "CdVerba SMALLINT,"
                glbSQL &= "Invalor  Varchar(2))"
            Else
                glbSQL = "CREATE TABLE PELDEVEXVerbasSalarioContratual ("
                glbSQL &= "CdVerba SMALLINT NOT NULL,"
                glbSQL &= "Invalor  Varchar(2))"
            End If

            If supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  TipoRecordset.bdOpenDynaset, glbPlataforma) Then
                If glbPlataforma = TipoPlataforma.MSAccess Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

        End If

        If Not AuditaBaseDados("GP", "PELDEVEXVerbasHoraExtra", " ", " ", 0) Then
            If glbPlataforma = TipoPlataforma.MSAccess Then
                glbSQL = "CREATE TABLE  PELDEVEXVerbasHoraExtra  ("
                glbSQL &= "CdVerba SMALLINT,"
                glbSQL &= "Invalor  Varchar(2))"
            Else
                glbSQL = "CREATE TABLE PELDEVEXVerbasHoraExtra ("
                glbSQL &= "CdVerba SMALLINT NOT NULL,"
                glbSQL &= "Invalor  Varchar(2))"
            End If

            ' This is the last block here too: a False return skips only the Access refresh.
            If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.bdOpenDynaset, glbPlataforma) Then Exit Sub

            If glbPlataforma = TipoPlataforma.MSAccess Then
                glbDatabase.TableDefs.Refresh()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Creates PELDEVEXUnidadeOrcamentaria; cdOrgao is added to it later by AtualizaCodigoOrgaoPELDEVEX.
    ''' </summary>
    Private Sub AtualizaUnidadeOrçamentariaPELDEVEX()

        On Error Resume Next

        ' cdOrganograma is NOT NULL only on SQL Server, and cdLotacao is free text of up to 50
        ' characters. No key is declared, so one cdOrganograma value may appear in several rows.
        If Not AuditaBaseDados("GP", "PELDEVEXUnidadeOrcamentaria", " ", " ", 0) Then
            If glbPlataforma = TipoPlataforma.MSSQL Then
                glbSQL = "CREATE TABLE PELDEVEXUnidadeOrcamentaria ("
                glbSQL &= "cdOrganograma SMALLINT NOT NULL, "
                glbSQL &= "cdLotacao VARCHAR(50), "
                glbSQL &= "CdUnidade SMALLINT)"
            Else
                glbSQL = "CREATE TABLE PELDEVEXUnidadeOrcamentaria ("
                glbSQL &= "cdOrganograma INTEGER, "
                glbSQL &= "cdLotacao TEXT(50), "
                glbSQL &= "CdUnidade INTEGER)"
            End If


            If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.bdOpenDynaset, glbPlataforma) Then Exit Sub

            If glbPlataforma = TipoPlataforma.MSAccess Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

    End Sub

    Private Sub AtualizaEntidadePELDEVEX()

        On Error Resume Next

        ' Creates PELDEVEXEntidade with one nullable column and no key, so the same cdEntidade can be
        ' stored more than once.
        If Not AuditaBaseDados("GP", "PELDEVEXEntidade", " ", " ", 0) Then
            If glbPlataforma = TipoPlataforma.MSSQL Then
                glbSQL = "CREATE TABLE PELDEVEXEntidade ("
                glbSQL &= "cdEntidade SMALLINT)"
            Else
                glbSQL = "CREATE TABLE PELDEVEXEntidade ("
                glbSQL &= "cdEntidade INTEGER)"
            End If

            If Not supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.bdOpenDynaset, glbPlataforma) Then Exit Sub

            If glbPlataforma = TipoPlataforma.MSAccess Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds cdOrgao to PELDEVEXUnidadeOrcamentaria. Access DDL takes ADD COLUMN, while SQL Server's
    ''' ALTER TABLE takes ADD without COLUMN, hence the branch. The column is nullable, so existing
    ''' rows get NULL.
    ''' </summary>
    Private Sub AtualizaCodigoOrgaoPELDEVEX()
        ' The third argument names a column, so this asks whether cdOrgao exists inside the table
        ' rather than whether the table exists. Once the column is present, running the step again
        ' builds no SQL.
        If Not AuditaBaseDados("GP", "PELDEVEXUnidadeOrcamentaria", "cdOrgao", "", 0) Then
            If glbPlataforma = TipoPlataforma.MSAccess Then
                glbSQL = "ALTER TABLE PELDEVEXUnidadeOrcamentaria ADD COLUMN cdOrgao SMALLINT"
            Else
                glbSQL = "ALTER TABLE PELDEVEXUnidadeOrcamentaria ADD cdOrgao SMALLINT NULL "
            End If

            ' The return value is ignored. If the ALTER fails, the column stays absent, the column
            ' check still fails, and the next run sends the same ALTER again.
            supCreateRecordset(glbSQL, TipoBanco.tpBanco, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.bdOpenDynaset, glbPlataforma)
        End If
    End Sub

    ''' <summary>
    ''' Adds qtHorasPlantao to PELDEVEXFrequenciaCarga, with the same platform split as
    ''' AtualizaCodigoOrgaoPELDEVEX. Existing rows get NULL.
    ''' </summary>
    Private Sub AtualizaQuantidadePlantaoPELDEVEX()
        If Not AuditaBaseDados("GP", "PELDEVEXFrequenciaCarga", "qtHorasPlantao", "", 0) Then
            If glbPlataforma = TipoPlataforma.MSAccess Then
                glbSQL = "ALTER TABLE PELDEVEXFrequenciaCarga ADD COLUMN qtHorasPlantao SMALLINT"
            Else
                glbSQL = "ALTER TABLE PELDEVEXFrequenciaCarga ADD qtHorasPlantao SMALLINT NULL "
            End If

            ' As with cdOrgao, a failed ALTER is not reported here; the column check brings the
            ' attempt back on the next run.
            supCreateRecordset(glbSQL, TipoBanco.tpBanco, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.bdOpenDynaset, glbPlataforma)
        End If
    End Sub

    ''' <summary>
    ''' Creates the cargo-to-regime table with a surrogate PKID and no seed rows. There is no
    ''' platform branch and no On Error Resume Next. The one DDL text, with IDENTITY, CLUSTERED and
    ''' bracketed constraint names, is sent as it stands.
    ''' </summary>
    Private Sub CriaTabelaPELDEVEXCargoRegimeJuridico()
        If AuditaBaseDados("GP", "PELDEVEXCargoRegimeJuridico", "", "", 0) = False Then
            ' glbSQL still holds the previous step's statement, and every line below appends with
            ' &=. The reset keeps that old text from being prefixed to this CREATE.
            glbSQL = ""
            glbSQL &= " CREATE TABLE PELDEVEXCargoRegimeJuridico                            "
            glbSQL &= " (                                                               "
            ' IDENTITY(1,1) numbers rows itself: the first row inserted gets PKID 1, the next gets
            ' 2, and so on. Inserts therefore never supply PKID.
            glbSQL &= "  PKID int IDENTITY(1,1),                                        "
            glbSQL &= "  CdCargo int,                                                   "
            glbSQL &= "  CdRegimeJuridicoCargoTC int,                                   "
            glbSQL &= "  CdGrauInstrucaoTC int,                                         "
            glbSQL &= "  CONSTRAINT [PK_PELDEVEXCargoRegimeJuridico] PRIMARY KEY CLUSTERED  "
            glbSQL &= "  (                                                              "
            glbSQL &= "  PKID ASC                                                       "
            glbSQL &= "  ),                                                             "
            ' The unique pair allows one cargo under several regimes but each pairing only once.
            ' For example, (CdCargo 10, regime 1) and (10, 2) can coexist, while a second (10, 1)
            ' is refused by the server.
            glbSQL &= "  CONSTRAINT [UQ_PELDEVEXCargoRegimeJuridico] UNIQUE NONCLUSTERED    "
            glbSQL &= "  (                                                              "
            glbSQL &= "  CdCargo, CdRegimeJuridicoCargoTC                               "
            glbSQL &= "  )                                                              "
            glbSQL &= " )                                                               "
            ' The result is ignored. If the CREATE fails, the table is still missing, so the next
            ' run's check builds and sends it again.
            supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                       TipoRecordset.bdOpenDynaset, glbPlataforma)
        End If
    End Sub

    ''' <summary>
    ''' Creates the catalogue of TC pay-item codes and fills it in the same run. PKID is an identity
    ''' surrogate. CdVerba is the code that PELDEVEXVerbasGPTC.CDVerbaTC is joined on in
    ''' AtualizaTabelaPELDEVEXVerbasGPTC.
    ''' </summary>
    Private Sub CriaTabelaPELDEVEXVerbas()
        If AuditaBaseDados("GP", "PELDEVEXVerbas", "", "", 0) = False Then
            glbSQL = ""
            glbSQL &= " CREATE TABLE PELDEVEXVerbas                             "
            glbSQL &= " (                                                   "
            glbSQL &= "  PKID int IDENTITY(1,1),                            "
            glbSQL &= "  CdVerba int,                                       "
            glbSQL &= "  DsVerba VARCHAR(100),                              "
            glbSQL &= "  CdCategoria VARCHAR(100),                          "
            glbSQL &= "  CdNatureza VARCHAR(100),                           "
            glbSQL &= "  CONSTRAINT [PK_PELDEVEXVerbas] PRIMARY KEY CLUSTERED   "
            glbSQL &= "  (                                                  "
            glbSQL &= "  PKID ASC                                           "
            glbSQL &= "  ),                                                 "
            glbSQL &= "  CONSTRAINT [UQ_PELDEVEXVerbas] UNIQUE NONCLUSTERED     "
            glbSQL &= "  (                                                  "
            glbSQL &= "  CdVerba                                            "
            glbSQL &= "  )                                                  "
            glbSQL &= " )                                                   "
            ' The CREATE result is not checked before the seeding below runs.
            supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                       TipoRecordset.bdOpenDynaset, glbPlataforma)

            ' The seeding is inside the existence check, so the list is written only in the run
            ' that creates the table. UQ_PELDEVEXVerbas on CdVerba would reject a second insert of any
            ' code.
            PopulaTabelaPELDEVEXVerbas()
        End If
    End Sub

    ''' <summary>
    ''' Writes 44 fixed rows, one statement each. Every return value is ignored, so a rejected row
    ''' does not stop the rest. With UQ_PELDEVEXVerbas, a code already present is refused while the
    ''' remaining codes still go in. CdCategoria and CdNatureza get a single letter each, although
    ''' both columns allow 100 characters.
    ''' </summary>
    Private Sub PopulaTabelaPELDEVEXVerbas()
        ' Codes 1 to 30 all carry category 'P'. Their nature is 'R', except codes 11 to 14, 24 to
        ' 28 and 30, which get 'I'.
        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(1  , 'Vencimento Básico/Salário','P','R')          "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(2  , 'Subsídio','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(3  , 'Horas Extras','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(4  , 'Adicional por Tempo de Serviço','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(5  , '13° Salário','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(6  , 'Adicional de Férias','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(7  , 'Sessões Extraordinárias','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(8  , 'Remuneração por Substituição','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(9  , 'Provento/Pensão','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        ' The spaces after the code in VALUES(10    , are whitespace only and do not change the
        ' stored value.
        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(10    , 'Pró-labore/Honorário','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(11    , 'Bolsa Auxílio','P','I') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(12    , 'Vale Transporte','P','I')"
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(13    , 'Vale Alimentação','P','I')"
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(14    , 'Auxílio Saúde','P','I') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(15    , 'Gratificação de Produtividade','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(16    , 'Função Gratificada - FG','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(17    , 'Cargo de Direção - CD','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(18    , 'Adicional Noturno','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(19    , 'Adicional de Insalubridade','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(20    , 'Adicional de Periculosidade','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(21    , 'Jeton','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(22    , 'Comissão','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(23    , 'Descanso Semanal Remunerado','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(24    , 'Abono Pecuniário','P','I') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(25    , 'Licença Prêmio','P','I') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(26    , 'Férias Indenizadas','P','I') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(27    , 'FGTS','P','I') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(28    , 'Multa FGTS','P','I') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(29    , 'Aviso Prévio Trabalhado','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(30    , 'Aviso Prévio Indenizado','P','I') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)


        ' Codes 501 to 508 all get category 'D' and nature 'N'. The ranges between the groups, 31
        ' to 500 and 509 to 700, are left empty by this method.
        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(501   , 'Desconto Previdenciário','D','N') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(502   , 'Desconto IR','D','N') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(503   , 'Desconto de 13°','D','N') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(504   , 'Faltas','D','N') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(505   , 'Horas Atraso','D','N') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(506   , 'Redutor (EC 41/03)','D','N') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(507   , 'Desc. Diferença Pagto a Maior','D','N') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(508   , 'Pensão Alimentícia','D','N') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        ' In this tail, 701 is the only row with category 'N'. Codes 702, 703 and 997 get 'B', 998
        ' gets 'D', and 999 gets 'P'. All of them have nature 'N' except 999, which has 'R'.
        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(701   , 'Previdência Patronal','N','N')"
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(702   , 'Base Previdência','B','N') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(703   , 'Base IRRF','B','N') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(997   , 'Outras Bases','B','N') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(998   , 'Outros Descontos','D','N') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)

        glbSQL = " INSERT INTO PELDEVEXVerbas(CdVerba,DsVerba,CdCategoria,CdNatureza) VALUES(999   , 'Outros Proventos','P','R') "
        supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.bdOpenDynaset, glbPlataforma)
    End Sub

    ''' <summary>
    ''' Creates the empty mapping from GP pay items (CdVerbaGP) to TC codes (CDVerbaTC). The unique
    ''' pair lets one GP item point at several TC codes but stores each pair once: (40, 3) and (40,
    ''' 5) can coexist, while a second (40, 3) is refused.
    ''' </summary>
    Private Sub CriaTabelaPELDEVEXVerbasGPTC()
        If AuditaBaseDados("GP", "PELDEVEXVerbasGPTC", "", "", 0) = False Then
            glbSQL = ""
            glbSQL &= " CREATE TABLE PELDEVEXVerbasGPTC                                 "
            glbSQL &= " (                                                           "
            glbSQL &= "  PKID int IDENTITY(1,1),                                    "
            glbSQL &= "  CdVerbaGP int,                                             "
            glbSQL &= "  CDVerbaTC int,                                             "
            glbSQL &= "  CONSTRAINT [PK_PELDEVEXVerbasGPTC] PRIMARY KEY CLUSTERED       "
            glbSQL &= "  (                                                          "
            glbSQL &= "  PKID ASC                                                   "
            glbSQL &= "  ),                                                         "
            glbSQL &= "  CONSTRAINT [UQ_PELDEVEXVerbasGPTC] UNIQUE NONCLUSTERED         "
            glbSQL &= "  (                                                          "
            glbSQL &= "  CdVerbaGP,CDVerbaTC                                        "
            glbSQL &= "  )                                                          "
            glbSQL &= " )                                                           "
            ' The result is ignored, so a failed CREATE is only retried by the existence check on
            ' the next run.
            supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                       TipoRecordset.bdOpenDynaset, glbPlataforma)
        End If
    End Sub

    ''' <summary>
    ''' Creates the empty mapping between GP and TC contract statuses, built like
    ''' PELDEVEXVerbasGPTC. It has an identity PKID and a unique (CdSituacaoGP, CdSituacaoTC) pair,
    ''' so a GP status may map to several TC statuses but each pair only once.
    ''' </summary>
    Private Sub CriaTabelaPELDEVEXSituacaoContrato()
        If AuditaBaseDados("GP", "PELDEVEXSituacaoContrato", "", "", 0) = False Then
            glbSQL = ""
            glbSQL &= " CREATE TABLE PELDEVEXSituacaoContrato                               "
            glbSQL &= " (                                                               "
            glbSQL &= "  PKID int IDENTITY(1,1),                                        "
            glbSQL &= "  CdSituacaoGP int,                                              "
            glbSQL &= "  CdSituacaoTC int,                                              "
            glbSQL &= "  CONSTRAINT [PK_PELDEVEXSituacaoContrato] PRIMARY KEY CLUSTERED     "
            glbSQL &= "  (                                                              "
            glbSQL &= "  PKID ASC                                                       "
            glbSQL &= "  ),                                                             "
            glbSQL &= "  CONSTRAINT [UQ_PELDEVEXSituacaoContrato] UNIQUE NONCLUSTERED       "
            glbSQL &= "  (                                                              "
            glbSQL &= "  CdSituacaoGP,CdSituacaoTC                                      "
            glbSQL &= "  )                                                              "
            glbSQL &= " )                                                               "
            supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                       TipoRecordset.bdOpenDynaset, glbPlataforma)
        End If
    End Sub

    ''' <summary>
    ''' Adds the category, nature and law-number columns to PELDEVEXVerbasGPTC. Then, once, it copies
    ''' category and nature into each mapping row from the PELDEVEXVerbas row that its TC code points
    ''' at.
    ''' </summary>
    Private Sub AtualizaTabelaPELDEVEXVerbasGPTC()
        ' rsSQL holds the join result that drives the update loop. stSQL is a local string, so the
        ' query and the UPDATE text for each row are built without going through glbSQL.
        Dim rsSQL As DAORecordset = Nothing
        Dim stSQL As String = ""

        ' Each of the three columns is checked and added on its own, so a table that already has
        ' CdCategoria still receives CdNatureza and NrLeiVerba. All three are added as
        ' VARCHAR(100) and start as NULL on existing rows.
        If AuditaBaseDados("GP", "PELDEVEXVerbasGPTC", "CdCategoria", "", 0) = False Then
            glbSQL = " ALTER TABLE PELDEVEXVerbasGPTC ADD COLUMN CdCategoria VARCHAR(100)"
            supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                       TipoRecordset.bdOpenDynaset, glbPlataforma)
        End If

        If AuditaBaseDados("GP", "PELDEVEXVerbasGPTC", "CdNatureza", "", 0) = False Then
            glbSQL = " ALTER TABLE PELDEVEXVerbasGPTC ADD COLUMN CdNatureza VARCHAR(100)"
            supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                       TipoRecordset.bdOpenDynaset, glbPlataforma)
        End If

        ' The copy below sits inside this block, so it runs only in the call that adds NrLeiVerba.
        ' Once the column exists, later runs never copy again, even for mappings added afterwards.
        If AuditaBaseDados("GP", "PELDEVEXVerbasGPTC", "NrLeiVerba", "", 0) = False Then
            glbSQL = " ALTER TABLE PELDEVEXVerbasGPTC ADD COLUMN NrLeiVerba VARCHAR(100)"
            supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                       TipoRecordset.bdOpenDynaset, glbPlataforma)

            ' Row 999 of PELDEVEXVerbas is set to nature 'R', the value PopulaTabelaPELDEVEXVerbas seeds
            ' for it, before any mapping copies its values.
            glbSQL = " UPDATE PELDEVEXVerbas SET CdNatureza = 'R' WHERE CdVerba = 999"
            supCreateRecordset(glbSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                       TipoRecordset.bdOpenDynaset, glbPlataforma)

            ' Both joins are LEFT. Every VERBA row therefore appears once for each of its mapping
            ' rows, or once with NULL mapping columns when it has none. TV supplies the seeded
            ' category and nature of the TC code that the mapping points at.
            stSQL = " SELECT V.CDVERBA,"
            stSQL &= "        V.DSVERBA,"
            stSQL &= "        V.TpCategoria,"
            stSQL &= "        TCE.NrLeiVerba,"
            stSQL &= "        TCE.CDVerbaTC,"
            stSQL &= "        TV.CdCategoria,"
            stSQL &= "        TV.CdNatureza"
            stSQL &= " FROM   VERBA V"
            stSQL &= "        LEFT JOIN PELDEVEXVerbasGPTC TCE"
            stSQL &= "               ON TCE.CdVerbaGP = V.CdVerba"
            stSQL &= "        LEFT JOIN PELDEVEXVerbas TV"
            stSQL &= "               ON TV.CdVerba = TCE.CDVerbaTC"
            stSQL &= " ORDER  BY CDVERBA"

            ' A failed query ends the method with the three columns added but nothing copied.
            ' Because NrLeiVerba now exists, later runs do not retry the copy.
            If supCreateRecordset(stSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      TipoRecordset.bdOpenSnapshot, glbPlataforma, rsSQL) = False Then
                Exit Sub
            End If
            ' Trace: GP item 40 mapped to TC code 3 picks up TV's 'P' and 'R', so its UPDATE sets
            ' CdCategoria 'P' and CdNatureza 'R' on the mapping rows with CdVerbaGP 40. GP item 41
            ' has no mapping, so its values come through as NULL and become empty strings, and its
            ' UPDATE matches no row.
            Do While rsSQL.EOF = False
                stSQL = " Update PeldeVexVerbasGPTC"
                ' Appending "" gives Replace a string even when the column is NULL. Doubling each
                ' single quote keeps a value such as A'B from closing the SQL literal early,
                ' because it is written as A''B.
                stSQL &= " SET    CdCategoria = '" & Replace(rsSQL("CdCategoria").Value & "", "'", "''") & "'"
                ' NrLeiVerba is set to 0 only for GP items whose TpCategoria is "F". For every
                ' other item the column is left out of the UPDATE and keeps the NULL it was given
                ' when it was just added.
                If rsSQL("TpCategoria").Value = "F" Then
                    stSQL &= ",    NrLeiVerba = 0"
                End If
                stSQL &= ",       CdNatureza = '" & Replace(rsSQL("CdNatureza").Value & "", "'", "''") & "'"

                ' The filter is CdVerbaGP alone. A GP item with two mapping rows therefore gets
                ' two UPDATEs, each writing to both rows, and both end with the values of
                ' whichever result row is processed last.
                stSQL &= " Where CdVerbaGP = " & rsSQL("cdVerba").Value
                ' A failed UPDATE ends the method, and the mapping rows not yet reached keep NULL
                ' category and nature.
                If supCreateRecordset(stSQL, TipoBanco.tpBancoDados, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.bdOpenDynaset, glbPlataforma) = False Then
                    Exit Sub
                End If
                ' Advancing the cursor is what lets EOF turn True and end the loop after the last
                ' row.
                rsSQL.MoveNext()
            Loop

            rsSQL.Close()

        End If
    End Sub

    ''' <summary>
    ''' Sends the CREATE on every call, without any existence check, and does not examine what
    ''' supExecutaSQL reports. All three columns are NOT NULL and no key is declared. Each row must
    ''' therefore supply CdVerba, TipoSomatorio and a CampoFichaFinanceira of at most three
    ''' characters, and identical rows are accepted.
    ''' </summary>
    Private Sub CriarTabelaDeParaPessoalAtivoSomatorioVerbas()
        supExecutaSQL(
            "CREATE TABLE PELDEVEXDeParaPessoalAtivoSomatorioVerbas(
    CdVerba integer NOT NULL,
    TipoSomatorio smallint NOT NULL,
    CampoFichaFinanceira varchar(3) NOT NULL
)", TipoBanco.tpBancoDados, glbDatabaseEmpresaODBC)
    End Sub

End Class
