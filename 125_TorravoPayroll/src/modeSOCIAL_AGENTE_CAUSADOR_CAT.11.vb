' Seeds the eSOCIAL_AGENTE_CAUSADOR_CAT table with a fixed list of code and description pairs,
' running one INSERT per row. Each statement is built in the shared global glbSQL, which
' overwrites the previous text, and is executed through supCreateRecordset against glbDatabase,
' glbDataBaseODBC and glbPlataforma. Rows are inserted strictly in sequence. The first failed
' statement stops the routine: it reports the error, rolls back and ends the application, and the
' remaining rows are never attempted.
Imports SULibrary
Imports VBLibrary

Partial Module modeSOCIAL_AGENTE_CAUSADOR_CAT

    ''' <summary>
    ''' Takes no parameters and returns nothing. Its only inputs are the global connection settings,
    ''' and its only result is the inserted rows or the end of the program on failure.
    ''' </summary>
    Sub subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT11()
        ' The column list fixes the value order, so each values clause gives the code first and
        ' the description second, both written as quoted string literals.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' After concatenation glbSQL holds " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT
        ' (CD_AGENTE_CAUSADOR,DS_DESCRICAO) values ('200064000','EXPOSICAO AO RUIDO')". The
        ' leading space of the second piece keeps the closing parenthesis and the values keyword
        ' apart.
        glbSQL = glbSQL & " values ('200064000','EXPOSICAO AO RUIDO')"
        ' A False return from supCreateRecordset is the failure signal. Every statement in this
        ' routine passes the same 128 argument and static recordset type, so only the SQL text
        ' differs between calls.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            ' Error handling runs in a fixed order: subTrataErro first, supRollback second and
            ' ApplicationExit6 last, so the rollback is issued before the application is told to
            ' end.
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            ' Exit Sub keeps the later inserts from running if ApplicationExit6 returns control
            ' here.
            Exit Sub
        End If
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200068000','EXPOSICAO A VIBRACAO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200072300','EXPOSICAO A PRESSAO AMBIENTE ELEVADA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200072600','EXPOSICAO A PRESSAO AMBIENTE BAIXA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200076200','EXPOSICAO A POLUICAO DA AGUA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200076400','EXPOSICAO A POLUICAO DO AR')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200076600','EXPOSICAO A POLUICAO DO SOLO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200076900','EXPOSICAO A POLUICAO, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' The commas in this description sit inside the quotes, so the statement still supplies
        ' exactly two values.
        glbSQL = glbSQL & " values ('200080200','ATAQUE DE SER VIVO POR MORDEDURA, PICADA, CHIFRADA, COICE, ETC., NAO SE APLICANDO NO CASO DE HAVER PECONHA OU TRANSMISSAO DE DOENCA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200080400','ATAQUE DE SER VIVO COM PECONHA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200080600','ATAQUE DE SER VIVO COM TRANSMISSAO DE DOENCA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200080900','ATAQUE DE SER VIVO (INCLUSIVE DO HOMEM), NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Code 200080901 shares its first eight digits with 200080900 above and differs only in
        ' the last digit. The codes in this routine are listed in ascending numeric order, though
        ' nothing here enforces it.
        glbSQL = glbSQL & " values ('200080901','CONTATO COM PESSOAS DOENTES OU MATERIAL INFECTO CONTAGIANTE AGENTES BIOLOGICOS')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('209000000','TIPO, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('209500000','TIPO INEXISTENTE')"
        ' The last check has no Exit Sub because the End Sub that follows already ends the
        ' routine. On failure the same three calls still run.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.adOpenStatic, glbPlataforma) Then
            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
        End If

    End Sub

End Module
