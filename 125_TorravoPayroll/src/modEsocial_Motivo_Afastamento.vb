' Fills the eSocial_Motivo_Afastamento table with a fixed list of leave-reason codes and their
' Portuguese descriptions, one INSERT per row. Each statement is built in the shared global glbSQL
' and run through supCreateRecordset against the global connection fields glbDatabase,
' glbDataBaseODBC and glbPlataforma. The first routine inserts codes 1 to 8 and 10 to 30 in
' ascending order, and the second inserts code 31, so both must run to load every row listed here.
' A failed insert stops its routine: the error handler runs, supRollback is called and the
' application is ended, so the later rows in that routine are never attempted.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' The module keeps no state of its own; it only overwrites glbSQL and reads the connection globals
''' declared elsewhere.
''' </summary>
Module modeSocial_Motivo_Afastamento

    ''' <summary>
    ''' Inserts 29 rows, codes 1 through 30 except 9, in the order written. Nothing here checks
    ''' whether a code already exists. Whether a second run fails or duplicates rows therefore
    ''' depends on constraints on the table, and this code does not create any. Every block repeats
    ''' the same two steps: build the statement, then run it and abort on a False result.
    ''' </summary>
    Public Sub subAtualizaTabelaeSocial_Motivo_Afastamento1()
        ' Both values are written as quoted string literals, including the code, so the code is
        ' sent as the text '1' and any conversion depends on the column's type. The descriptions
        ' are spliced straight into the SQL text. Any description added later that contains a
        ' single quote must have it doubled, or the literal ends early and the statement fails.
        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('1','Acidente/Doença do trabalho')"

        ' A False return from supCreateRecordset is the only failure signal checked. Every call in
        ' this module passes the same arguments apart from glbSQL, so only the statement text
        ' changes from row to row.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            ' The handler runs first, while glbSQL still holds the statement that failed.
            ' supRollback is called next, and then the program is ended.
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            ' Exit Sub ensures that no further inserts run in this routine even if
            ' ApplicationExit6 returns control to the caller instead of stopping the process.
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        ' Descriptions contain accented characters such as ç and ã, and they are sent exactly as
        ' written. How they are stored depends on the column and connection encoding, not on this
        ' code.
        glbSQL = glbSQL & " values ('2','Novo afastamento decorrente do mesmo acidente/doença do trabalho dentro de 60 dias')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('3','Acidente/Doença não relacionada ao trabalho')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('4','Novo afastamento decorrente do mesmo acidente/doença não relacionado ao trabalho dentro de 60 dias')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('5','Afastamento/licença prevista em regime próprio (estatuto), sem remuneração')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('6','Aposentadoria por invalidez')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('7','Acompanhamento - Licença para acompanhamento de membro da família enfermo')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('8','Afastamento do empregado para participar de atividade do Conselho Curador do FGTS – art.65, §6º, Dec. 99.684/90 (Regulamento do FGTS)')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        ' Code 9 is not inserted by either routine; the sequence goes from 8 straight to 10, so a
        ' lookup for code 9 in this table finds no row. Codes 5 and 10 share the same text except
        ' for "sem" versus "com remuneração", and that word is the only thing that tells them
        ' apart.
        glbSQL = glbSQL & " values ('10','Afastamento/licença prevista em regime próprio (estatuto), com remuneração')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('11','Cárcere')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('12','Cargo Eletivo - Candidato a cargo eletivo - Lei 7.664/1988. art. 25, parágrafo único - Celetistas em geral')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        ' This is the longest description in the module. An edit to it must keep the surrounding
        ' quotes intact and still fit whatever size DS_DESCRICAO allows.
        glbSQL = glbSQL & " values ('13','Cargo Eletivo - Candidato a cargo eletivo - Lei 7.664/1988. art. 25, parágrafo único - Servidor público, estatutário ou não, dos órgãos ou entidades da Administração Direta ou Indireta da União, dos Estados, do Distrito Federal, dos Municípios e dos Territórios, das fundações instituídas pelo Poder Público, e ao empregado de empresas concessionárias de serviços público')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('14','Cessão')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('15','Gozo de férias - Afastamento temporário para o gozo de férias')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('16','Licença remunerada - Liberalidade da empresa ou Acordo/Convenção Coletiva de Trabalho')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        ' Codes 17 to 20 each get their own row under the shared "Licença Maternidade" prefix.
        ' Each case is a separate code, not a variant of one row.
        glbSQL = glbSQL & " values ('17','Licença Maternidade - 120 dias')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('18','Licença Maternidade - a partir de 120 dias até 180 dias')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('19','Licença Maternidade - Afastamento temporário por motivo de aborto não criminoso')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('20','Licença Maternidade - Afastamento temporário por motivo de licença-maternidade decorrente de adoção ou guarda judicial de criança')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('21','Licença não remunerada ou Sem Vencimento')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('22','Mandato Eleitoral - Afastamento temporário para o exercício de mandato eleitoral, sem remuneração')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        ' Codes 22 and 23 differ only in "sem" versus "com remuneração". If an edit makes the two
        ' descriptions identical, a user choosing by text can no longer tell the codes apart.
        glbSQL = glbSQL & " values ('23','Mandato Eleitoral - Afastamento temporário para o exercício de mandato eleitoral, com remuneração')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('24','Mandato Sindical - Afastamento temporário para exercício de mandato sindical')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        ' The characters º and § are ordinary characters inside the literal and need no escaping;
        ' only a single quote would.
        glbSQL = glbSQL & " values ('25','Mulher vítima de violência - Lei 11.340/2006 - art. 9º §2o, II - Lei Maria da Penha')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('26','Participação de empregado no Conselho Nacional de Previdência Social–CNPS (art. 3º, Lei 8.213/1991)')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('27','Qualificação - Afastamento por suspensão do contrato de acordo com o art 476-A da CLT')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('28','Representante Sindical - Afastamento pelo tempo que se fizer necessário, quando, na qualidade de representante de entidade sindical, estiver participando de reunião oficial de organismo internacional do qual o Brasil seja membro')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('29','Serviço Militar - Afastamento temporário para prestar serviço militar obrigatório')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('30','Suspensão disciplinar - CLT, art. 474')"

        ' This last block has no Exit Sub after the exit call, because End Sub follows directly
        ' and there is nothing left to skip.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
        End If

    End Sub

    ''' <summary>
    ''' Inserts code 31 on its own, using the same build, run and abort pattern as the first
    ''' routine. Neither routine calls the other, so the shown code sets no order between them, and
    ''' running only one leaves the table with part of the list.
    ''' </summary>
    Public Sub subAtualizaTabelaeSocial_Motivo_Afastamento2()

        glbSQL = " INSERT INTO eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO)"
        glbSQL = glbSQL & " values ('31','Servidor Público em Disponibilidade')"

        ' As in the first routine, a False result runs the handler, rolls back and ends the
        ' application. This is the only insert here, so End Sub follows and no Exit Sub is needed.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.blnADODC, glbPlataforma) Then
            GpSchemaUpgrades.subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()
        End If

    End Sub

End Module
