' Brings a payroll database schema up to date with tables and columns for project tracking and
' with a lookup table of INSS benefit species. Each step first asks AuditaBaseDados whether a
' table or column is present, and builds SQL in the shared glbSQL only when it is not. The SQL
' then runs through supCreateRecordset. On a failure, the statement and the error text go to
' locFile and glbRelatorioCancelado is set, and most steps still go on to the next statement. A
' table's CREATE always comes before the ALTER that adds its primary key, because the constraint
' needs the table to exist.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary.VB6FileMethods

Partial Module AbsenceIntervalMigration



    ''' <summary>
    ''' Runs the project schema steps in a fixed order against the company database
    ''' (glbDataBaseEmpresa), then registers process type 35 in the database opened through
    ''' glbDataBase. It sets glbRelatorioCancelado on errors but never resets it, so a caller reads
    ''' the flag afterwards to learn whether any step failed.
    ''' </summary>
    Public Sub AtualizaTabelasProjetoFinep()

        ' Projeto is created only when AuditaBaseDados returns False for it; table checks pass a
        ' blank column argument, while column checks such as the one below pass the column name.
        If Not AuditaBaseDados("GP", "Projeto", " ", " ", 0) Then
            glbSQL = "CREATE TABLE Projeto ("
            glbSQL = glbSQL & "cdProjeto SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsProjeto VARCHAR(50),"
            glbSQL = glbSQL & "cdContabilProjeto FLOAT)"
            ' On failure the statement and Err.Number with its text are written to locFile and the
            ' run is marked cancelled. Execution continues, so the ALTER below then fails as well
            ' and logs its own entry.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The primary key is added in a separate statement, so it only succeeds if the CREATE
            ' above did.
            glbSQL = "ALTER TABLE  Projeto WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_Projeto PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdProjeto)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        ' Adds the flag column to InstalacaoGeral only if AuditaBaseDados does not find it there,
        ' so a later run skips both the ALTER and the backfill.
        If Not AuditaBaseDados("GP", "InstalacaoGeral", "inProjetoAtualizado", " ", 0) Then

            glbSQL = "Alter Table InstalacaoGeral add column inProjetoAtualizado SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Existing rows get 0 in the new column instead of NULL. The & 0 just appends the
            ' digit, which gives "update InstalacaoGeral set inProjetoAtualizado =0".
            glbSQL = "update InstalacaoGeral set inProjetoAtualizado =" & 0
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        If Not AuditaBaseDados("GP", "ProjetoMovimento", " ", " ", 0) Then

            glbSQL = "CREATE TABLE ProjetoMovimento ("
            glbSQL = glbSQL & "cdMatricula INTEGER NOT NULL,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdProjeto SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtCompetencia DATETIME NOT NULL,"
            glbSQL = glbSQL & "vlGerado DOUBLE,"
            glbSQL = glbSQL & "vlInformado DOUBLE)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE  ProjetoMovimento WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ProjetoMovimento PRIMARY KEY CLUSTERED "
            ' With a four-part key there is one row per cdMatricula, sqContrato, cdProjeto and
            ' dtCompetencia, so a repeated insert for the same employee contract, project and date
            ' is rejected.
            glbSQL = glbSQL & "(cdMatricula,sqContrato,cdProjeto,dtCompetencia)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        ' Links a project to a verba with a start date. The key allows the same project and verba
        ' pair again only with a different dtInicioValidade.
        If Not AuditaBaseDados("GP", "ProjetoVerba", " ", " ", 0) Then

            glbSQL = "CREATE TABLE ProjetoVerba ("
            glbSQL = glbSQL & "cdProjeto SMALLINT NOT NULL,"
            glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dtInicioValidade DATETIME NOT NULL)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE  ProjetoVerba WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ProjetoVerba PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdProjeto,cdVerba,dtInicioValidade)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        ' MovimentoContabilidade is never created here, unlike the tables above. Its columns are
        ' added only when the table itself is found, and each column is checked on its own, so a
        ' run that added only one of them is completed later.
        If AuditaBaseDados("GP", "MovimentoContabilidade", " ", " ", 0) Then
            If Not AuditaBaseDados("GP", "MovimentoContabilidade", "cdProjeto", " ", 0) Then
                glbSQL = "Alter Table MovimentoContabilidade add column cdProjeto SMALLINT"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                ' The backfill follows the ALTER directly; if the ALTER failed, this update fails
                ' too and logs a second error.
                glbSQL = "update MovimentoContabilidade set cdProjeto =" & 0
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
            End If
            ' Declared DOUBLE here, while Projeto declares its cdContabilProjeto as FLOAT.
            If Not AuditaBaseDados("GP", "MovimentoContabilidade", "cdContabilProjeto", " ", 0) Then
                glbSQL = "Alter Table MovimentoContabilidade add column cdContabilProjeto DOUBLE"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                glbSQL = "update MovimentoContabilidade set cdContabilProjeto =" & 0
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
            End If
        End If

        ' The same two-column step as for MovimentoContabilidade, applied to
        ' MovimentoContabilidadeProv.
        If AuditaBaseDados("GP", "MovimentoContabilidadeProv", " ", " ", 0) Then
            If Not AuditaBaseDados("GP", "MovimentoContabilidadeProv", "cdProjeto", " ", 0) Then
                glbSQL = "Alter Table MovimentoContabilidadeProv add column cdProjeto SMALLINT"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                glbSQL = "update MovimentoContabilidadeProv set cdProjeto =" & 0
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
            End If
            If Not AuditaBaseDados("GP", "MovimentoContabilidadeProv", "cdContabilProjeto", " ", 0) Then
                glbSQL = "Alter Table MovimentoContabilidadeProv add column cdContabilProjeto DOUBLE"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                glbSQL = "update MovimentoContabilidadeProv set cdContabilProjeto =" & 0
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
            End If
        End If

        'cria Tabela ProjetoFichaFinanceira
        If Not AuditaBaseDados("GP", "ProjetoFichaFinanceira", " ", " ", 0) Then
            ' SELECT INTO creates ProjetoFichaFinanceira with the columns of FichaFinanceira. The
            ' cdMatricula = -1 filter limits the copy to at most one row with that value, so the
            ' table gets the structure without the regular payroll rows.
            glbSQL = "Select Top 1 * into ProjetoFichaFinanceira from FichaFinanceira WITH(NOLOCK) where cdMatricula = -1"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE ProjetoFichaFinanceira WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_ProjetoFichaFinanceira PRIMARY KEY CLUSTERED "
            ' The key copies the seven columns of the payroll rows, so one entry exists per
            ' competence, calculation type, habilitation, employee contract, verba and
            ' rectification flag.
            glbSQL = glbSQL & "(dtCompetencia,tpCalculo,sqHabilitacao,cdMatricula,sqContrato,cdVerba,inRetificacao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                ' A failure on this key ends the whole routine, which skips the index below and
                ' the TipoProcesso step. Every other failure in this routine carries on to the
                ' next statement.
                Exit Sub
            End If

            ' A second index leads with cdMatricula and sqContrato, next to the clustered key that
            ' leads with dtCompetencia, so lookups by employee have a matching index.
            glbSQL = "Create Index ChProjetoFichMatric on ProjetoFichaFinanceira(cdMatricula,sqContrato,dtCompetencia,tpCalculo,sqHabilitacao,cdVerba,inRetificacao)"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        ' Runs on every call without an AuditaBaseDados check, against glbDataBase rather than the
        ' company database.
        glbSQL = "Select * from TipoProcesso where cdTipoProcesso = 35"
        ' A failed select is not logged. The code reads glbSnapShot right after this call, so it
        ' relies on the call leaving the query result there.
        If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, 2, glbPlataforma) Then

        End If
        ' EOF means no row with code 35 exists yet, so the insert runs only then and repeated
        ' calls do not add it again.
        If glbSnapShot.EOF Then
            glbSQL = "Insert Into TipoProcesso (cdTipoProcesso,dsTipoProcesso) values (35,'Verbas por Projeto')"
            ' Insert failures here are neither written to locFile nor flagged in
            ' glbRelatorioCancelado.
            If Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, 4, glbPlataforma) Then
            End If
        End If
        ' The snapshot is closed whether or not the insert ran.
        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Creates and fills the INSS benefit species lookup in glbDataBase, checking it with "GPG"
    ''' instead of "GP". The inserts sit inside the same guard, so rows are added only in the run
    ''' that creates the table, and later runs that find the table add nothing.
    ''' </summary>
    Private Sub CriaTabelaEspecieBeneficio()

        If Not AuditaBaseDados("GPG", "TipoEspecieBeneficioINSS", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TipoEspecieBeneficioINSS ("
            glbSQL = glbSQL & "cdEspecieBeneficioINSS SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsEspecieBeneficioINSS VARCHAR(50) NULL"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, 4, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE  TipoEspecieBeneficioINSS WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_TipoEspecieBeneficioINSS PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "(cdEspecieBeneficioINSS)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            ' As in the project tables, the primary key is a separate statement that depends on
            ' the CREATE above.
            If Not supCreateRecordset(glbSQL, 512, glbDataBase, glbDataBaseODBC, 4, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The fill inserts ignore failures: nothing goes to locFile and glbRelatorioCancelado
            ' stays as it was, so a missing row shows only in the table itself.
            glbSQL = "Insert into TipoEspecieBeneficioINSS (cdEspecieBeneficioINSS, dsEspecieBeneficioINSS) values (31,'Auxílio doença previdenciário')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, 4, glbPlataforma) Then
            End If

            glbSQL = "Insert into TipoEspecieBeneficioINSS (cdEspecieBeneficioINSS, dsEspecieBeneficioINSS) values (32,'Aposentadoria por invalidez previdenciária')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, 4, glbPlataforma) Then
            End If

            glbSQL = "Insert into TipoEspecieBeneficioINSS (cdEspecieBeneficioINSS, dsEspecieBeneficioINSS) values (91,'Auxílio doença Acidentária')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, 4, glbPlataforma) Then
            End If

            glbSQL = "Insert into TipoEspecieBeneficioINSS (cdEspecieBeneficioINSS, dsEspecieBeneficioINSS) values (92,'Aposentadoria por invalidez acidentária')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, 4, glbPlataforma) Then
            End If

            glbSQL = "Insert into TipoEspecieBeneficioINSS (cdEspecieBeneficioINSS, dsEspecieBeneficioINSS) values (93,'Pensão por morte acidentária')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, 4, glbPlataforma) Then
            End If

            glbSQL = "Insert into TipoEspecieBeneficioINSS (cdEspecieBeneficioINSS, dsEspecieBeneficioINSS) values (94,'Auxílio acidente')"
            ' Last of the six codes inserted: 31, 32, 91, 92, 93 and 94.
            If Not supCreateRecordset(glbSQL, 128, glbDataBase, glbDataBaseODBC, 4, glbPlataforma) Then
            End If

        End If


    End Sub


End Module
