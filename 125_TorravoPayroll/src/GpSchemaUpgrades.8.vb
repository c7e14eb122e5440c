' Builds the eSocial_TIPO_LOGRADOURO lookup table and fills it with fifty fixed pairs of
' abbreviation and description, such as 'R' with 'Rua' and 'AV' with 'Avenida'. A single private
' routine does all the work inside the partial GpSchemaUpgrades module, so only code in that
' module can call it. Every statement is built in the shared glbSQL string and sent through the
' same supCreateRecordset call, and each result is checked before the next statement is built. The
' CREATE TABLE must succeed before any INSERT runs, and the fixed order of the inserts decides
' which identity value each row receives.
Imports SULibrary

Partial Module GpSchemaUpgrades


    ''' <summary>
    ''' Takes no parameters and returns nothing, so a caller learns of a failure only through
    ''' whatever subTrataErro does. A failure at any step ends the routine at once. The table and
    ''' any rows already sent stay in place, and every later row is skipped.
    ''' </summary>
    Private Sub subCriaTabela_eSocial_TIPO_LOGRADOURO()

        ' The whole create-and-seed block runs only when AuditaBaseDados returns False for this
        ' table name with the empty strings and 0 given here. When it returns True, this routine
        ' sends nothing to the database.
        If Not AuditaBaseDados("GPG", "eSocial_TIPO_LOGRADOURO", "", "", 0) Then

            ' Plain assignment, not &, restarts the shared glbSQL buffer. This keeps any text from
            ' a statement built earlier in the module out of the CREATE TABLE.
            glbSQL = "CREATE TABLE eSocial_TIPO_LOGRADOURO( "
            ' IDENTITY (1,1) makes the database number the rows itself, starting at 1 and rising
            ' by 1. That is why every INSERT below names only DS_SIGLA and DS_DESCRICAO.
            glbSQL = glbSQL & " PKID BIGINT IDENTITY (1,1) NOT NULL, "
            ' NOT NULL and UNIQUE: every abbreviation below must differ from all the others and
            ' fit in five characters. The longest used is 'COND', at four. A repeated value makes
            ' its INSERT fail, which stops the seeding at that row.
            glbSQL = glbSQL & " DS_SIGLA VARCHAR(5) NOT NULL UNIQUE, "
            ' The default is a single space, not an empty string, so a row inserted without a
            ' description still gets a non-null value. All fifty inserts below supply their own
            ' text anyway.
            glbSQL = glbSQL & " DS_DESCRICAO VARCHAR(50) NOT NULL DEFAULT ' ', "
            ' The primary key covers PKID alone. Uniqueness of DS_SIGLA is enforced separately by
            ' its own column constraint.
            glbSQL = glbSQL & " CONSTRAINT PK_eSocial_TIPO_LOGRADOURO PRIMARY KEY ("
            glbSQL = glbSQL & " PKID ))"
            ' The same argument list (128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao,
            ' glbPlataforma) serves both this DDL and every INSERT; only glbSQL changes between
            ' calls. If creation fails, the routine exits before any seed statement is sent.
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' First seed row. On a freshly created table where every insert succeeds, 'BAL'
            ' receives PKID 1, because identity values follow the order of these blocks.
            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('BAL', 'Balneário')"
            ' A failed insert here exits after the table already exists. The table keeps the rows
            ' inserted up to that point, and the remaining rows are not added by this run.
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' Second row, so 'BL' gets PKID 2 under the same all-succeed condition. Every block
            ' repeats the same steps: reset glbSQL, append the pieces, execute, and check the
            ' result.
            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('BL', 'Bloco')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('GAL', 'Galeria')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('PR', 'Praia')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' 'GJA' is the fifth row. The first five rows are not in alphabetical order of
            ' description, so block order, not sorting, sets PKID values 1 to 5.
            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('GJA', 'Granja')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('AER', 'Aeroporto')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' From 'Aeroporto' onward the blocks run roughly alphabetically by description, but
            ' PKID still follows block order. On a fresh table, 'AER' gets 6, 'AL' 7, 'A' 8 and
            ' 'AV' 9.
            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('AL', 'Alameda')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' 'A' is a one-character abbreviation. The column accepts anything up to five
            ' characters, and nothing here pads or trims the value.
            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('A', 'Área')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('AV', 'Avenida')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('CPO', 'Campo')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('CH', 'Chácara')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('COL', 'Colônia')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' 'COND' is the longest abbreviation in the list, at four characters, one under the
            ' column's limit of five.
            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('COND', 'Condomínio')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('CJ', 'Conjunto')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' Moving, deleting or inserting a block in the middle shifts the PKID of every later
            ' row on a newly created table. Adding a row at the end, after 'VL', keeps all earlier
            ' PKIDs unchanged.
            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('DT', 'Distrito')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('ESP', 'Esplanada')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' 'ETC' and 'EST' differ only in their middle letter, so they are separate values
            ' under the UNIQUE rule. The same holds further down for 'LGO' and 'LGA', and for
            ' 'TRC' and 'TRV'.
            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('ETC', 'Estação')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('EST', 'Estrada')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('FAV', 'Favela')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('FAZ', 'Fazenda')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('FRA', 'Feira')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('JD', 'Jardim')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('LD', 'Ladeira')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('LGO', 'Lago')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('LGA', 'Lagoa')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('LRG', 'Largo')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('LOT', 'Loteamento')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('MRO', 'Morro')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('NUC', 'Núcleo')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' 'O' with 'Outros' is the thirtieth row, so it receives PKID 30 when all earlier
            ' inserts succeed.
            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('O', 'Outros')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('PRQ', 'Parque')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('PSA', 'Passarela')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            ' The descriptions are written straight into single-quoted SQL literals, and none
            ' contains an apostrophe, so no escaping is needed. A new description with an
            ' apostrophe would have to double it to keep the statement valid.
            glbSQL = glbSQL & "('PAT', 'Pátio')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('PC', 'Praça')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('Q', 'Quadra')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('REC', 'Recanto')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' 'Residencial' is the longest description, at eleven characters, well inside the
            ' fifty allowed by DS_DESCRICAO.
            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('RES', 'Residencial')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('ROD', 'Rodovia')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' 'R' comes after 'ROD' because the blocks follow the descriptions ('Rodovia' before
            ' 'Rua'), not the abbreviations. The abbreviations themselves are not sorted.
            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('R', 'Rua')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('ST', 'Setor')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('SIT', 'Sítio')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('TV', 'Travessa')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('TRC', 'Trecho')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('TRV', 'Trevo')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('VLE', 'Vale')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('VER', 'Vereda')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' 'V', 'VD', 'VL', 'VLA' and 'VLE' share prefixes, but each is a distinct whole value,
            ' so the UNIQUE check on DS_SIGLA accepts all of them.
            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('V', 'Via')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('VD', 'Viaduto')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('VLA', 'Viela')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' Last of the fifty rows. On a fresh table with no failures, 'VL' receives PKID 50,
            ' and the table ends with exactly fifty rows from this routine.
            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO "
            glbSQL = glbSQL & "(DS_SIGLA, DS_DESCRICAO) "
            glbSQL = glbSQL & " VALUES "
            glbSQL = glbSQL & "('VL', 'Vila')"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If


        End If

    End Sub

End Module
