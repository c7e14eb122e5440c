' Brings a company database up to the SEFIP history layout. It creates three history tables, adds
' link columns and an identity PKID to the existing SEFIPMovimento and SEFIPHISTORICO tables, and
' builds their indexes. Each block runs only when its AuditaBaseDados check returns False, and
' every DDL or DML step goes through supCreateRecordset. If a step fails, the SQL and the error
' text are written to locFile, glbRelatorioCancelado is set, and the routine exits, so no later
' step runs. The final block uses the shared SEFIP_EMPRESA table to track which companies have
' been converted; when none remain it reorganizes the records and drops that table.
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports VBA = VBLibrary.VB6.Support
Imports VBLibrary.AssistDAO
Imports VBLibrary.ClassErro
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUARQUIVO
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUTI
Imports SULibrary.modSUVARIAVEIS
Imports SULibrary.modSUSQL
Imports GP.modRHVariaveisGlobais
Imports GP.modSQLComum
Imports GP.modSQLSefip

Partial Module CalculationTableSchema

    ''' <summary>
    ''' The steps run strictly in order: the competency table first, then the per-company table, the
    ''' complementary-sheet table, the SEFIPMovimento columns, the SEFIPHISTORICO columns, and last
    ''' the conversion bookkeeping. An early Exit Sub therefore leaves every later step undone until
    ''' the next run.
    ''' </summary>
    Private Sub subAlteraTabelasHistoricoSEFIP()

        Dim vcRec As DAORecordset
        Dim strSql As String

        strSql = ""

        Try

            ' The whole competency block, including the one-time seeding of SEFIP_EMPRESA, is
            ' skipped when this check returns True.
            If Not AuditaBaseDados("GP", "SEFIP_HISTORICO_COMPETENCIA", "", "", 0) Then

                ' SEFIP_EMPRESA is checked under "GPG" and built through glbDataBaseODBC with no
                ' DAO database. The company-level tables are checked under "GP" and built through
                ' glbDataBaseEmpresa and glbDatabaseEmpresaODBC.
                If Not AuditaBaseDados("GPG", "SEFIP_EMPRESA", "", "", 0) Then

                    ' One row per company with two flag columns. FL_CONVERSAO is what the final
                    ' block tests to decide when every company has been converted.
                    strSql = "CREATE TABLE SEFIP_EMPRESA ("
                    strSql = strSql & " PKID BIGINT IDENTITY (1,1) NOT NULL, "
                    strSql = strSql & " CD_EMPRESA SMALLINT NOT NULL, "
                    strSql = strSql & " FL_AGRUPADORA SMALLINT, "
                    strSql = strSql & " FL_CONVERSAO SMALLINT)"

                    ' Only the creation of SEFIP_EMPRESA logs a failure and cancels; the company
                    ' read below just exits on failure without setting glbRelatorioCancelado.
                    If Not supCreateRecordset(strSql, 512, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                        VB6FileMethods.FilePrintLine6(locFile, strSql)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                        Exit Sub

                    End If

                    ' The company list is read from RolEmpresas through the company connection,
                    ' ordered by code. Each code is then handed to
                    ' subAlimentaEmpresasAgrupadasSEFIP, which is expected to fill SEFIP_EMPRESA.
                    strSql = "SELECT cdEmpresa FROM RolEmpresas order by cdEmpresa"
                    If Not supCreateRecordset(strSql, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, vcRec) Then
                        Exit Sub
                    End If

                    ' With no rows in RolEmpresas the loop does nothing, and SEFIP_EMPRESA stays
                    ' empty.
                    Do While Not vcRec.EOF

                        subAlimentaEmpresasAgrupadasSEFIP(vcRec("cdEmpresa").Value)

                        vcRec.MoveNext()

                    Loop

                End If

                ' Each row identifies one generated return by year, month, the 13th-salary flag
                ' and the rectification number. Layout, filter option, generation and update times
                ' and status are stored alongside.
                strSql = "CREATE TABLE SEFIP_HISTORICO_COMPETENCIA"
                strSql = strSql & "   ("
                strSql = strSql & "      PKID               BIGINT IDENTITY(1, 1) NOT NULL,"
                strSql = strSql & "      NR_ANO_COMPETENCIA SMALLINT NOT NULL,"
                strSql = strSql & "      NR_MES_COMPETENCIA SMALLINT NOT NULL,"
                strSql = strSql & "      FL_COMPETENCIA_13  SMALLINT NOT NULL,"
                strSql = strSql & "      NR_RETIFICADORA    SMALLINT NOT NULL,"
                strSql = strSql & "      CD_LAYOUT          SMALLINT NOT NULL,"
                strSql = strSql & "      FL_OPCAO_FILTRAGEM VARCHAR(1) NULL, "
                strSql = strSql & "      DT_GERACAO         DATETIME NULL,"
                strSql = strSql & "      DT_ATUALIZACAO     DATETIME NULL,"
                strSql = strSql & "      FL_SITUACAO        SMALLINT NULL "
                strSql = strSql & "   )"

                ' The table, its primary key and its unique index are three separate statements. A
                ' failure after CREATE TABLE leaves the table without the later constraints.
                If Not supCreateRecordset(strSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

                ' The key is added after the table exists, on the PKID identity column, so
                ' references from the other tables point at a single generated number.
                strSql = "ALTER TABLE SEFIP_HISTORICO_COMPETENCIA ADD CONSTRAINT PK_SEFIP_HISTORICO_COMPETENCIA PRIMARY KEY (PKID)"
                If Not supCreateRecordset(strSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

                ' Allows at most one row per combination of year, month, 13th flag and
                ' rectification number. A second insert with all four values equal to an existing
                ' row is rejected, while changing only NR_RETIFICADORA gives a new row.
                strSql = "CREATE UNIQUE INDEX UX_SEFIP_HISTORICO_COMPETENCIA_DTCOMPETENCIA ON SEFIP_HISTORICO_COMPETENCIA"
                strSql = strSql & " (NR_ANO_COMPETENCIA, NR_MES_COMPETENCIA, FL_COMPETENCIA_13, NR_RETIFICADORA) "
                If Not supCreateRecordset(strSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

            End If

            ' This check is independent of the first block, so the per-company table is created
            ' even when the competency table already existed.
            If Not AuditaBaseDados("GP", "SEFIP_HISTORICO_COMPETENCIA_EMPRESA", "", "", 0) Then

                ' Links a competency row (FK_SEFIP_HISTORICO_COMPETENCIA) to a company code and a
                ' complementary payroll enabling sequence.
                strSql = "CREATE TABLE SEFIP_HISTORICO_COMPETENCIA_EMPRESA"
                strSql = strSql & "   ("
                strSql = strSql & "      PKID                               BIGINT IDENTITY(1, 1) NOT NULL,"
                strSql = strSql & "      FK_SEFIP_HISTORICO_COMPETENCIA     BIGINT NOT NULL,"
                strSql = strSql & "      CD_EMPRESA                         SMALLINT NOT NULL, "
                strSql = strSql & "      SQ_HABILITACAO_FOLHA_COMPLEMENTAR  SMALLINT NOT NULL "
                strSql = strSql & "   )"
                If Not supCreateRecordset(strSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

                strSql = "ALTER TABLE SEFIP_HISTORICO_COMPETENCIA_EMPRESA ADD CONSTRAINT PK_SEFIP_HISTORICO_COMPETENCIA_EMPRESA PRIMARY KEY (PKID)"
                If Not supCreateRecordset(strSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

                ' Each company can appear at most once per competency row; the sequence column is
                ' not part of the key.
                strSql = "CREATE UNIQUE INDEX UX_SEFIP_HISTORICO_COMPETENCIA_EMPRESA_CD_EMPRESA ON SEFIP_HISTORICO_COMPETENCIA_EMPRESA("
                strSql = strSql & " FK_SEFIP_HISTORICO_COMPETENCIA, CD_EMPRESA) "

                If Not supCreateRecordset(strSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

            End If

            ' Records, for one SEFIPMovimento row (FK_SEFIPMOVIMENTO), a calculation type and an
            ' enabling sequence.
            If Not AuditaBaseDados("GP", "SEFIP_HISTORICO_COMPETENCIA_FICHA_COMP", "", "", 0) Then

                strSql = "CREATE TABLE SEFIP_HISTORICO_COMPETENCIA_FICHA_COMP ("
                strSql = strSql & " PKID                          BIGINT IDENTITY (1,1) NOT NULL, "
                strSql = strSql & " TP_CALCULO                    SMALLINT NOT NULL, "
                strSql = strSql & " SQ_HABILITACAO                SMALLINT NOT NULL, "
                strSql = strSql & " FK_SEFIPMOVIMENTO             BIGINT NOT NULL"
                strSql = strSql & "   )"

                If Not supCreateRecordset(strSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

                strSql = "ALTER TABLE SEFIP_HISTORICO_COMPETENCIA_FICHA_COMP ADD CONSTRAINT PK_SEFIP_HISTORICO_COMPETENCIA_FICHA_COMP PRIMARY KEY (PKID)"
                If Not supCreateRecordset(strSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

                ' A movement row may hold several entries, but at most one per pair of calculation
                ' type and sequence.
                strSql = "CREATE UNIQUE INDEX UX_SEFIP_HISTORICO_COMPETENCIA_FICHA_COMP ON SEFIP_HISTORICO_COMPETENCIA_FICHA_COMP ("
                strSql = strSql & " FK_SEFIPMOVIMENTO, TP_CALCULO, SQ_HABILITACAO) "

                If Not supCreateRecordset(strSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

            End If

            ' The guard tests for the PKID column, which is added third below. Until that ALTER
            ' succeeds, the whole block is attempted again on the next run.
            If Not AuditaBaseDados("GP", "SEFIPMovimento", "PKID", "", 0) Then


                ' The new link columns are nullable and get no default, so existing rows hold NULL
                ' until the UPDATE below.
                strSql = "ALTER TABLE SEFIPMovimento ADD COLUMN FK_SEFIP_HISTORICO_COMPETENCIA BIGINT "

                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

                strSql = "ALTER TABLE SEFIPMovimento ADD COLUMN FK_SEFIP_HISTORICO_COMPETENCIA_EMPRESA BIGINT"

                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

                ' Adding an identity column numbers the existing rows from 1 upward, giving each
                ' movement row the key that SEFIPHISTORICO.FK_SEFIPMOVIMENTO and the
                ' complementary-sheet table refer to.
                strSql = "ALTER TABLE SEFIPMovimento ADD PKID BIGINT IDENTITY (1,1) NOT NULL"

                If Not supCreateRecordset(strSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

                ' With no WHERE clause, every existing movement row gets 0 in both links. An
                ' identity starting at 1 never produces 0, so these rows match no competency or
                ' per-company row.
                strSql = "UPDATE SEFIPMovimento SET "
                strSql = strSql & " FK_SEFIP_HISTORICO_COMPETENCIA = 0, "
                strSql = strSql & " FK_SEFIP_HISTORICO_COMPETENCIA_EMPRESA = 0 "

                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If


                ' This index is not unique despite its UX_ prefix. It leads with the two links, so
                ' rows of one competency and company are found together, then narrowed by the
                ' employee and register columns.
                strSql = "CREATE INDEX UX_SEFIPMOvimento_REGISTRO ON SEFIPMovimento(FK_SEFIP_HISTORICO_COMPETENCIA, FK_SEFIP_HISTORICO_COMPETENCIA_EMPRESA, cdMatricula, sqContrato, tpRegistro, cdModalidade, cdChave) "

                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

            End If

            ' The same pattern as SEFIPMovimento, again guarded by the presence of PKID, with one
            ' extra link back to the movement row.
            If Not AuditaBaseDados("GP", "SEFIPHISTORICO", "PKID", "", 0) Then

                strSql = "ALTER TABLE SEFIPHISTORICO ADD COLUMN FK_SEFIP_HISTORICO_COMPETENCIA BIGINT"

                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

                strSql = "ALTER TABLE SEFIPHISTORICO ADD COLUMN FK_SEFIP_HISTORICO_COMPETENCIA_EMPRESA BIGINT"

                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

                ' FK_SEFIPMOVIMENTO ties a history row to the PKID generated for SEFIPMovimento in
                ' the previous block.
                strSql = "ALTER TABLE SEFIPHISTORICO ADD COLUMN FK_SEFIPMOVIMENTO BIGINT"

                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

                ' PKID is added after the three link columns, so the guard stays False until all
                ' of them exist.
                strSql = "ALTER TABLE SEFIPHISTORICO ADD PKID BIGINT IDENTITY (1,1) NOT NULL "

                If Not supCreateRecordset(strSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

                ' Every existing history row gets 0 in all three links; 0 is never an identity
                ' value, so these rows stay unlinked.
                strSql = "UPDATE SEFIPHISTORICO SET "
                strSql = strSql & " FK_SEFIP_HISTORICO_COMPETENCIA = 0, "
                strSql = strSql & " FK_SEFIP_HISTORICO_COMPETENCIA_EMPRESA = 0, "
                strSql = strSql & " FK_SEFIPMOVIMENTO = 0 "

                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

                strSql = "CREATE INDEX UX_SEFIPHISTORICO_REGISTRO ON SEFIPHISTORICO(FK_SEFIP_HISTORICO_COMPETENCIA, FK_SEFIP_HISTORICO_COMPETENCIA_EMPRESA, cdMatricula, sqContrato, tpRegistro, cdModalidade, cdChave) "
                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

                ' A separate non-unique index lets history rows be looked up by the movement row
                ' they belong to.
                strSql = "CREATE INDEX UX_SEFIPHISTORICO_SEFIPMOVIMENTO ON SEFIPHISTORICO(FK_SEFIPMovimento) "

                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                    VB6FileMethods.FilePrintLine6(locFile, strSql)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub

                End If

            End If


            ' This block runs on every call while SEFIP_EMPRESA exists, whether or not the steps
            ' above did anything.
            If AuditaBaseDados("GPG", "SEFIP_EMPRESA", "", "", 0) Then

                ' Marks the current company (glbCdEmpresa) as converted. The code is concatenated
                ' straight into the SQL text.
                strSql = "UPDATE SEFIP_EMPRESA SET fl_conversao = -1 WHERE CD_EMPRESA = " & glbCdEmpresa

                ' Not True gives False, which equals 0, so the branch runs when the update
                ' succeeds. A failed update skips the rest silently.
                If (Not supCreateRecordset(strSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then

                    ' Looks for any company still marked 0. Rows with NULL in FL_CONVERSAO do not
                    ' match = 0, so they do not hold back the drop.
                    strSql = "SELECT TOP 1 CD_EMPRESA FROM sefip_empresa WHERE  FL_CONVERSAO = 0"

                    If (Not supCreateRecordset(strSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, vcRec)) = 0 Then

                        ' If rows for companies 1, 2 and 3 start at 0 and company 1 runs, row 2 is
                        ' found and nothing more happens. When company 3 later runs after 1 and 2,
                        ' no row is found and the cleanup below proceeds.
                        If vcRec.EOF Then

                            vcRec.Close()

                            ' The table is dropped only when funOrganizaRegistrosSEFIPEmpresas
                            ' returns True. Otherwise SEFIP_EMPRESA stays, and the same check
                            ' repeats on the next call.
                            If funOrganizaRegistrosSEFIPEmpresas() Then

                                strSql = "DROP TABLE SEFIP_EMPRESA"

                                ' The result of the drop does not affect flow: nothing is logged
                                ' and glbRelatorioCancelado is left unchanged either way.
                                If Not supCreateRecordset(strSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                                End If

                            End If
                        Else

                            vcRec.Close()

                        End If

                    End If
                End If

            End If

        Catch ex As Exception

            ' On an exception the translated error is shown in a message box. Unlike the logged
            ' failures, this path writes nothing to locFile and does not set
            ' glbRelatorioCancelado.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), MB_ICONERROR)

        End Try

    End Sub

End Module
