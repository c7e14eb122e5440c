' Loads a fixed list of 29 code and description pairs into the eSOCIAL_AGENTE_CAUSADOR_CAT table
' by running one INSERT statement per row. Each statement is built in the shared global glbSQL and
' passed to supCreateRecordset along with the global database, ODBC and platform values, so those
' globals must be set before this runs. Rows are sent strictly in the order written, one call at a
' time. The first call that returns anything other than -1 stops the load: the error is handled, a
' rollback is issued and the application is asked to exit, so later rows are never attempted.
Imports SULibrary
Imports VBLibrary

Partial Module modeSOCIAL_AGENTE_CAUSADOR_CAT

    ''' <summary>
    ''' Takes no arguments and returns nothing; its only effects are the inserted rows and, on
    ''' failure, the error branch. Each block overwrites glbSQL, so after this returns, glbSQL holds
    ''' the last INSERT built here rather than anything a caller stored in it before.
    ''' </summary>
    Public Sub subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT9()

        ' Assigning rather than appending throws away whatever statement glbSQL held before, so
        ' each block starts from a fresh INSERT header that names the two target columns.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' The values are embedded as literal text. After this line glbSQL reads " INSERT INTO
        ' eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO) values
        ' ('307040900','EMBALAGEM E RECIPIENTE, VAZIO OU CHEIO, NIC')". The leading space on this
        ' second piece keeps the column list apart from the values clause.
        glbSQL = glbSQL & " values ('307040900','EMBALAGEM E RECIPIENTE, VAZIO OU CHEIO, NIC')"
        ' Every row passes the same flag, connection and platform arguments; only glbSQL changes.
        ' The Select Case has a single branch for results other than -1. A -1 matches no case, so
        ' execution simply moves on to the next row, which makes -1 the only result treated as
        ' success.
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            ' Any result other than -1 lands here. That includes the database rejecting the row,
            ' for example a code that is already present in a table that refuses duplicates,
            ' because nothing in this routine checks for existing rows before inserting.
            Case Is <> -1 ' ON ERROR
                subTrataErro()
                ' The rollback runs after subTrataErro and before the exit request. If the inserts
                ' run inside a transaction, this is what keeps earlier rows of the list from
                ' staying in the table while later ones are missing.
                supRollback()
                VB6Methods.ApplicationExit6()
                ' If ApplicationExit6 returns control, Exit Sub still stops the remaining inserts
                ' from running after the rollback.
                Exit Sub

        End Select

        ' Reached only when the previous insert returned -1. The same build, execute and check
        ' pattern repeats unchanged for each remaining row.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('307050900','VESTUARIO, NIC')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        ' Worked case: if this third insert returned 0, rows 307040900 and 307050900 would already
        ' have been sent. The rollback would then run, and the 26 inserts after this one would
        ' never execute.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Each description sits between single quotes inside the SQL text, so a description
        ' containing an apostrophe would need it doubled. The periods, commas and hyphens in these
        ' descriptions need no escaping.
        glbSQL = glbSQL & " values ('307070000','AREA OU AMBIENTE DE TRABALHO - O AGENTE DO ACIDENTE OCORRIDO EM CONSEQUENCIA DE FENOMENO ATMOSFERICO, METEORO, ETC., ASSIM COMO DA ACAO DA RADIACAO SOLAR, DEVERA SER')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        ' Codes are nine-character strings written as quoted text, not numbers, so every digit,
        ' including zeros, is sent exactly as written.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('309000000','AGENTE DO ACIDENTE, NIC')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('309500000','AGENTE DO ACIDENTE INEXISTENTE')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('354000000','ENERGIA')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('354010300','PRESSAO AMBIENTE ALTA TRABALHO EM CAIXAO PNEUMATICO MERGULHO')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('354010600','PRESSAO AMBIENTE BAIXA AR RAREFEITO')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        ' Short descriptions like this one and long ones like the 307070000 row use the same
        ' two-column statement. No length is checked here, so the column width the database
        ' enforces decides whether a long description is accepted.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('354020000','RUIDO')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('354040000','FOGO CHAMA MATERIAL INCANDESCENTE OU QUENTE FUMACA')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('354050300','TEMPERATURA AMBIENTE NAO INCLUI A DE OBJETO OU SUBSTANCIA QUENTE')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('355016000','AERODISPERSOIDES')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('355016600','NEBLINA')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('355016800','GAS E VAPOR')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        ' The rows are not in ascending code order: the 307, 309, 354 and 355 prefixes come first,
        ' and the 200 prefixes follow from this row on. The order matters only in deciding which
        ' rows were already attempted when a failure occurs.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200004300','IMPACTO DE PESSOA CONTRA OBJETO PARADO. APLICA-SE A CASOS EM QUE A LESAO FOI PRODUZIDA POR IMPACTO DA PESSOA ACIDENTADA CONTRA A FONTE')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200004600','IMPACTO DE PESSOA CONTRA OBJETO EM MOVIMENTO. APLICA-SE A CASOS EM QUE A LESAO FOI PRODUZIDA POR IMPACTO DA PESSOA ACIDENTADA CONTRA A')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200008300','IMPACTO SOFRIDO POR PESSOA, DE OBJETO QUE CAI. APLICA-SE A CASOS EM QUE A LESAO FOI PRODUZIDA POR IMPACTO ENTRE O ACIDENTADO E A FONTE')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200008600','IMPACTO SOFRIDO POR PESSOA, DE OBJETO PROJETADO. APLICA-SE A CASOS EM QUE A LESAO FOI PRODUZIDA POR IMPACTO ENTRE O ACIDENTADO E A FONT')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200008900','IMPACTO SOFRIDO POR PESSOA, NIC. APLICA-SE A CASOS EM QUE A LESAO FOI PRODUZIDA POR IMPACTO ENTRE O ACIDENTADO E A FONTE DA LESAO, TEND')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200012200','QUEDA DE PESSOA COM DIFERENCA DE NIVEL DE ANDAIME, PASSAGEM, PLATAFORMA, ETC. APLICA-SE A CASOS EM QUE A LESAO FOI PRODUZIDA POR IMPACT')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200012300','QUEDA DE PESSOA COM DIFERENCA DE NIVEL DE ESCADA MOVEL OU FIXADA CUJOS DEGRAUS NAO PERMITEM O APOIO INTEGRAL DO PE. APLICA-SE A CASOS E')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200012400','QUEDA DE PESSOA COM DIFERENCA DE NIVEL DE MATERIAL EMPILHADO. APLICA-SE A CASOS EM QUE A LESAO FOI PRODUZIDA POR IMPACTO ENTRE O ACIDEN')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200012500','QUEDA DE PESSOA COM DIFERENCA DE NIVEL DE VEICULO. APLICA-SE A CASOS EM QUE A LESAO FOI PRODUZIDA POR IMPACTO ENTRE O ACIDENTADO E A FO')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200012600','QUEDA DE PESSOA COM DIFERENCA DE NIVEL EM ESCADA PERMANENTE CUJOS DEGRAUS PERMITEM APOIO INTEGRAL DO PE. APLICA-SE A CASOS EM QUE A LES')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200012700','QUEDA DE PESSOA COM DIFERENCA DE NIVEL EM POCO, ESCAVACAO, ABERTURA NO PISO, ETC, (DA BORDA DO ABERTURA). APLICA-SE A CASOS EM QUE A LE')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200012900','QUEDA DE PESSOA COM DIFERENCA DE NIVEL, NIC. APLICA-SE A CASOS EM QUE A LESAO FOI PRODUZIDA POR IMPACTO ENTRE O ACIDENTADO E A FONTE DA')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200016300','QUEDA DE PESSOA EM MESMO NIVEL EM PASSAGEM OU SUPERFICIE DE SUSTENTACAO APLICA-SE A CASOS EM QUE A LESAO FOI PRODUZIDA POR IMPACTO ENTR')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200016600','QUEDA DE PESSOA EM MESMO NIVEL SOBRE OU CONTRA ALGUMA COISA. APLICA-SE A CASOS EM QUE A LESAO FOI PRODUZIDA POR IMPACTO ENTRE O ACIDENT')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                VB6Methods.ApplicationExit6()
                Exit Sub

        End Select

        ' This is the 29th and final insert. Once it returns -1, the routine ends with every
        ' listed row written.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200016900','QUEDA DE PESSOA EM MESMO NIVEL, NIC. APLICA-SE A CASOS EM QUE A LESAO FOI PRODUZIDA POR IMPACTO ENTRE O ACIDENTADO E UM OBJETO EXTERNO,')"
        Select Case supCreateRecordset(glbSQL, &H80, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

            Case Is <> -1 ' ON ERROR
                subTrataErro()
                supRollback()
                ' Unlike the earlier blocks, this branch has no Exit Sub. That changes nothing,
                ' because End Select is followed directly by End Sub, so control leaves the
                ' routine either way.
                VB6Methods.ApplicationExit6()

        End Select

    End Sub


End Module
