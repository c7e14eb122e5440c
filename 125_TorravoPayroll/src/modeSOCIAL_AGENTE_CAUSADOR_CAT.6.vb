' Fills the eSOCIAL_AGENTE_CAUSADOR_CAT lookup table with fixed rows, each pairing a nine-digit
' causing-agent code with an uppercase description. One sub runs the inserts in a fixed order.
' Each insert is built in the shared global glbSQL and passed to supCreateRecordset together with
' the global database handles and platform setting. Every insert is checked right away, and the
' first failure stops the run, so rows after a failing one are never attempted. No row is read
' back and no existing code is checked first, so the result depends on the table's contents and
' constraints before the run.
Imports SULibrary
Imports VBLibrary

Partial Module modeSOCIAL_AGENTE_CAUSADOR_CAT

    ''' <summary>
    ''' Runs 31 independent insert blocks with the same shape, in ascending code order from
    ''' 303075550 to 305024500. The running numbers in the block headers jump, for example from 95
    ''' to 196 and from 380 to 667, so they are labels and not the count of rows written here. To
    ''' add a row, copy a whole block, including its error check, so a failure in the new row also
    ''' stops the run.
    ''' </summary>
    Public Sub subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT6()

        '---------------------------------- INSERT 88 CD_AGENTE_CAUSADOR = 303075550 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' The statement is built in two steps in glbSQL, and the second piece starts with a space
        ' so the joined text stays valid. For this block glbSQL ends up as " INSERT INTO
        ' eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO) values ('303075550','CARRO
        ' DE MAO')". The code goes in quotes, so it is sent as text and not as a number. Leading
        ' digits such as the 0 in 305004100 stay intact that way.
        glbSQL = glbSQL & " values ('303075550','CARRO DE MAO')"
        ' The statement is run as plain command text through TipoRecordset.adCmdText, with the
        ' same 128 argument and global connection values in every block. Only the Boolean result
        ' is used; no recordset is read, and a False result sends control into the error path
        ' below.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            ' The error handler runs first, while the failure state from the insert is still
            ' current. The rollback and exit only come after it.
            subTrataErro()
            ' Rolling back after the error is reported means the failed insert, and any earlier
            ' rows covered by the pending work, are not left half applied. Rows from this sub are
            ' only undone as far as supRollback's scope reaches.
            Call supRollback()
            ' A single failed row ends the whole application, not just this sub. A bad description
            ' or a code that already exists stops every later update step too.
            VB6Methods.ApplicationExit6()
            ' Exit Sub makes sure the remaining inserts are skipped if control ever comes back
            ' from the exit call. Without it, the next block would overwrite glbSQL and keep
            ' inserting after a rollback.
            Exit Sub
        End If

        '---------------------------------- INSERT 89 CD_AGENTE_CAUSADOR = 303075600 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' The descriptions are written straight into the SQL between single quotes and are not
        ' escaped. A new description must contain no apostrophe, or the statement text would break
        ' and take the error path.
        glbSQL = glbSQL & " values ('303075600','TRATOR')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 90 CD_AGENTE_CAUSADOR = 303075650 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303075650','VEICULO DE TERRAPLENAGEM')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 91 CD_AGENTE_CAUSADOR = 303075700 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303075700','VEICULO DE TRACAO ANIMAL')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 92 CD_AGENTE_CAUSADOR = 303075750 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303075750','VEICULO DESLISANTE')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 93 CD_AGENTE_CAUSADOR = 303075800 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303075800','VEICULO FUNICULAR (TRACAO POR CABO)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 94 CD_AGENTE_CAUSADOR = 303075900 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' The comma inside 'VEICULO, NIC' is part of the quoted value. It does not split the
        ' VALUES list, so the row still has exactly two columns.
        glbSQL = glbSQL & " values ('303075900','VEICULO, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 95 CD_AGENTE_CAUSADOR = 303090000 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' With code 303090000 the group of 3030755xx to 303075900 vehicle rows is followed by one
        ' broader entry. Its description lists tools, machines, equipment and vehicles together.
        glbSQL = glbSQL & " values ('303090000','FERRAMENTA, MAQUINA, EQUIPAMENTO, VEICULO, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 196 CD_AGENTE_CAUSADOR = 305004100 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' The parentheses and the "ETC." in this description are plain characters inside the
        ' quoted value. Only a single quote would need special handling.
        glbSQL = glbSQL & " values ('305004100','COMPOSTO METALICO (DE CHUMBO, MERCURIO, ZINCO, CADMIO, CROMO, ETC.)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 197 CD_AGENTE_CAUSADOR = 305004150 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('305004150','COMPOSTO DE ARSENIO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 198 CD_AGENTE_CAUSADOR = 305004200 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('305004200','GAS CARBONICO (DIOXIDO DE CARBONO, CO2)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 199 CD_AGENTE_CAUSADOR = 305004250 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('305004250','MONOXIDO DE CARBONO (CO)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 200 CD_AGENTE_CAUSADOR = 305004300 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('305004300','OXIDOS DE NITROGENIO (VAPORES NITROSOS)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 201 CD_AGENTE_CAUSADOR = 305004350 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('305004350','ACIDO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 202 CD_AGENTE_CAUSADOR = 305004400 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('305004400','ALCALI')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 203 CD_AGENTE_CAUSADOR = 305004450 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('305004450','COMPOSTO DE FOSFORO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 204 CD_AGENTE_CAUSADOR = 305004500 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('305004500','DISSULFETO DE CARBONO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 205 CD_AGENTE_CAUSADOR = 305004550 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('305004550','CIANETO OU COMPOSTO DE CIANOGENIO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 206 CD_AGENTE_CAUSADOR = 305004600 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('305004600','ALCOOL')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 207 CD_AGENTE_CAUSADOR = 305004650 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('305004650','TETRACLORETO DE CARBONO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 208 CD_AGENTE_CAUSADOR = 305004700 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' This is the longest description in the sub. If DS_DESCRICAO has a length limit, this
        ' text is the first likely to exceed it, and a failure here would end the application
        ' before rows 305004750 onward are written.
        glbSQL = glbSQL & " values ('305004700','COMPOSTO ORGANICO HALOGENADO (TRICLORETILENO, PERCLORETILENO, CLORETO DE METILO, SUBSTANCIAS REFRIGERANTES)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 209 CD_AGENTE_CAUSADOR = 305004750 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('305004750','COMPOSTO AROMATICO (BENZOL, TOLUOL, XILOL, ANILINA, ETC.)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 210 CD_AGENTE_CAUSADOR = 305004900 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Code 305004900 closes the run of chemical rows from 305004100 to 305004750 with a
        ' broader catch-all entry. The same pattern as 303075900 and 303090000 is used in the
        ' vehicle group.
        glbSQL = glbSQL & " values ('305004900','SUBSTANCIA QUIMICA, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 379 CD_AGENTE_CAUSADOR = 305008500 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' The text is stored exactly as written, including its spelling. Any lookup that compares
        ' DS_DESCRICAO text must match these characters, so changing a description here also
        ' changes what those comparisons find.
        glbSQL = glbSQL & " values ('305008500','AGUA - USAR QUANDO O ESTADO IIQUIDO CONTRIBUIR PREPONDERANTEMENTE PARA A OCORRENCIA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 380 CD_AGENTE_CAUSADOR = 305008900 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('305008900','LIQUIDO, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 667 CD_AGENTE_CAUSADOR = 305020000 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Code 305020000 stands alone between the liquid rows (305008500, 305008900) and the
        ' animal-product rows (305024100 onward). The ascending order is kept, even though the
        ' codes are not evenly spaced.
        glbSQL = glbSQL & " values ('305020000','PARTICULAS - NAO IDENTIFICADAS')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 891 CD_AGENTE_CAUSADOR = 305024100 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('305024100','PELE, CRINA, PELO, LA (EM BRUTO) - PRODUTO ANIMAL')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 892 CD_AGENTE_CAUSADOR = 305024300 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('305024300','PENA - PRODUTO ANIMAL')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        '---------------------------------- INSERT 893 CD_AGENTE_CAUSADOR = 305024500 ---------------------------------

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('305024500','COURO CRU OU CURTIDO - PRODUTO ANIMAL')"
        ' This is the last insert. After it, whether it succeeds or fails, control reaches End
        ' Sub, so nothing else in the sub depends on its result except the error path.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adCmdText, glbPlataforma) Then
            subTrataErro()
            Call supRollback()
            ' On failure in this final block, the exit call is the last step. No later insert
            ' exists for the run to skip.
            VB6Methods.ApplicationExit6()
        End If

    End Sub

End Module
