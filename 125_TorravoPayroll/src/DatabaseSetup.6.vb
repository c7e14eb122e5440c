' Brings the company database schema up to date one guarded step at a time. Each step asks
' AuditaBaseDados whether a column or table already exists, and only when it returns False does it
' build a statement into the shared glbSQL string. That statement then runs through
' supCreateRecordset in execution mode against the company database, ODBC source and platform held
' in globals. A failed statement calls subTrataErro and leaves the routine, so the steps after it
' wait for a later call, whose own checks skip whatever already succeeded. The first routine
' widens EMPRESA; the second creates and seeds the eSocial tax classification lookup table.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum
Imports GP.Comum.modComum
Imports GP.Dao
Imports GP.Dominio

Partial Module DatabaseSetup

    ''' <summary>
    ''' Adds missing EMPRESA columns in a fixed sequence. Each addition has its own existence check,
    ''' so calling the routine again after a partial run adds only the columns still absent. Order
    ''' matters on failure: the first failing statement stops the routine, and every column listed
    ''' after it stays missing until a later call.
    ''' </summary>
    Private Sub subAtualizaTabela_EMPRESA()
        ' The column name is passed here, so the test is per column; the block runs only when
        ' AuditaBaseDados returns False.
        If Not AuditaBaseDados("GP", "EMPRESA", "inEmpresaCopia", "", 0) Then
            ' NOT NULL with a DEFAULT makes SQL Server put a single space into every existing row
            ' as the column is added, so no row ever holds NULL here.
            glbSQL = "ALTER TABLE EMPRESA ADD inEmpresaCopia VARCHAR(256) NOT NULL DEFAULT ' '"
            ' The same 128 and TipoRecordset.Execucao arguments are passed on every call in this
            ' module; a False return is treated as failure.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                ' Reporting and leaving at once keeps the UPDATE below from running against a
                ' column that was not created.
                subTrataErro()
                Exit Sub
            End If
            ' Fills inEmpresaCopia with a SHA1 digest. There is no WHERE clause, so every row of
            ' EMPRESA receives the same value.
            glbSQL = "UPDATE EMPRESA"
            glbSQL += " SET inEmpresaCopia ="
            ' HASHBYTES hashes the concatenation of three varchar pieces: a fixed literal, a word
            ' chosen from the company name, and the creation time of the Empresa object taken from
            ' sysobjects.
            glbSQL += " (SELECT HASHBYTES('SHA1',"
            ' In SQL Server, CONVERT(varchar, ...) with no length yields at most 30 characters,
            ' which bounds each piece of the hashed text.
            glbSQL += " CONVERT(varchar,('Senha')) +"
            ' CHARINDEX returns 0 when NmEmpresa lacks '(Cópia)', giving 'Original', and a
            ' position of 1 or more otherwise, giving 'Cópia'; for example, 'X (Cópia)' yields
            ' 'Cópia'. The subquery reads NmEmpresa with no filter, so it is a scalar only while
            ' EMPRESA holds one row. With two or more rows, SQL Server rejects the statement and
            ' the error path below runs.
            glbSQL += " CONVERT(varchar,(SELECT CASE CHARINDEX('(Cópia)',NmEmpresa) WHEN 0 THEN 'Original' ELSE 'Cópia' END FROM EMPRESA)) +"
            ' crdate is the creation time SQL Server recorded for that object, so the digest
            ' differs after the table is recreated, even when the name text is unchanged.
            glbSQL += " CONVERT(varchar,(SELECT crdate FROM sysobjects WHERE name = 'Empresa'))"
            glbSQL += " ))"
            ' Runs only right after the ALTER succeeded in this same block, so a database that
            ' already had inEmpresaCopia is never rehashed by this routine.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        ' From here on, each block adds one column on its own. None reads another, so their order
        ' only decides which columns are skipped when an earlier one fails.
        If Not AuditaBaseDados("GP", "EMPRESA", "cdClassificacaoTributaria", "", 0) Then
            ' SMALLINT NOT NULL DEFAULT 0 makes every existing row read 0 for the new code.
            glbSQL = "ALTER TABLE EMPRESA ADD cdClassificacaoTributaria SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "inCooperativa", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD inCooperativa SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "inConstrutora", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD inConstrutora SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "inDesoneraFolha", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD inDesoneraFolha SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "inRegistroEletronico", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD inRegistroEletronico SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        'Início Historia Usuario: 101216
        If Not AuditaBaseDados("GP", "EMPRESA", "inIsenta", "", 0) Then
            ' As with the flags above, existing rows start at 0; a failure here leaves
            ' nrCertificado and all later columns unadded.
            glbSQL = "ALTER TABLE EMPRESA ADD inIsenta SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        'Início Historia Usuario: 101214
        If Not AuditaBaseDados("GP", "EMPRESA", "nrCertificado", "", 0) Then
            ' VARCHAR(50) NOT NULL DEFAULT ' ' gives existing rows the same single-space
            ' placeholder used for inEmpresaCopia.
            glbSQL = "ALTER TABLE EMPRESA ADD nrCertificado VARCHAR(50) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "dtEmissaoCertificado", "", 0) Then
            ' Declared NULL with no default, so existing rows hold NULL until a date is stored;
            ' code reading this column must handle NULL, unlike the NOT NULL columns above.
            glbSQL = "ALTER TABLE EMPRESA ADD dtEmissaoCertificado DATETIME NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "dtValidadeCertificado", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD dtValidadeCertificado DATETIME NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "nrProtocoloRenovacao", "", 0) Then
            ' Text column with the same rules as nrCertificado: at most 50 characters, a
            ' single-space default, never NULL.
            glbSQL = "ALTER TABLE EMPRESA ADD nrProtocoloRenovacao VARCHAR(50) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "dtRenovacao", "", 0) Then
            ' Like the other date columns, this one is nullable and starts as NULL in existing
            ' rows.
            glbSQL = "ALTER TABLE EMPRESA ADD dtRenovacao DATETIME NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If
        If Not AuditaBaseDados("GP", "EMPRESA", "dtPublicacao", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD dtPublicacao DATETIME NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If
        If Not AuditaBaseDados("GP", "EMPRESA", "nrPaginaDOU", "", 0) Then
            ' SMALLINT limits the stored page number to the range -32768 to 32767.
            glbSQL = "ALTER TABLE EMPRESA ADD nrPaginaDOU SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        'Início Historia Usuario: 101215
        If Not AuditaBaseDados("GP", "EMPRESA", "inSocioOstensivo", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD inSocioOstensivo SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "cdPoder", "", 0) Then
            ' INT rather than SMALLINT, so values above 32767 fit; existing rows default to 0.
            glbSQL = "ALTER TABLE EMPRESA ADD cdPoder INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "vlSubTeto", "", 0) Then
            ' Unlike its neighbours, this column has no NOT NULL and no DEFAULT, so existing rows
            ' receive no default value. FLOAT also stores an approximate binary number rather than
            ' an exact decimal.
            glbSQL = "ALTER TABLE EMPRESA ADD vlSubTeto FLOAT "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "nrIdadeMaioridade", "", 0) Then
            ' Also added without NOT NULL or DEFAULT, so code reading it must allow for rows that
            ' never received a value.
            glbSQL = "ALTER TABLE EMPRESA ADD nrIdadeMaioridade SmallInt "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "cdSiglaMinisterio", "", 0) Then
            ' Last step of the routine. On failure it only calls subTrataErro, since no statement
            ' follows that would need to be skipped.
            glbSQL = "ALTER TABLE EMPRESA ADD cdSiglaMinisterio INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
            End If
        End If

    End Sub

    'Início Historia Usuario: 97273
    Private Sub subCriaTabela_eSocial_CLASSIFICACAO_TRIBUTARIA()
        ' The table name and an empty column name make this a whole-table check. Because only the
        ' table is tested, the index and all seed rows are written only on the call that creates
        ' it.
        If Not AuditaBaseDados("GP", "eSocial_CLASSIFICACAO_TRIBUTARIA", "", "", 0) Then
            ' PKID is an IDENTITY key starting at 1 and stepping by 1. CD_CLASSIFICACAO has the
            ' same SMALLINT type as EMPRESA.cdClassificacaoTributaria, but no foreign key ties the
            ' two.
            glbSQL = "CREATE TABLE eSocial_CLASSIFICACAO_TRIBUTARIA ("
            glbSQL += " PKID INT IDENTITY(1,1) PRIMARY KEY,"
            glbSQL += " CD_CLASSIFICACAO SMALLINT,"
            ' DS_CLASSIFICACAO is NOT NULL with a single-space default, so an insert that omits
            ' the description still succeeds.
            glbSQL += " DS_CLASSIFICACAO VARCHAR(255) NOT NULL DEFAULT ' ')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' Created before any insert so the unique index rejects a duplicate CD_CLASSIFICACAO
            ' among the seed rows; a repeated code would fail its INSERT and stop seeding.
            glbSQL = "CREATE UNIQUE INDEX UX_eSocial_CLASSIFICACAO_TRIBUTARIA ON eSocial_CLASSIFICACAO_TRIBUTARIA (CD_CLASSIFICACAO)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' Seeds one row per INSERT in ascending code order: 1 through 14, then 21, 22, 60, 70,
            ' 80 and 99, twenty rows in all.
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            ' Accented characters such as 'ç' and 'ã' go into a VARCHAR column, so how they are
            ' stored depends on the database collation's code page.
            glbSQL += "(1, 'Empresa enquadrada no regime de tributação Simples com tributação previdenciária substituída')"
            ' A failed insert reports and exits with the table already in place, so later calls
            ' skip this whole block and the codes after it are not added.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(2, 'Empresa enquadrada no regime de tributação Simples com tributação previdenciária não substituída')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(3, 'Empresa enquadrada no regime de tributação Simples com tributação previdenciária substituída e não substituída')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(4, 'MEI - Micro Empreendedor Individual')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(5, 'Empresa enquadrada no Art. 14 da Lei 11.774/2008')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(6, 'Agroindústria')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(7, 'Produtor Rural Pessoa Jurídica')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(8, 'Consórcio Simplificado de Produtores Rurais')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(9, 'Órgão Gestor de Mão de Obra')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(10, 'Entidade Sindical a que se refere a Lei 12.023/2009')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(11, 'Associação Desportiva que mantém Clube de Futebol Profissional')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            ' The description of code 12 mentions code 05, stored above as 5; the link is only
            ' text, and nothing in the table enforces it.
            glbSQL += "(12, 'Empresa enquadrada nos Art. 7° a 9° da Lei 12.546/2011, exceto aquelas enquadradas na classificação tributária 05')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(13, 'Banco, caixa econômica, sociedade de crédito, financiamento e investimento e demais empresas relacionadas no parágrafo 1º do Art. 22 da Lei 8.212./91')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            ' Code 14's description refers to code 10 in the same text-only way.
            glbSQL += "(14, 'Sindicatos em geral, exceto aquele classificado no código [10]')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            ' Codes jump from 14 to 21 here, but the identity column does not. On a clean run this
            ' row gets PKID 15, and code 99 gets PKID 20.
            glbSQL += "(21, 'Pessoa Física, exceto Segurado Especial')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(22, 'Segurado Especial')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(60, 'Missão Diplomática ou Repartição Consular de carreira estrangeira')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(70, 'Empresa de que trata o Decreto 5.436/2005')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(80, 'Entidade Beneficente/Isenta')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(99, 'Pessoas Jurídicas em Geral')"
            ' Final seed row; on failure it only reports, since nothing follows in the block.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                subTrataErro()
            End If

        End If
    End Sub

End Module
