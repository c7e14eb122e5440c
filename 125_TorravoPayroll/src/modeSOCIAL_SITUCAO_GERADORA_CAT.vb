' Loads a fixed list of code and description pairs into the table eSOCIAL_SITUCAO_GERADORA_CAT,
' one INSERT statement at a time. Each statement is built in the shared global glbSQL and passed
' to supCreateRecordset along with the global connection values glbDatabase, glbDataBaseODBC and
' glbPlataforma. The rows are split over three public subs whose code ranges ascend and do not
' overlap, and no code appears twice, so a caller that wants the full list must run all three. A
' failed insert calls subTrataErro, supRollback and VB6Methods.ApplicationExit6 in that order, and
' the rest of that sub's rows are not attempted.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

''' <summary>
''' The module declares no fields of its own. Every sub reads and overwrites the project-wide
''' globals, so glbSQL holds the last statement sent after any of these subs runs. A caller that
''' relies on glbSQL keeping its own value must save it before calling any of them.
''' </summary>
Module modeSOCIAL_SITUCAO_GERADORA_CAT

    ''' <summary>
    ''' Inserts the first range of rows, codes 200004300 through 200032200, in ascending order.
    ''' There is no return value. The caller can only tell success from failure by whether the error
    ''' path ran. There is no check for rows that already exist, so a second run sends the same
    ''' INSERTs again, and what happens then depends on the table's keys.
    ''' </summary>
    Public Sub subAtualizaTabelaeSOCIAL_SITUCAO_GERADORA_CAT1()

        ' Each statement takes two assignments. This first one resets glbSQL to the fixed column
        ' list, which removes whatever the previous block left there. The next line appends the
        ' VALUES part. For this block the finished text is " INSERT INTO
        ' eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO) values ('200004300','
        ' IMPACTO DE PESSOA CONTRA OBJETO PARADO')". The code is written as a quoted
        ' nine-character string, not as a number.
        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200004300',' IMPACTO DE PESSOA CONTRA OBJETO PARADO')"
        ' The Boolean result of supCreateRecordset is the only success test. Every call passes the
        ' same arguments, 128, CType(4, TipoRecordset) and the three globals, and only the text in
        ' glbSQL changes between calls. A new block should copy these arguments exactly so it
        ' behaves like the others.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            ' The failure steps run in a fixed order: subTrataErro first, then supRollback, then
            ' ApplicationExit6. Exit Sub comes last, so even if ApplicationExit6 returns control
            ' here, none of the remaining INSERTs in this sub are sent after a failure.
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        ' Every later block repeats the same build, execute and fail pattern. To add a row, copy a
        ' whole block, change only the two literals, and place it by code. Example: 200004600
        ' follows 200004300, which keeps this sub's codes ascending.
        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200004600',' IMPACTO DE PESSOA CONTRA OBJETO EM MOVIMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200008300',' IMPACTO SOFRIDO POR PESSOA DE OBJETO QUE CAI')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200008600',' IMPACTO SOFRIDO POR PESSOA DE OBJETO PROJETADO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        ' Several groups of codes share their first six digits and end with a code ending in 900
        ' whose description ends in ", NIC". Here 200008300, 200008600 and 200008900 follow that
        ' pattern. The same closing row appears for the 200012, 200016, 200020 and 200024 groups.
        glbSQL = glbSQL & " values ('200008900',' IMPACTO SOFRIDO POR PESSOA, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        ' The commas in this description sit inside the single-quoted literal, so the database
        ' reads them as text, not as column separators. The SQL is built by plain concatenation,
        ' so a description containing a single quote would need that quote doubled to stay inside
        ' the literal.
        glbSQL = glbSQL & " values ('200012200',' QUEDA DE PESSOA COM DIFERENCA DE NIVEL DE ANDAIME, PASSAGEM, PLATAFORMA, ETC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        ' The descriptions vary widely in length. This row and the next few are among the longer
        ' ones. Each still arrives as one literal in the appended VALUES clause, since both halves
        ' of the statement are joined before the call.
        glbSQL = glbSQL & " values ('200012300',' QUEDA DE PESSOA COM DIFERENCA DE NIVEL DE ESCADA MOVEL OU FIXADA CUJOS DEGRAUS')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200012400',' QUEDA DE PESSOA COM DIFERENCA DE NIVEL DE MATERIAL EMPILHADO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200012500',' QUEDA DE PESSOA COM DIFERENCA DE NIVEL DE VEICULO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200012600',' QUEDA DE PESSOA COM DIFERENCA DE NIVEL EM ESCADA PERMANENTE CUJOS DEGRAUS')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200012700',' QUEDA DE PESSOA COM DIFERENCA DE NIVEL EM POCO, ESCAVACAO, ABERTURA NO PISO, ETC.')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        ' This row closes the 200012 group, which runs from 200012200 through 200012900 in steps
        ' that are not evenly spaced. The codes only need to be unique and in order; they are not
        ' generated from a counter.
        glbSQL = glbSQL & " values ('200012900',' QUEDA DE PESSOA COM DIFERENCA DE NIVEL, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200016300',' QUEDA DE PESSOA EM MESMO NIVEL EM PASSAGEM OU SUPERFICIE DE SUSTENTACAO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        ' From this row on, the descriptions start directly with a letter. Rows 200004300 through
        ' 200016300 above start with a space inside the quotes, and that space is stored as part
        ' of DS_DESCRICAO. Any exact comparison on the description has to take that leading space
        ' into account.
        glbSQL = glbSQL & " values ('200016600','QUEDA DE PESSOA EM MESMO NIVEL SOBRE OU CONTRA ALGUMA COISA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200016900','QUEDA DE PESSOA EM MESMO NIVEL, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        ' This starts the 200020 group. Its descriptions share the opening words "APRISIONAMENTO
        ' EM, SOBRE OU ENTRE". The comma after "EM" is part of the text and, being inside the
        ' quotes, has no effect on the SQL.
        glbSQL = glbSQL & " values ('200020100','APRISIONAMENTO EM, SOBRE OU ENTRE OBJETOS EM MOVIMENTO CONVERGENTE')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200020300','APRISIONAMENTO EM, SOBRE OU ENTRE OBJETO PARADO E OUTRO EM MOVIMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200020500','APRISIONAMENTO EM, SOBRE OU ENTRE DOIS OU MAIS OBJETOS EM MOVIMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200020700','APRISIONAMENTO EM, SOBRE OU ENTRE DESABAMENTO OU DESMORONAMENTO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200020900','APRISIONAMENTO EM, SOB OU ENTRE, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        ' The 200024 group runs from 200024300 to 200024900. Like the groups before it, it ends
        ' with the ", NIC" row, which must stay last so the codes remain ascending.
        glbSQL = glbSQL & " values ('200024300','ATRITO OU ABRASAO POR ENCOSTAR, PISAR, AJOELHAR OU SENTAR EM OBJETO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200024400','ATRITO OU ABRASAO POR MANUSEAR OBJETO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200024500','ATRITO OU ABRASAO POR OBJETO EM VIBRACAO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200024600','ATRITO OU ABRASAO POR CORPO ESTRANHO NO OLHO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200024700','ATRITO OU ABRASAO POR COMPRESSAO REPETITIVA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200024900','ATRITO OU ABRASAO, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200028300','REACAO DO CORPO A MOVIMENTO INVOLUNTARIO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200028600','REACAO DO CORPO A MOVIMENTO VOLUNTARIO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        ' This is the last row of the first sub. The next code, 200032400, starts the second sub,
        ' so the 200032 group is split across the two subs. Running only this sub leaves that
        ' group incomplete.
        glbSQL = glbSQL & " values ('200032200','ESFORCO EXCESSIVO AO ERGUER OBJETO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            ' Unlike the earlier blocks, this one has no Exit Sub. Because End Sub comes straight
            ' after End If, a failure here still leaves the sub at the same point.
            VB6Methods.ApplicationExit6()
        End If


    End Sub

    ''' <summary>
    ''' Inserts the second range, 200032400 through 209000000, in ascending order. It has the same
    ''' global state, argument list, failure sequence and lack of a check for existing rows as the
    ''' first sub.
    ''' </summary>
    Public Sub subAtualizaTabelaeSOCIAL_SITUCAO_GERADORA_CAT2()

        ' This row continues the 200032 group started at the end of the first sub. Keeping it here
        ' avoids sending code 200032400 twice when both subs are run.
        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200032400','ESFORCO EXCESSIVO AO EMPURRAR OU PUXAR OBJETO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200032600','ESFORCO EXCESSIVO AO MANEJAR, SACUDIR OU ARREMESSAR OBJETO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200032900','ESFORCO EXCESSIVO, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        ' Code 200036000 has no other row with its six-digit prefix, so no ", NIC" row follows it.
        ' The pattern seen in other groups is not required by the code.
        glbSQL = glbSQL & " values ('200036000','ELETRICA, EXPOSICAO A ENERGIA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        ' The description ends in the bare word "A". It is inserted exactly as written, since the
        ' literal is copied verbatim into glbSQL.
        glbSQL = glbSQL & " values ('200040300','TEMPERATURA MUITO ALTA, CONTATO COM OBJETO OU SUBSTANCIA A')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200040600','TEMPERATURA MUITO BAIXA, CONTATO COM OBJETO OU SUBSTANCIA A')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200044300','TEMPERATURA AMBIENTE ELEVADA, EXPOSICAO A')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200044600','TEMPERATURA AMBIENTE BAIXA, EXPOSICAO A')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200048200','LNALACAO DE SUBSTANCIA CAUSTICA, TOXICA OU NOCIVA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200048400','INGESTAO DE SUBSTANCIA CAUSTICA…')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200048600','ABSORCAO DE SUBSTANCIA CAUSTICA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200048900','INALACAO, INGESTAO OU ABSORCAO, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        ' A description can be a single word. Nothing in the build step requires a comma or any
        ' minimum length.
        glbSQL = glbSQL & " values ('200052000','IMERSAO')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200056000','RADIACAO NAO IONIZANTE, EXPOSICAO A')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200060000','RADIACAO IONIZANTE, EXPOSICAO A')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200064000','RUIDO, EXPOSICAO A')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200068000','VIBRACAO, EXPOSICAO A')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If


        ' Codes 200072000, 200072300 and 200072600 share the prefix 2000720. The one ending in 000
        ' comes first, so ascending order still holds.
        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200072000','PRESSAO AMBIENTE, EXPOSICAO A')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200072300','EXPOSICAO A PRESSAO AMBIENTE ELEVADA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200072600','EXPOSICAO A PRESSAO AMBIENTE BAIXA 46/205 Anexo III - Tabelas do eSocial - Manual de Orientação do eSocial – Versão 2.0 Tabela 16 – Situação Geradora do Acidente de Trabalho')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        ' The parentheses and accented letters sit inside the quoted literal and pass straight
        ' into glbSQL. Of all the characters used here, only a single quote would change how the
        ' statement is parsed.
        glbSQL = glbSQL & " values ('200076200','POLUICAO DA AGUA, ACAO DA (EXPOSIÃO À POLUIÇÃO DA ÁGUA)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If


        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200076400','POLUICAO DO AR, ACAO DA (EXPOSIÃO À POLUIÇÃO DO AR)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200076600','POLUICAO DO SOLO, ACAO DA (EXPOSIÃO À POLUIÇÃO DO SOLO)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200076900','POLUICAO, NIC, EXPOSICAO A (EXPOSIÃO À POLUIÇÃO, NIC)')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        ' The trailing period in "ETC." is part of the stored text, because it comes before the
        ' closing quote.
        glbSQL = glbSQL & " values ('200080200','ATAQUE DE SER VIVO POR MORDEDURA, PICADA, CHIFRADA, COICE, ETC.')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200080400','ATAQUE DE SER VIVO COM PECONHA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200080600','ATAQUE DE SER VIVO COM TRANSMISSAO DE DOENCA')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('200080900','ATAQUE DE SER VIVO, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        ' This is the last row of the second sub, and its code, 209000000, jumps past the 2000
        ' prefix used by every earlier row. The block ends without Exit Sub, which has no effect
        ' because End Sub follows directly.
        glbSQL = glbSQL & " values ('209000000','TIPO, NIC')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
        End If

    End Sub

    ''' <summary>
    ''' Inserts the single row 209500000, the highest code in the list. It uses the same build,
    ''' execute and fail sequence, and it depends on the same globals being set before it is called.
    ''' </summary>
    Public Sub subAtualizaTabelaeSOCIAL_SITUCAO_GERADORA_CAT3()

        ' As in the other subs, this assignment replaces whatever statement the second sub left in
        ' glbSQL before the VALUES part is appended.
        glbSQL = " INSERT INTO eSOCIAL_SITUCAO_GERADORA_CAT (CD_SITUACAO_CAT,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('209500000','TIPO INEXISTENTE')"
        ' On failure the same three calls run. No Exit Sub follows, but this is the only statement
        ' in the sub, so control reaches End Sub either way.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma) Then
            Call subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
        End If

    End Sub

End Module
