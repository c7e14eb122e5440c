' Brings the payroll schema up to date in two databases. It adds missing columns to the company
' tables EMPRESA and RESPONSAVEL through the company connection (glbDataBaseEmpresa). It also
' creates two eSocial tables in the global database (glbDatabase) and seeds one of them with
' classification codes. Every step sits under an AuditaBaseDados check and runs only when that
' check returns False; its SQL text is built in the shared glbSQL and executed by
' supCreateRecordset. A failed statement calls subTrataErro and returns at once, so later steps in
' the same routine do not run on that pass.
Imports SULibrary

Partial Module GpSchemaUpgrades

    ''' <summary>
    ''' Each EMPRESA column has its own guarded block, so a database that already has some of these
    ''' columns gets only the rest. Order matters only inside the inEmpresaCopia block, where the
    ''' UPDATE must follow the ALTER because it writes the column just added.
    ''' </summary>
    Private Sub subAtualizaTabela_EMPRESA()
        ' Both the ALTER and the UPDATE below depend on this check. When it returns True neither
        ' runs, so an existing inEmpresaCopia value is never recomputed here.
        If Not AuditaBaseDados("GP", "EMPRESA", "inEmpresaCopia", "", 0) Then
            ' NOT NULL with a DEFAULT lets SQL Server add the column to a table that already has
            ' rows. Those rows hold a single space until the UPDATE below replaces it.
            glbSQL = "ALTER TABLE EMPRESA ADD inEmpresaCopia VARCHAR(256) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                ' On failure the routine returns, so none of the later EMPRESA columns are added
                ' on this pass.
                subTrataErro()
                Return
            End If

            ' The UPDATE has no WHERE, so every EMPRESA row gets the same value. That value is a
            ' SHA1 HASHBYTES digest of one text made from the literal 'Senha', the word Original
            ' or Cópia, and the creation date of the Empresa table read from sysobjects. Changing
            ' any of these parts changes the stored value for every row.
            glbSQL = "UPDATE EMPRESA"
            glbSQL += " SET inEmpresaCopia ="
            glbSQL += " (SELECT HASHBYTES('SHA1',"
            glbSQL += " CONVERT(varchar,('Senha')) +"
            '!!! alias(Original,Cópia) resultado não pode conter traço (-) !!!
            glbSQL += " CONVERT(varchar,(SELECT CASE CHARINDEX('(Cópia)',NmEmpresa) WHEN 0 THEN 'Original' ELSE 'Cópia' END FROM EMPRESA)) +"
            ' CONVERT to varchar with no length keeps at most 30 characters, and the datetime is
            ' written in SQL Server's default style, so the hashed text depends on that format.
            glbSQL += " CONVERT(varchar,(SELECT crdate FROM sysobjects WHERE name = 'Empresa'))"
            glbSQL += " ))"
            ' This runs only when the ALTER above succeeded, since a failure there returns first.
            ' If this UPDATE fails, the new column stays in place holding spaces.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If

        ' The flag-like SMALLINT columns below default to 0. cdClassificacaoTributaria has the
        ' same type as CD_CLASSIFICACAO in eSocial_CLASSIFICACAO_TRIBUTARIA, but 0 is not one of
        ' the codes seeded there.
        If Not AuditaBaseDados("GP", "EMPRESA", "cdClassificacaoTributaria", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD cdClassificacaoTributaria SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "inCooperativa", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD inCooperativa SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "inConstrutora", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD inConstrutora SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "inDesoneraFolha", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD inDesoneraFolha SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "inRegistroEletronico", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD inRegistroEletronico SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "inIsenta", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD inIsenta SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "nrCertificado", "", 0) Then
            ' Text columns take a single space as their default, as inEmpresaCopia does, so
            ' existing rows never hold NULL in them.
            glbSQL = "ALTER TABLE EMPRESA ADD nrCertificado VARCHAR(50) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "dtEmissaoCertificado", "", 0) Then
            ' Date columns are added as NULL with no default, so existing rows hold NULL here
            ' rather than a placeholder, unlike the VARCHAR and SMALLINT columns.
            glbSQL = "ALTER TABLE EMPRESA ADD dtEmissaoCertificado DATETIME NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "dtValidadeCertificado", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD dtValidadeCertificado DATETIME NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "nrProtocoloRenovacao", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD nrProtocoloRenovacao VARCHAR(50) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "dtRenovacao", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD dtRenovacao DATETIME NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "dtPublicacao", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD dtPublicacao DATETIME NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "nrPaginaDOU", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD nrPaginaDOU SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "inSocioOstensivo", "", 0) Then
            glbSQL = "ALTER TABLE EMPRESA ADD inSocioOstensivo SMALLINT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If

        If Not AuditaBaseDados("GP", "EMPRESA", "cdSiglaMinisterio", "", 0) Then
            ' cdSiglaMinisterio is the only INT column added here; the other numeric columns are
            ' SMALLINT.
            glbSQL = "ALTER TABLE EMPRESA ADD cdSiglaMinisterio INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If

    End Sub

    ''' <summary>
    ''' The CREATE, the index and all the inserts sit inside one guard, so they run only on a pass
    ''' where that guard returns False. If an insert fails, the routine returns; the rows already
    ''' inserted stay, and nothing here undoes them, so the later codes are missing.
    ''' </summary>
    Private Sub subCriaTabela_eSocial_CLASSIFICACAO_TRIBUTARIA()
        If Not AuditaBaseDados("GPG", "eSocial_CLASSIFICACAO_TRIBUTARIA", "", "", 0) Then
            'Criando tabela em GPGLOBAL
            glbSQL = "CREATE TABLE eSocial_CLASSIFICACAO_TRIBUTARIA ("
            ' PKID is generated by IDENTITY(1,1), so the inserts list only CD_CLASSIFICACAO and
            ' DS_CLASSIFICACAO. CD_CLASSIFICACAO itself has no NOT NULL.
            glbSQL += " PKID INT IDENTITY(1,1) PRIMARY KEY,"
            glbSQL += " CD_CLASSIFICACAO SMALLINT,"
            glbSQL += " DS_CLASSIFICACAO VARCHAR(255) NOT NULL DEFAULT ' ')"
            ' GPG objects go through glbDatabase and glbDataBaseODBC, while the GP columns use the
            ' Empresa pair; swapping them would create the table in the other database.
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If

            ' The unique index makes a second insert of the same code fail, which would call
            ' subTrataErro and stop the seeding at that row. It is built before the inserts, so
            ' every seeded row is checked against it.
            glbSQL = "CREATE UNIQUE INDEX UX_eSocial_CLASSIFICACAO_TRIBUTARIA ON eSocial_CLASSIFICACAO_TRIBUTARIA (CD_CLASSIFICACAO)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If

            ' Codes are inserted in ascending order but are not contiguous: 5, 12 and 15 to 20,
            ' among others, are absent, so code handling must not assume a dense range.
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(1, 'Empresa enquadrada no regime de tributação Simples Nacional com tributação previdenciária substituída')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(2, 'Empresa enquadrada no regime de tributação Simples Nacional com tributação previdenciária não substituída')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(3, 'Empresa enquadrada no regime de tributação Simples Nacional com tributação previdenciária substituída e não substituída')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(4, 'MEI - Micro Empreendedor Individual')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(6, 'Agroindústria')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(7, 'Produtor Rural Pessoa Jurídica')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(8, 'Consórcio Simplificado de Produtores Rurais')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(9, 'Órgão Gestor de Mão de Obra')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(10, 'Entidade Sindical a que se refere a Lei 12.023/2009')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(11, 'Associação Desportiva que mantém Clube de Futebol Profissional')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            ' At about 150 characters this is the longest description, still within the 255
            ' allowed by DS_CLASSIFICACAO.
            glbSQL += "(13, 'Banco, caixa econômica, sociedade de crédito, financiamento e investimento e demais empresas relacionadas no parágrafo 1º do Art. 22 da Lei 8.212./91')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            ' This description refers to code 10 by number, so renumbering that row would leave
            ' this text pointing elsewhere.
            glbSQL += "(14, 'Sindicatos em geral, exceto aquele classificado no código [10]')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(21, 'Pessoa Física, exceto Segurado Especial')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(22, 'Segurado Especial')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(60, 'Missão Diplomática ou Repartição Consular de carreira estrangeira')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(70, 'Empresa de que trata o Decreto 5.436/2005')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(80, 'Entidade Beneficente/Isenta')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(85, 'Ente Federativo, Orgãos da União, Autarquias e Fundações Públicas')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
            glbSQL = "INSERT INTO eSocial_CLASSIFICACAO_TRIBUTARIA "
            glbSQL += "(CD_CLASSIFICACAO, DS_CLASSIFICACAO) "
            glbSQL += " VALUES "
            glbSQL += "(99, 'Pessoas Jurídicas em Geral')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds NrDDDCelular (VARCHAR(5)) and NrFoneCelular (VARCHAR(20)) to RESPONSAVEL through the
    ''' company connection, each in its own guarded block. Existing rows receive a single space in
    ''' both. A failure on the first returns before the second is tried.
    ''' </summary>
    Private Sub subAtualizaTabela_RESPONSAVEL()
        If Not AuditaBaseDados("GP", "RESPONSAVEL", "NrDDDCelular", "", 0) Then
            glbSQL = "ALTER TABLE RESPONSAVEL ADD NrDDDCelular VARCHAR(5) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If

        If Not AuditaBaseDados("GP", "RESPONSAVEL", "NrFoneCelular", "", 0) Then
            glbSQL = "ALTER TABLE RESPONSAVEL ADD NrFoneCelular VARCHAR(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates eSocial_Parametros in the global database with no seed rows, followed by its unique
    ''' index, both under one guard.
    ''' </summary>
    Private Sub subCriaTabela_eSocial_PARAMETROS()
        If Not AuditaBaseDados("GPG", "eSocial_Parametros", "", "", 0) Then
            glbSQL = "CREATE TABLE eSocial_Parametros ("
            glbSQL += " PKID BIGINT IDENTITY(1,1) PRIMARY KEY,"
            glbSQL += " tpInscricao SMALLINT NOT NULL,"
            ' FLOAT holds only about 15 significant digits exactly, and the unique index below
            ' compares the stored float values.
            glbSQL += " nrInscricao FLOAT NOT NULL,"
            ' cdEmpresaAgrupadora has no NOT NULL, so rows may leave it empty.
            glbSQL += " cdEmpresaAgrupadora  SMALLINT)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
                Return
            End If

            ' Allows one row per pair of tpInscricao and nrInscricao. A second row with
            ' tpInscricao 1 and the same nrInscricao is rejected, while that nrInscricao under
            ' tpInscricao 2 is accepted. A failure here is reported through subTrataErro after the
            ' table already exists.
            glbSQL = "CREATE UNIQUE INDEX UX_eSocial_Parametros ON eSocial_Parametros (tpInscricao, nrInscricao)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, objNextstep, glbPlataforma) Then
                subTrataErro()
            End If
        End If
    End Sub

End Module
