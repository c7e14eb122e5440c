' Seeds the eSOCIAL_AGENTE_CAUSADOR_CAT table with 29 fixed rows, each pairing a nine-digit code
' in CD_AGENTE_CAUSADOR with a text in DS_DESCRICAO. One method runs a chain of identical blocks.
' Each block writes an INSERT statement into the shared global glbSQL and hands it to
' supCreateRecordset with the same connection globals. The first insert that fails stops the
' chain: the error is handled, supRollback is called and the application is exited, so later rows
' are never attempted. The codes fall into three prefix groups, 303015, 303020 and 303025, and
' they are inserted in ascending order.
Imports SULibrary
Imports VBLibrary

Partial Module modeSOCIAL_AGENTE_CAUSADOR_CAT

    ''' <summary>
    ''' Takes no arguments and returns nothing; its only outputs are the inserted rows and the exit
    ''' taken on failure. Success is signalled by reaching End Sub after all 29 inserts. To add a
    ''' row, copy a whole block, including its failure path. Otherwise a failed insert for that row
    ''' would let the chain continue past the error.
    ''' </summary>
    Public Sub subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT3()

        ' Each block begins with a plain assignment, not a concatenation, so the previous
        ' statement in glbSQL is overwritten and cannot leak into this one. Both fragments start
        ' with a space, so joining them gives "...DS_DESCRICAO) values ('303015550',...)" with the
        ' keywords kept apart.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Values are fixed literals inside single quotes, and none of the descriptions contains an
        ' apostrophe. A new description that needs one must double it, or the statement would end
        ' early and fail.
        glbSQL = glbSQL + " values ('303015550','FERRO DE PASSAR- FERRAMENTA PORTATIL COM FORCA MOTRIZ OU AQUECIMENTO')"
        ' Every block passes the same arguments: the statement, 128, glbDatabase, glbDataBaseODBC,
        ' TipoRecordset.SemRetorno and glbPlataforma. Only glbSQL differs. A False result, meaning
        ' the insert was not carried out, is the sole trigger for the failure path below.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            ' The failure path runs in a fixed order in every block: subTrataErro first, then
            ' supRollback, then ApplicationExit6. The rollback is issued before the program is
            ' told to exit.
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            ' Leaving the method here guarantees that no later insert runs against a failed state,
            ' even if ApplicationExit6 returns control to this point.
            Exit Sub
        End If

        ' Rows in the 303015 group continue in ascending steps of 50, from 303015550 up to
        ' 303015750.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303015600','FERRAMENTA DE SOLDAGEM- FERRAMENTA PORTATIL COM FORCA MOTRIZ OU AQUECIMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303015650','MASARICO - FERRAMENTA PORTATIL COM FORCA MOTRIZ OU AQUECIMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303015700','FERRAMENTA ACIONADA POR EXPLOSIVO- FERRAMENTA PORTATIL COM FORCA MOTRIZ OU AQUECIMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303015750','JATO DE AREIA- FERRAMENTA PORTATIL COM FORCA MOTRIZ OU AQUECIMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' 303015900 is the highest code in the 303015 group and breaks the step-of-50 pattern,
        ' closing that group before the 303020 codes begin.
        glbSQL = glbSQL + " values ('303015900','FERRAMENTA PORTATIL COM FORCA MOTRIZ OU AQUECIMENTO, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' The 303020 group starts here. Its codes rise by 40 each, from 303020040 to 303020760 (19
        ' rows, since 19 × 40 = 760), followed by 303020900.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303020040','SERRA - MAQUINA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' The commas in this description sit inside the quoted literal, so they form part of the
        ' DS_DESCRICAO value and do not add extra columns to the VALUES list.
        glbSQL = glbSQL + " values ('303020080','TESOURA, GUILHOTINA, MAQUINA DE CORTAR - MAQUINA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303020120','LAMINADORA, CALANDRA - MAQUINA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303020160','FURADEIRA, BROQUEADEIRA, TORNO, FREZA - MAQUINA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303020200','PRENSA - MAQUINA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303020240','PLAINA, TUPIA - MAQUINA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303020280','MAQUINA DE FUNDIR, DE FORJAR, DE SOLDAR')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303020320','BRITADOR, MOINHO - MAQUINA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303020360','MISTURADOR, BATEDEIRA, AGITADOR - MAQUINA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303020400','PENEIRA MECANICA, MAQUINA SEPARADORA - MAQUINA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303020440','POLITRIZ, LIXADORA, ESMERIL - MAQUINA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303020480','MAQUINA DE TERRAPLENAGEM E CONSTRUCAO DE ESTRADA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' The parentheses and the period belong to the quoted text. The statement's own closing
        ' parenthesis is the last character of the line.
        glbSQL = glbSQL + " values ('303020520','MAQUINA DE MINERACAO E PERFURACAO (DE TUNEL, POCO, ETC.)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303020560','MAQUINA AGRICOLA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303020600','MAQUINA TEXTIL')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303020640','MAQUINA DE COSTURAR E DE PESPONTAR')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303020680','MAQUINA DE IMPRIMIR')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303020720','MAQUINA DE ESCRITORIO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303020760','MAQUINA DE EMBALAR OU EMPACOTAR')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' 303020900 is the last and highest code of the 303020 group, matching the way 303015900
        ' closed the group before it.
        glbSQL = glbSQL + " values ('303020900','MAQUINA, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' The final group, 303025, holds three rows, 303025300, 303025600 and 303025900, in
        ' ascending order.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303025300','TRANSPORTADOR POR GRAVIDADE')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL + " values ('303025600','TRANSPORTADOR COM FORCA MOTRIZ')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' This is the last insert, and success here means all 29 rows were accepted.
        glbSQL = glbSQL + " values ('303025900','TRANSPORTADOR, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.SemRetorno, glbPlataforma) Then
            Call GpSchemaUpgrades.subTrataErro()
            Call supRollback()
            ' No Exit Sub follows here because End Sub comes right after the If block. The method
            ' leaves at the same point whether this insert succeeds or fails.
            Call VB6Methods.ApplicationExit6()
        End If
    End Sub

End Module
