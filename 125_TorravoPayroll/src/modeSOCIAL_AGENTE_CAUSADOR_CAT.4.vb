' Inserts a fixed list of reference rows into the eSOCIAL_AGENTE_CAUSADOR_CAT table, one row per
' nine-digit code with its description. A single routine builds each INSERT statement in the
' shared global glbSQL. It passes that statement to supCreateRecordset along with the global
' database handles and platform value. Rows are inserted in ascending code order. The first insert
' that fails stops the run: the error routine, the rollback and the application exit are called in
' that sequence, and no later row is attempted.
Imports SULibrary
Imports VBLibrary

Partial Module modeSOCIAL_AGENTE_CAUSADOR_CAT
    ''' <summary>
    ''' Takes no arguments and returns nothing. Its only outputs are the rows written through the
    ''' global connection and, on failure, the effects of the error path. It reads glbDatabase,
    ''' glbDataBaseODBC and glbPlataforma and overwrites glbSQL, so no caller should expect glbSQL's
    ''' earlier text to survive this call. Every block below repeats the same build-then-execute
    ''' pattern, so adding a row means copying one whole block, including its failure branch.
    ''' </summary>
    Public Sub subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT4()

        ' Plain assignment rather than concatenation starts each statement afresh. If this first
        ' line appended to glbSQL, the previous INSERT would be carried into the new one and the
        ' database would receive two statements run together. The column list names both columns
        ' explicitly, so each values clause must give the code first and the description second.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' The leading space keeps values apart from the closing parenthesis of the column list.
        ' For this block glbSQL ends up as the column list followed by values
        ' ('303030050','GUINDASTE - EQUIPAMENTO DE GUINDAR'). Both values sit inside single quotes
        ' with no escaping, so any description containing an apostrophe must be written with it
        ' doubled.
        glbSQL = glbSQL & " values ('303030050','GUINDASTE - EQUIPAMENTO DE GUINDAR')"
        ' The call's result is used as a success flag. True lets execution fall through to the
        ' next block, and False sends control into the failure branch. The arguments 128 and
        ' adOpenForwardOnly are passed unchanged in every block, so only glbSQL differs from one
        ' call to the next.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            ' The three calls keep a fixed order: the error routine runs first while the failed
            ' state is still current, then supRollback, then the application exit. Moving the exit
            ' ahead of the rollback would leave the rollback call unreached.
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            ' The jump to final is reached only if ApplicationExit6 returns control. It then skips
            ' every remaining block, so no later INSERT runs after a failure.
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303030100','PONTE ROLANTE - EQUIPAMENTO DE GUINDAR')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303030150','ELEVADOR - EQUIPAMENTO DE GUINDAR')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303030200','ELEVADOR DE CACAMBA PARA MINERACAO - EQUIPAMENTO DE GUINDAR')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303030250','PA MECANICA, DRAGA - EQUIPAMENTO DE GUINDAR')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303030300','TALHA - EQUIPAMENTO DE GUINDAR')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303030350','PAU DE CARGA - EQUIPAMENTO DE GUINDAR')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303030400','MACACO (MECANICO, HIDRAULICO, PNEUMATICO) - EQUIPAMENTO DE GUINDAR')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303030450','GUINCHO PNEUMATICO - EQUIPAMENTO DE GUINDAR')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303030500','GUINCHO ELETRICO - EQUIPAMENTO DE GUINDAR')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        ' Each of the first three groups of codes closes with a row ending in 900 whose
        ' description is the group's name followed by ", NIC". Here it follows 303030050 through
        ' 303030500, which all share the prefix 303030 and the suffix EQUIPAMENTO DE GUINDAR.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303030900','EQUIPAMENTO DE GUINDAR, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        ' A new group starts with the prefix 303035. Its descriptions end with DISPOSITIVO DE
        ' TRANSMISSAO DE ENERGIA MECANICA, and it likewise closes with its 900 row at 303035900.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303035300','CORREIA - DISPOSITIVO DE TRANSMISSAO DE ENERGIA MECANICA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303035400','CORRENTE, CORDA, CABO - DISPOSITIVO DE TRANSMISSAO DE ENERGIA MECANICA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303035500','TAMBOR, POLIA, ROLDANA - DISPOSITIVO DE TRANSMISSAO DE ENERGIA MECANICA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303035600','EMBREAGEM DE FRICCAO - DISPOSITIVO DE TRANSMISSAO DE ENERGIA MECANICA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303035700','ENGRENAGEM - DISPOSITIVO DE TRANSMISSAO DE ENERGIA MECANICA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303035900','DISPOSITIVO DE TRANSMISSAO DE ENERGIA MECANICA, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        ' The prefix 303040 opens the next group, whose descriptions carry the suffix EQUIPAMENTO
        ' ELETRICO. Codes mostly step by 100, but 303040750 sits between 303040700 and 303040800,
        ' so the numbering has gaps and no fixed stride.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303040100','GERADOR - EQUIPAMENTO ELETRICO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303040200','CONDUTOR - EQUIPAMENTO ELETRICO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303040300','TRANSFORMADOR, CONVERSOR - EQUIPAMENTO ELETRICO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303040400','PAINEL DE CONTROLE, BARRAMENTO, CHAVE, INTERRUPTOR, DISJUNTOR, FUSIVEL - EQUIPAMENTO ELETRICO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' This is the longest description in the list, and the whole text goes into DS_DESCRICAO
        ' as one literal. If the column is narrower than this text, the database's handling of the
        ' overlong value decides whether this block takes the failure branch and ends the run
        ' here.
        glbSQL = glbSQL & " values ('303040500','REOSTATO, DISPOSITIVO DE PARTIDA E APARELHO DE CONTROLE, CAPACITOR, RETIFICADOR, BATERIA DE ACUMULADORES - EQUIPAMENTO ELETRICO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303040600','MOTOR ELETRICO - EQUIPAMENTO ELETRICO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303040700','EQUIPAMENTO MAGNETICO - EQUIPAMENTO ELETRICO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303040750','EQUIPAMENTO ELETROLITICO - EQUIPAMENTO ELETRICO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303040800','EQUIPAMENTO DE AQUECIMENTO ELETRICO - EQUIPAMENTO ELETRICO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303040900','EQUIPAMENTO ELETRICO, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        ' The 303045 rows carry no group suffix in their descriptions. Unlike the earlier groups,
        ' they have no closing 900 row in this routine.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303045200','MOTOR (COMBUSTAO INTERNA, VAPOR)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

        ' This is the last INSERT of the routine. If it succeeds, control falls through to final,
        ' the same label the failure branches jump to.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('303045400','BOMBA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma) Then
            Call subTrataErro()
            Call supRollback()
            Call VB6Methods.ApplicationExit6()
            GoTo final
        End If

' Both the success path and any failure branch that returns from ApplicationExit6 arrive here.
' Nothing runs after the label, so no commit or cleanup happens within this routine itself. The
' caller sees only that the sub returned.
final:
    End Sub


End Module
