' Inserts a fixed list of rows into eSOCIAL_AGENTE_CAUSADOR_CAT, each pairing a nine-digit code
' with an upper-case description. The 303010xxx rows describe manual tools without motor force and
' the 303015xxx rows describe portable tools with motor force or heating. Each row is built as SQL
' text in the shared global glbSQL and run through supCreateRecordset against the shared
' glbDatabase, glbDataBaseODBC and glbPlataforma settings. Rows are inserted one at a time in the
' order written. The first failure reports the error, rolls back, exits the application and skips
' every later row.
Imports SULibrary
Imports VBLibrary

Partial Module modeSOCIAL_AGENTE_CAUSADOR_CAT

    ''' <summary>
    ''' Runs the same two-step pattern once per row: build the INSERT text in glbSQL, then run it
    ''' and check the Boolean result. No row is read first, so running this twice attempts the same
    ''' codes again. If the table rejects duplicate codes, the second run fails on its first insert
    ''' and takes the error path. This sub issues no commit, even after the last row succeeds.
    ''' </summary>
    Public Sub subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT2()

        ' glbSQL is a module-wide global, so each block overwrites it completely before use. The
        ' column list names CD_AGENTE_CAUSADOR and DS_DESCRICAO, so the table's other columns, if
        ' any, get their defaults.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Both values are quoted string literals joined straight into the SQL. The code therefore
        ' goes in as text, not as a number. A new description containing an apostrophe would need
        ' it doubled, for example 'D''AGUA', or the statement would break.
        glbSQL = glbSQL & " values ('303010120','FACA, FACAO- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"
        ' Every block passes the same arguments and changes only the SQL text. Success is judged
        ' only by the Boolean returned, and a False result sends control into the error branch.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            ' The error is reported first, while the failed statement's state is still current,
            ' and only then is the rollback attempted.
            Call subTrataErro()
            ' supRollback is meant to undo rows this sub already inserted. If the third insert
            ' fails, the rollback is expected to cover the first two.
            supRollback()
            ' After the rollback the application exit helper runs, so a failed insert ends the
            ' program rather than returning to the caller.
            VB6Methods.ApplicationExit6()
            ' Exit Sub guarantees no later insert runs even if the exit helper returns control.
            ' Without it, the next block would overwrite glbSQL and keep inserting after a
            ' rollback.
            Exit Sub
        End If

        ' Each row is a self-contained copy of the block, with its own error branch. Adding a row
        ' means copying a whole block and changing only the values line.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303010160','TESOURA, TESOURAO- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303010200','FORMAO, CINZEL- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303010240','SERRA, SERROTE- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' The manual-tool codes shown rise by 40 from 303010120, so 303010240 is followed by
        ' 303010280. Rows are written in ascending code order.
        glbSQL = glbSQL & " values ('303010280','ALICATE, TORQUES, TENAZ- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303010320','PLAINA- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303010360','LIMA, GROSA- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Descriptions are stored exactly as written: upper case, no accents, with the category
        ' text after the hyphen. Any code that matches on DS_DESCRICAO must use the same spelling.
        glbSQL = glbSQL & " values ('303010400','PUNCAO, PONTEIRO, VAZADOR, TALHADEIRA- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303010440','PUA, TRADO, VERRUMA, MAQUINA DE FURAR MANUAL- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303010480','CHAVE DE PARAFUSO- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303010520','CHAVE DE PORCA OU DE ABERTURA REGULAVEL, CHAVE DE BOCA- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Hyphenated words such as PE-DE-CABRA sit inside the quoted literal. Only the single
        ' quotes delimit the value, so hyphens and commas need no escaping.
        glbSQL = glbSQL & " values ('303010560','ALAVANCA, PE-DE-CABRA- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303010600','CORDA, CABO, CORRENTE- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Everything between the quotes goes into DS_DESCRICAO verbatim, including the text after
        ' the category name.
        glbSQL = glbSQL & " values ('303010640','MACHADO- FERRAMENTA MANUAL SEM FORCA MOTRIZ 38/205')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303010680','ENXADA, ENXADAO, SACHO- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303010720','PA, CAVADEIRA- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303010760','PICARETA- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303010800','GARFO, ANCINHO, FORCADO- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' This row closes the manual-tool group. Its code, 303010900, breaks the step of 40 that
        ' ended at 303010800.
        glbSQL = glbSQL & " values ('303010900','FERRAMENTA MANUAL SEM FORCA MOTRIZ, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' The portable powered-tool group starts here. Its codes begin at 303015050 and rise by
        ' 50, giving 303015100 next and 303015500 as the last row.
        glbSQL = glbSQL & " values ('303015050','MARTELETE, SOCADOR- FERRAMENTA PORTATIL COM FORCA MOTRIZ OU AQUECIMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303015100','TALHADEIRA- FERRAMENTA PORTATIL COM FORCA MOTRIZ OU AQUECIMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' A failure in any row of this second group still rolls back the rows of the first group,
        ' because all blocks share the same error path.
        glbSQL = glbSQL & " values ('303015150','CORTADEIRA, GUILHOTINA- FERRAMENTA PORTATIL COM FORCA MOTRIZ OU AQUECIMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303015200','SERRA- FERRAMENTA PORTATIL COM FORCA MOTRIZ OU AQUECIMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' This row repeats names from the manual group (PUNCAO, PONTEIRO, VAZADOR) under a
        ' different code. Uniqueness comes from the code, not the description.
        glbSQL = glbSQL & " values ('303015250','PUNCAO, PONTEIRO, VAZADOR- FERRAMENTA PORTATIL COM FORCA MOTRIZ OU AQUECIMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303015300','PERFURATRIZ- FERRAMENTA PORTATIL COM FORCA MOTRIZ OU AQUECIMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303015350','REBITADEIRA- FERRAMENTA PORTATIL COM FORCA MOTRIZ OU AQUECIMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' The description keeps the space before the hyphen as written, so it differs in form from
        ' neighbouring rows. Text matches on it must include that space.
        glbSQL = glbSQL & " values ('303015400','MAQUINA DE APARAFUSAR - FERRAMENTA PORTATIL COM FORCA MOTRIZ OU AQUECIMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303015450','ESMERIL- FERRAMENTA PORTATIL COM FORCA MOTRIZ OU AQUECIMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' This is the last insert. If it succeeds, the sub falls through to End Sub and returns
        ' normally, leaving any commit to whatever runs next.
        glbSQL = glbSQL & " values ('303015500','POLITRIZ, ENCERADEIRA- FERRAMENTA PORTATIL COM FORCA MOTRIZ OU AQUECIMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.RTipoTableDirect, glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

    End Sub

End Module
