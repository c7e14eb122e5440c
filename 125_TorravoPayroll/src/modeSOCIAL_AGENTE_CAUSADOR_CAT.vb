' Seeds the eSOCIAL_AGENTE_CAUSADOR_CAT lookup table with fixed pairs of a nine-digit code and a
' Portuguese description, using one INSERT per row. Each statement is built in the shared global
' glbSQL. It then runs through supCreateRecordset against the connection named by the globals
' glbDatabase, glbDataBaseODBC and glbPlataforma, so those must be set before the sub is called.
' The rows go in ascending code order, and the first failed insert stops the sequence. Any later
' rows in the sub are then never attempted.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Partial Module modeSOCIAL_AGENTE_CAUSADOR_CAT

    ''' <summary>
    ''' Inserts the rows one by one and returns nothing. The sub does not check whether a code is
    ''' already present, so a second run issues exactly the same INSERT statements again. On any
    ''' failure it does not return control normally: it reports the error, rolls back and ends the
    ''' application.
    ''' </summary>
    Public Sub subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT1()

        ' Each row is built in two steps, with the column list first and the values appended
        ' second. The leading space of the second literal keeps "values" apart from the closing
        ' parenthesis. For the first row the result is " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT
        ' (CD_AGENTE_CAUSADOR,DS_DESCRICAO) values ('302010200','RUA E ESTRADA - SUPERFICIE
        ' UTILIZADA PARA SUSTENTAR PESSOAS')".
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302010200','RUA E ESTRADA - SUPERFICIE UTILIZADA PARA SUSTENTAR PESSOAS')"

        ' The same argument list is passed for every row, and only glbSQL changes between calls. A
        ' False result is the sole failure signal checked here, and the recordset the call may
        ' open is not used afterwards.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            ' The order matters: the error is reported first, while the failing glbSQL is still in
            ' place. Rollback comes before the application exits, so that pending inserts from
            ' this run are not kept. Exit Sub then stops the remaining blocks in case the exit
            ' call returns.
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' Codes are quoted as strings, not numbers, so their fixed nine-digit form is kept exactly
        ' as written.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302010250','CALCADA OU CAMINHO PARA PEDESTRE - SUPERFICIE UTILIZADA PARA SUSTENTAR PESSOAS')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302010300','PISO DE EDIFICIO - SUPERFICIE UTILIZADA PARA SUSTENTAR PESSOAS')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Values are spliced into the SQL text as quoted literals. Commas inside a description are
        ' harmless, but a single quote in a new description would have to be doubled to keep the
        ' statement valid.
        glbSQL = glbSQL + " values ('302010350','ESCADA PERMANENTE CUJOS DEGRAUS PERMITEM APOIO INTEGRAL DO PE, DEGRAU - SUPERFICIE UTILIZADA PARA SUSTENTAR PESSOAS')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302010400','RAMPA - SUPERFICIE UTILIZADA PARA SUSTENTAR PESSOAS')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302010450','PASSARELA OU PLATAFORMA PERMANENTES - SUPERFICIE UTILIZADA PARA SUSTENTAR PESSOAS')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302010500','PISO DE MINA - SUPERFICIE UTILIZADA PARA SUSTENTAR PESSOAS')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302010550','CHAO - SUPERFICIE UTILIZADA PARA SUSTENTAR PESSOAS')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302010600','PISO DE ANDAIME E PLATAFORMA DESMONTAVEL - SUPERFICIE UTILIZADA PARA SUSTENTAR PESSOAS')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302010650','PISO DE VEICULO - SUPERFICIE UTILIZADA PARA SUSTENTAR PESSOAS')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' Unlike its neighbours in the 30201 range, this description has no " - SUPERFICIE
        ' UTILIZADA PARA SUSTENTAR PESSOAS" suffix. The text is stored exactly as given.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302010700','TELHADO')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' Codes ending in 900 carry the "NIC" label for their group. Here 302010900 comes after
        ' the specific 302010xxx entries, keeping the ascending order used throughout.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302010900','SUPERFICIE DE SUSTENTACAO, NIC - SUPERFICIE UTILIZADA PARA SUSTENTAR PESSOAS')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' The single entry for the 30203 group is its own NIC code, 302030900.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302030900','ESCADA MOVEL OU FIXADA, NIC')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' Starts the 30205 entries, whose descriptions end with " - EDIFICIO OU ESTRUTURA". They
        ' run from 302050100 in steps of 100 up to the NIC entry 302050900.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302050100','EDIFICIO - EDIFICIO OU ESTRUTURA')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302050200','DEPOSITO FIXO (TANQUE, SILO, PAIOL, ETC.) - EDIFICIO OU ESTRUTURA')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302050300','CAIS, DOCA - EDIFICIO OU ESTRUTURA')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302050400','DIQUE, BARRAGEM - EDIFICIO OU ESTRUTURA')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302050500','PONTE, VIADUTO - EDIFICIO OU ESTRUTURA')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302050600','ARQUIBANCADA, ESTADIO - EDIFICIO OU ESTRUTURA')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302050700','ANDAIME, PLATAFORMA - EDIFICIO OU ESTRUTURA')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302050800','TORRE, POSTE - EDIFICIO OU ESTRUTURA')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Parentheses and commas inside the quoted description are plain text to SQL and need no
        ' escaping.
        glbSQL = glbSQL + " values ('302050900','EDIFICIO OU ESTRUTURA (EXCETO PISO, SUPERFICIE DE SUSTENTACAO OU AREA DE CIRCULACAO), NIC')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' Starts the 30207 entries, numbered in steps of 200 (100, 300, 500, 700) and closed by
        ' the NIC entry 302070900.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302070100','ESCAVACAO (PARA EDIFICIO, ESTRADA, ETC.)')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302070300','CANAL, FOSSO')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302070500','POCO, ENTRADA, GALERIA, ETC., DE MINA')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302070700','TUNEL')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('302070900','ESCAVACAO, FOSSO, TUNEL, NIC')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' 302090000 is the NIC entry for the whole 302 block, which is why it follows every 3020x
        ' code.
        glbSQL = glbSQL + " values ('302090000','SUPERFICIE E ESTRUTURA, NIC')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Starts the 303 entries, whose descriptions end with "- FERRAMENTA MANUAL SEM FORCA
        ' MOTRIZ". Here the codes step by 40 (303010040, 303010080).
        glbSQL = glbSQL + " values ('303010040','MARTELO, MALHO, MARRETA- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' The last row; new rows must keep the same two-line build followed by the same failure
        ' check.
        glbSQL = glbSQL + " values ('303010080','MACHADINHA, ENXO- FERRAMENTA MANUAL SEM FORCA MOTRIZ')"

        ' Because End Sub directly follows this block, leaving it without Exit Sub has the same
        ' effect as in the earlier blocks. A maintainer who appends rows after it must add Exit
        ' Sub here, so that a failed insert still stops the sequence.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SUCONST_DBKIT_CONFIG, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
        End If

    End Sub
End Module
