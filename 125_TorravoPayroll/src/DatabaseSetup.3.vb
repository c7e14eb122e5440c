' Creates and seeds a lookup table of street-type codes, each pairing a short sigla such as 'R'
' with a description such as 'Rua'. One private routine of the DatabaseSetup module first asks
' AuditaBaseDados and, only when that returns False, sends one CREATE TABLE and then 45 single-row
' INSERTs through supCreateRecordset. Each statement is built in the shared glbSQL variable. The
' order is fixed because every INSERT needs the table to exist already. The first step that fails
' calls subTrataErro and ends the routine, so none of the later rows are sent.
Imports SULibrary

Partial Module DatabaseSetup

    ''' <summary>
    ''' Works only through side effects: it returns nothing and changes only the database and
    ''' glbSQL. Being Private, it can be called only from code in the DatabaseSetup module, across
    ''' any of its partial files. Nothing here deletes rows or checks which rows exist. If
    ''' AuditaBaseDados returned False while the table was already present, the CREATE TABLE below
    ''' would fail and the routine would stop in subTrataErro before inserting anything.
    ''' </summary>
    Private Sub subCriaTabela_eSocial_TIPO_LOGRADOURO()

        '-------------------------------------------------------------------------
        ' Cria tabela eSocial_TIPO_LOGRADOURO
        '-------------------------------------------------------------------------

        If Not (AuditaBaseDados("GP", "eSocial_TIPO_LOGRADOURO", "", "", 0)) Then

            ' The first assignment to glbSQL replaces whatever text the shared variable held
            ' before, and the following += lines append to it. This same pattern starts each later
            ' INSERT, so no text carries over from one statement to the next.
            glbSQL = "CREATE TABLE eSocial_TIPO_LOGRADOURO( "
            ' IDENTITY (1,1) numbers rows from 1 in steps of 1. On this newly created table, with
            ' every insert succeeding, PKID follows insert order: 'AER' gets 1, 'AV' gets 4, 'O'
            ' gets 25, 'R' gets 34 and 'VL' gets 45.
            glbSQL += " PKID BIGINT IDENTITY (1,1) NOT NULL, "
            ' UNIQUE on DS_SIGLA means a repeated sigla makes its INSERT fail, which stops the
            ' whole seeding at that row. VARCHAR(5) caps a sigla at five characters; every sigla
            ' seeded here has one to three.
            glbSQL += " DS_SIGLA VARCHAR(5) NOT NULL UNIQUE, "
            ' The ' ' default is used only when an INSERT leaves DS_DESCRICAO out. Every INSERT in
            ' this routine supplies a description, so seeded rows never get the default.
            ' Descriptions longer than 50 characters would not fit the column.
            glbSQL += " DS_DESCRICAO VARCHAR(50) NOT NULL DEFAULT ' ', "
            ' The constraint name is written out explicitly, so it is known and fixed wherever
            ' this table is created rather than generated by the server.
            glbSQL += " CONSTRAINT PK_eSocial_TIPO_LOGRADOURO PRIMARY KEY ("
            glbSQL += " PKID ))"

            ' supCreateRecordset is used here to run a statement and is checked only for a False
            ' result. The same check and early exit follow every statement below. Each call passes
            ' identical arguments apart from the SQL text, so the INSERTs go to the same target as
            ' this CREATE TABLE.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                ' Error handling is handed to subTrataErro before leaving. This routine opens no
                ' transaction of its own, so steps already sent are not undone here.
                subTrataErro()
                Exit Sub
            End If

            ' The column list names only DS_SIGLA and DS_DESCRICAO, so the server fills PKID from
            ' the identity. In SQL Server, supplying PKID explicitly would be rejected unless
            ' IDENTITY_INSERT were switched on.
            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            ' The rows run in alphabetical order of description, from Aeroporto to Vila, and that
            ' order decides their PKID values. Inserting a new row anywhere but the end would
            ' shift the PKID of every row after it.
            glbSQL += "('AER', 'Aeroporto')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            ' 'AL' and 'AER' share a first letter but are different strings, so the UNIQUE
            ' constraint on DS_SIGLA accepts both.
            glbSQL += "('AL', 'Alameda')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If


            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            ' The one-letter sigla 'A' does not clash with 'AER', 'AL' or 'AV', because uniqueness
            ' is checked on the whole value. The accented description is a plain, non-N literal
            ' going into a VARCHAR column, so which characters are kept depends on the column
            ' collation's code page.
            glbSQL += "('A', 'Área')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('AV', 'Avenida')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            ' 'CPO' is the fifth statement, so on a fresh table Campo gets PKID 5.
            glbSQL += "('CPO', 'Campo')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('CH', 'Chácara')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('COL', 'Colônia')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            ' 'CON' for Condomínio sits between 'COL' and 'CJ' because ordering follows the
            ' description text, not the sigla.
            glbSQL += "('CON', 'Condomínio')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('CJ', 'Conjunto')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('DT', 'Distrito')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('ESP', 'Esplanada')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            ' 'ETC' and 'EST' differ only in the last letter and are separate keys. Their
            ' descriptions Estação and Estrada keep them in alphabetical position 12 and 13.
            glbSQL += "('ETC', 'Estação')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('EST', 'Estrada')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('FAV', 'Favela')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            ' 'FAZ' gets PKID 15 on a fresh table.
            glbSQL += "('FAZ', 'Fazenda')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('FRA', 'Feira')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('JD', 'Jardim')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('LD', 'Ladeira')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('LG', 'Lago')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            ' Lago with 'LG' and Lagoa with 'LGA' are distinct siglas, so both rows satisfy the
            ' UNIQUE constraint even though one is a prefix of the other.
            glbSQL += "('LGA', 'Lagoa')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('LRG', 'Largo')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('LOT', 'Loteamento')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('MRO', 'Morro')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('NUC', 'Núcleo')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            ' Outros is placed alphabetically among the other descriptions rather than at the end,
            ' so on a fresh table it gets PKID 25, between Núcleo (24) and Parque (26).
            glbSQL += "('O', 'Outros')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('PRQ', 'Parque')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('PSA', 'Passarela')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            ' Pátio follows Passarela because the alphabetical placement ignores the accent. The
            ' code enforces no ordering rule, though, only the sequence in which these statements
            ' appear.
            glbSQL += "('PAT', 'Pátio')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('PC', 'Praça')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            ' Another one-letter sigla, 'Q' gets PKID 30.
            glbSQL += "('Q', 'Quadra')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('REC', 'Recanto')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('RES', 'Residencial')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('ROD', 'Rodovia')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            ' 'R' for Rua is sent 34th, so it gets PKID 34 on a fresh table. A failure on any
            ' earlier statement means this row is never inserted.
            glbSQL += "('R', 'Rua')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('ST', 'Setor')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('SIT', 'Sítio')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            ' 'TV', 'TR' and 'TRV' overlap in letters but are three different strings, so each
            ' passes the UNIQUE check.
            glbSQL += "('TV', 'Travessa')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('TR', 'Trecho')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('TRV', 'Trevo')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('VLE', 'Vale')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('VER', 'Vereda')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            ' 'V' for Via and 'VD' for Viaduto follow the same one-letter and two-letter pattern
            ' as 'A' and 'AV' above, without clashing.
            glbSQL += "('V', 'Via')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('VD', 'Viaduto')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            glbSQL += "('VLA', 'Viela')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL += "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL += " VALUES "
            ' Vila is the last row and gets PKID 45 when all 45 INSERTs succeed. Adding a new type
            ' after this block would leave every earlier PKID unchanged.
            glbSQL += "('VL', 'Vila')"

            ' This is the last failure check. Reaching End If means the CREATE TABLE and all 45
            ' INSERTs reported success.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RS_LOCK_OPTIMISTIC, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

        End If

    End Sub

End Module
