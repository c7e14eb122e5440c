' Loads one batch of accident-cause codes into the eSOCIAL_AGENTE_CAUSADOR_CAT table by running 29
' fixed INSERT statements one after another. Each statement is first built in the shared global
' glbSQL and then passed to supCreateRecordset together with the global database, ODBC and
' platform settings. Every insert is checked at once. On the first failure the same three calls
' run in order (subTrataErro, supRollback, ApplicationExit6), and the sub returns before any later
' row is attempted. Because the module is declared Partial, its members can be spread over several
' files.
Imports SULibrary
Imports VBLibrary

Partial Module modeSOCIAL_AGENTE_CAUSADOR_CAT

    ''' <summary>
    ''' Inserts 29 rows in ascending code order, from 200020100 to 200060000, and takes no
    ''' parameters. No row is checked for existence first. Calling the sub a second time therefore
    ''' sends the same 29 INSERTs again, and whether they add duplicates or fail depends on the
    ''' table's own constraints. The sub returns nothing, so a caller can only see failure through
    ''' the side effects of the error branch.
    ''' </summary>
    Public Sub subAtualizaTabelaeSOCIAL_AGENTE_CAUSADOR_CAT10()

        ' glbSQL is module-wide state shared with the rest of the program. This plain assignment
        ' replaces whatever it held before, so each block starts from an empty statement and no
        ' text carries over from the previous insert.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Both values are quoted literals placed in the order of the column list, so
        ' CD_AGENTE_CAUSADOR receives the nine-digit code as text, not as a number.
        glbSQL = glbSQL & " values ('200020100','APRISIONAMENTO EM, SOB OU ENTRE OBJETOS EM MOVIMENTO CONVERGENTE (CALANDRA) OU DE ENCAIXE. APLICA-SE A CASOS, SEM IMPACTO, EM QUE A LES')"

        ' The Boolean result is the only success signal. A False result sends control into the
        ' failure branch. The same arguments (128, the two database handles, Dynamic_Read and the
        ' platform) are passed in every block, and only glbSQL differs.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            ' The error handler runs before supRollback, so it still sees the state left by the
            ' failed statement. Reordering these calls would change what the handler can inspect.
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            ' Control reaches the next line only if this call returns.
            VB6Methods.ApplicationExit6()
            ' Leaving here skips every remaining insert. For example, a failure on 200020500 means
            ' 200020700 and all later codes are never sent.
            Exit Sub
        End If

        ' The second block repeats the pattern exactly. If it fails, row 200020100 has already
        ' been sent, and whether it stays depends on what supRollback does.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200020300','APRISIONAMENTO EM, SOB OU ENTRE UM OBJETO PARADO E OUTRO EM MOVIMENTO. APLICA-SE A CASOS, SEM IMPACTO, EM QUE A LESAO FOI PRODUZIDA POR')"

        ' Each check sits directly after its own statement. This keeps a failure tied to the row
        ' that caused it before glbSQL is overwritten by the next block.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200020500','APRISIONAMENTO EM, SOB OU ENTRE DOIS OU MAIS OBJETOS EM MOVIMENTO (SEM ENCAIXE). APLICA-SE A CASOS, SEM IMPACTO, EM QUE A LESAO FOI PRO')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200020700','APRISIONAMENTO EM, SOB OU ENTRE DESABAMENTO OU DESMORONAMENTO DE EDIFICACAO, BARREIRA, ETC. APLICA-SE A CASOS, SEM IMPACTO, EM QUE A LE')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' The codes ending in 900 within a group (200020900, 200024900, 200032900, 200048900)
        ' carry the NIC descriptions. Each one is the highest code of its group and is inserted
        ' last in it.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200020900','APRISIONAMENTO EM, SOB OU ENTRE, NIC. APLICA-SE A CASOS, SEM IMPACTO, EM QUE A LESAO FOI PRODUZIDA POR COMPRESSAO, PINCAMENTO OU ESMAGA')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        ' Descriptions are spliced straight into the SQL text. Any new description containing a
        ' single quote must have it doubled (''), or the statement's quoting breaks and the insert
        ' fails into the error branch.
        glbSQL = glbSQL & " values ('200024300','ATRITO OU ABRASAO POR ENCOSTAR, PISAR, AJOELHAR OU SENTAR EM OBJETO (NAO EM VIBRACAO). (APLICA-SE A CASOS, SEM IMPACTO, EM QUE A LESAO')"

        ' A failure on any block, including one in the middle, still runs the full shutdown
        ' sequence. There is no skip-and-continue path.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200024400','ATRITO OU ABRASAO POR MANUSEAR OBJETO (NAO EM VIBRACAO) - APLICA-SE A CASOS, SEM IMPACTO, EM QUE A LESAO FOI PRODUZIDA POR PRESSAO, VIB')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200024500','ATRITO OU ABRASAO POR OBJETO EM VIBRACAO - APLICA-SE A CASOS, SEM IMPACTO, EM QUE A LESAO FOI PRODUZIDA POR PRESSAO, VIBRACAO OU ATRITO')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200024600','ATRITO OU ABRASAO POR CORPO ESTRANHO NO OLHO - APLICA-SE A CASOS, SEM IMPACTO, EM QUE A LESAO FOI PRODUZIDA POR PRESSAO, VIBRACAO OU AT')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200024700','ATRITO OU ABRASAO POR COMPRESSAO REPETITIVA - APLICA-SE A CASOS, SEM IMPACTO, EM QUE A LESAO FOI PRODUZIDA POR PRESSAO, VIBRACAO OU ATR')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200024900','ATRITO OU ABRASAO, NIC - APLICA-SE A CASOS, SEM IMPACTO, EM QUE A LESAO FOI PRODUZIDA POR PRESSAO, VIBRACAO OU ATRITO ENTRE O ACIDENTAD')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' The 200028xxx group has only two entries here, 200028300 and 200028600. The codes keep
        ' ascending, so the row order follows the numeric order of the codes.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200028300','REACAO DO CORPO A SEUS MOVIMENTOS - MOVIMENTO INVOLUNTARIO (ESCORREGAO  SEM QUEDA, ETC.) - (APLICA-SE A CASOS, SEM IMPACTO, EM QUE A LES')"

        ' Like every check, this one tests only the call's result. Nothing verifies that a row was
        ' actually added.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200028600','REACAO DO CORPO A SEUS MOVIMENTOS - MOVIMENTO VOLUNTARIO - (APLICA-SE A CASOS, SEM IMPACTO, EM QUE A LESAO FOI CAUSADA EXCLUSIVAMENTE P')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' The text "(200028000)" is part of the description only. No row with that code is
        ' inserted by this sub, and nothing in the code links the two.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200032200','ESFORCO EXCESSIVO AO ERGUER OBJETO - VER EXPLICACOES DA CLASSIFICACAO ANTERIOR (200028000)')"

        ' The 200032xxx group begins here with four entries: 200032200, 200032400, 200032600 and
        ' 200032900.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200032400','ESFORCO EXCESSIVO AO EMPURRAR OU PUXAR OBJETO - VER EXPLICACOES DA CLASSIFICACAO ANTERIOR (200028000)')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200032600','ESFORCO EXCESSIVO AO MANEJAR, SACUDIR OU ARREMESSAR OBJETO - VER EXPLICACOES DA CLASSIFICACAO ANTERIOR (200028000)')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200032900','ESFORCO EXCESSIVO, NIC - VER EXPLICACOES DA CLASSIFICACAO ANTERIOR (200028000)')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' 200036000 is the only code in its group, so it ends in 000 rather than following the
        ' 300/600 pattern of its neighbours.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200036000','EXPOSICAO A ENERGIA ELETRICA - APLICA-SE SOMENTE A CASOS SEM IMPACTO, EM QUE A LESAO CONSISTE EM CHOQUE ELETRICO, QUEIMADURA OU ELETROP')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' The 200040xxx pair (300, then 600) and the 200044xxx pair after it follow the same
        ' two-step numbering.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200040300','CONTATO COM OBJETO OU SUSBSTANCIA A TEMPERATURA MUITO ALTA - (APLICA-SE SOMENTE A CASOS, SEM IMPACTO, EM QUE A LESAO CONSISTE EM QUEIMA')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200040600','CONTATO COM OBJETO OU SUSBSTANCIA A TEMPERATURA MUITO BAIXA - (APLICA-SE SOMENTE A CASOS, SEM IMPACTO, EM QUE A LESAO CONSISTE EM QUEIM')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' The description is stored exactly as written, including its wording. Changing the text
        ' changes what is saved in DS_DESCRICAO.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200044300','EXPOSICAO A TEMPERATURA AMBIENTE ELEVADA - (NAO SE APLICA-SE AOS CASOS DE LESAO PROVENIENTE DE EXPOSICAO A RADIACAO SOLAR OU OUTRAS RAD')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200044600','EXPOSICAO A TEMPERATURA AMBIENTE BAIXA - (NAO SE APLICA-SE AOS CASOS DE LESAO PROVENIENTE DE EXPOSICAO A RADIACAO SOLAR OU OUTRAS RADIA')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' The 200048xxx group has four entries (200, 400, 600 and 900), which is a different step
        ' from the other groups.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200048200','INALACAO DE SUBSTANCIA CAUSTICA, TOXICA OU NOCIVA - (APLICA-SE SOMENTE A CASOS, SEM IMPACTO, EM QUE A LESAO FOI PROVOCADA POR INALACAO,')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200048400','INGESTAO DE SUBSTANCIA CAUSTICA, TOXICA OU NOCIVA - (APLICA-SE SOMENTE A CASOS, SEM IMPACTO, EM QUE A LESAO FOI PROVOCADA POR INALACAO,')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200048600','ABSORCAO(POR CONTATO) DE SUBSTANCIA CAUSTICA, TOXICA OU NOCIVA - (APLICA-SE SOMENTE A CASOS, SEM IMPACTO, EM QUE A LESAO FOI PROVOCADA')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200048900','INALACAO, INGESTAO E ABSORCAO, NIC - (APLICA-SE SOMENTE A CASOS, SEM IMPACTO, EM QUE A LESAO FOI PROVOCADA POR INALACAO, ABSORCAO OU IN')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' Short descriptions fit in a single literal like the long ones, and no length handling is
        ' done by this code.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200052000','IMERSAO - APLICA-SE AOS ACIDENTES QUE TEM POR CONSEQUENCIA O AFOGAMENTO.')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' The 200056000 and 200060000 rows are the two remaining single-entry codes, and each has
        ' its own block.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200056000','EXPOSICAO A RADIACAO NAO IONIZANTE - APLICA-SE A CASOS EM QUE AS LESOES SAO PROVOCADAS POR EXPOSICAO A RADIACAO SOLAR OU OUTRAS RADIACO')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' This is the final insert. After it succeeds, control falls through to End Sub, and this
        ' method issues no commit of its own.
        glbSQL = " INSERT INTO eSOCIAL_AGENTE_CAUSADOR_CAT (CD_AGENTE_CAUSADOR,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200060000','EXPOSICAO A RADIACAO IONIZANTE')"

        ' Like every check, a failure on this last row still triggers the full error sequence.
        ' That includes supRollback, even though all 28 earlier rows were already sent.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynamic_Read, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

    End Sub

End Module
