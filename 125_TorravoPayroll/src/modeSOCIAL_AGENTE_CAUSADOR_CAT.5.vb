' Loads a fixed list of rows into the eSOCIAL_AGENTE_CAUSADOR_CAT table, each row pairing a
' nine-digit code in CD_AGENTE_CAUSADOR with an uppercase text in DS_DESCRICAO. The single routine
' builds one INSERT statement at a time in the shared global glbSQL and passes it to
' supCreateRecordset, together with the global connection settings glbDatabase, glbDataBaseODBC
' and glbPlataforma. The inserts run strictly in source order. The first one that reports failure
' stops the sequence by calling subTrataErro, then supRollback, then VB6Methods.ApplicationExit6.
' No row is checked for prior existence, so running the routine again issues every insert again.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Module modeSOCIAL_AGENTE_CAUSADOR_CAT
	
	''' <summary>
	''' Takes no arguments and returns nothing. Its outputs are the rows written and the value left
	''' in glbSQL, which after a full run holds the last statement built here, so callers cannot
	''' rely on glbSQL keeping an earlier value across this call.
	''' </summary>
	Public Sub subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT5()

        ' Each statement is built in two pieces. The leading space on the second piece keeps the
        ' column list and the values keyword apart, giving " INSERT INTO
        ' eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO) values
        ' ('303045600','TURBINA')".
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Both values are embedded as quoted SQL text literals rather than parameters, so the code
        ' is sent as a string with every digit intact. A new description containing an apostrophe
        ' would need it doubled to keep the statement valid.
        glbSQL += " values ('303045600','TURBINA')"
        ' The Then branch is empty, so success only falls through to the next block and every
        ' failure path lives in Else. Apart from glbSQL, the arguments, including 128 and
        ' TipoRecordset.Snapshot, are identical for every insert in this routine.
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            ' Every failure block here follows the same order: subTrataErro first, then
            ' supRollback, then the exit call.
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            ' Exit Sub makes sure that, if control ever returns from ApplicationExit6, none of the
            ' later inserts runs after a failure.
            Exit Sub
        End If

        ' The codes in this routine are written in ascending numeric order, e.g. 303045600 <
        ' 303045900 < 303050200. A new row keeps that order when its block is placed at its sorted
        ' position.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303045900','MOTOR, BOMBA, TURBINA, NIC')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303050200','CALDEIRA')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303050400','VASO SOB PRESSAO (PARA IIQUIDO, GAS OU VAPOR)')"
        ' Descriptions are stored exactly as written, including spelling and punctuation, because
        ' nothing in this routine normalises or validates the text before it is inserted.
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303050600','TUBO SOB PRESSAO (MANGUEIRA OU TUBO PARA IIQUIDO, GAS OU VAPOR)')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303050900','CALDEIRA, VASO SOB PRESSAO, NIC')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303055200','CAIXAO PNEUMATICO - EQUIPAMENTO PARA TRABALHO EM AMBIENTE DE PRESSAO ANORMAL')"
        ' Rows 303055200 through 303055900 share a trailing phrase about work in abnormal
        ' pressure. Each is still a complete literal, so changing that phrase means editing every
        ' block that contains it.
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303055400','ESCAFANDRO - EQUIPAMENTO PARA TRABALHO EM AMBIENTE DE PRESSAO ANORMAL')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303055600','EQUIPAMENTO DE MERGULHO - EQUIPAMENTO PARA TRABALHO EM AMBIENTE DE PRESSAO ANORMAL')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303055900','EQUIPAMENTO PARA TRABALHO EM AMBIENTE DE PRESSAO ANORMAL, NIC')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' This is the longest description in the routine and goes in as one literal. Whether it
        ' fits depends on the declared size of DS_DESCRICAO, which this code does not check.
        glbSQL += " values ('303060000','FORNO, ESTUFA, RETORTA, AQUECEDOR DE AMBIENTE, FOGAO, ETC., EXCETO QUANDO A LESAO PRINCIPAL FOR CHOQUE ELETRICO OU ELETROPLESSAO - EQUIPAMENTO DE AQUECIMENTO')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303065000','EQUIPAMENTO EMISSOR DE RADIACAO NAO IONIZANTE')"
        ' Codes 303065000 to 303065900 form a group whose descriptions share one suffix. The group
        ' begins with a general entry and ends with the ", NIC" entry, the same layout as the
        ' pressure-equipment group above.
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303065300','EQUIPAMENTO DE ILUMINACAO - EQUIPAMENTO EMISSOR DE RADIACAO NAO IONIZANTE')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303065600','ARCO ELETRICO - EQUIPAMENTO EMISSOR DE RADIACAO NAO IONIZANTE')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303065900','EQUIPAMENTO EMISSOR DE RADIACAO NAO IONIZANTE, NIC')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Codes 303066300 and 303066600 carry the same base texts as 303065300 and 303065600
        ' without the suffix. Each is its own insert with its own code, so both pairs are written.
        glbSQL += " values ('303066300','EQUIPAMENTO DE ILUMINACAO')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303066600','ARCO ELETRICO')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303070200','EQUIPAMENTO DE RAIOS X - EQUIPAMENTO OU SUBSTANCIA EMISSORES DE RADIACAO IONIZANTE')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Long literals like this one are sent exactly as written. Any length limit on
        ' DS_DESCRICAO applies to the whole string, not to the part before a dash.
        glbSQL += " values ('303070400','REATOR (INCLUI COMBUSTIVEL E RESIDUO) - EQUIPAMENTO OU SUBSTANCIA EMISSORES DE RADIACAO IONIZANTE FONTE DE RADIOISOTOPO - EQUIPAMENTO OU SUBSTANCIA EMISSORES DE RADI')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303070900','EQUIPAMENTO OU SUBSTANCIA EMISSORES DE RADIACAO IONIZANTE, NIC')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' From here the codes step by 50 rather than larger steps, e.g. 303075100, 303075150,
        ' 303075200. The step carries no logic here because each code is just literal text.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303075100','BICICLETA')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303075150','TRICICLO')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303075200','MOTOCICLETA, MOTONETA')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Because the table is filled one statement at a time, a failure here still leaves the
        ' earlier inserts of this run issued before the failure block executes.
        glbSQL += " values ('303075250','VEICULO RODOVIARIO MOTORIZADO')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303075300','VEICULO SOBRE TRILHO')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303075350','VEICULO AQUATICO')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303075400','AERONAVE')"
        ' Each block reassigns glbSQL from scratch with "=" before appending with "+=". This stops
        ' text from the previous statement leaking into the next one.
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303075450','EMPILHADEIRA')"
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL += " values ('303075500','REBOCADOR MECANICO, MULA MECANICA')"
        ' This is the last insert in the routine. Its failure block has no Exit Sub because End
        ' Sub follows immediately, so the outcome matches the earlier blocks.
        If supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
        Else
            subTrataErro()
            supRollback()
            ' If this insert succeeds, the routine ends with all 29 statements issued, and glbSQL
            ' still holds this final INSERT.
            VB6Methods.ApplicationExit6()
        End If

    End Sub
	
End Module
