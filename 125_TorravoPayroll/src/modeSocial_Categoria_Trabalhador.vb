' Seeds the eSocial_Categoria_Trabalhador table with a fixed list of worker category rows, each
' made of a three-digit code, a description and a group name. Two public subs split the list: the
' first writes codes 101 to 781 and the second writes 901 and 902, so a full load needs both.
' Every row goes through the same steps: build one INSERT in the shared global glbSQL, run it
' through supCreateRecordset with the global database, ODBC and platform settings, and on failure
' report the error, roll back and exit the application. Nothing here reads the table first, so
' every row is written unconditionally.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Holds no state of its own. The only value it changes outside the database is glbSQL, which
''' afterwards holds the last statement built, or the failing one if an insert failed.
''' </summary>
Module modeSocial_Categoria_Trabalhador

    '==========================================================================================
    '= Tabela Categoria_Trabalhador
    '==========================================================================================
    Public Sub subAtualizaTabelaeSocial_Categoria_Trabalhador1()

        ' Inserts 29 rows in a fixed order, one block per code. The first digit of each code
        ' matches its group: 1xx rows are Empregado, 2xx Avulso, 3xx Servidor Público, 4xx Cessão
        ' and 7xx Contribuinte Individual.
        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        ' Both parts start with a space so the joined text stays valid, giving for example "
        ' INSERT INTO eSocial_Categoria_Trabalhador
        ' (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO) values ('101','Empregado -
        ' Geral','Empregado')". The code is quoted, so it is sent as text, not as a number. Values
        ' are spliced in literally, so a description containing a single quote would need that
        ' quote doubled to keep the statement valid.
        glbSQL = glbSQL & " values ('101','Empregado - Geral','Empregado')"

        ' The Boolean result of supCreateRecordset is the only success check. The same argument
        ' list is repeated in every block, so a change to the connection or platform globals
        ' affects all rows alike.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            ' The error is reported before the rollback and exit, so the handler runs while the
            ' failing statement is still in glbSQL.
            subTrataErro()
            ' Rows inserted by earlier blocks in this run are left to supRollback; nothing here
            ' deletes them itself.
            supRollback()
            ' Exit Sub follows so that, if this call returns, no later INSERT is attempted after a
            ' failure.
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        ' Each following block repeats the pattern exactly. To add a category, copy a whole block,
        ' change only the values line, and keep the failure branch including Exit Sub.
        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('102','Empregado - Trabalhador Rural por Pequeno Prazo da Lei 11.718/2008','Empregado')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('103','Empregado - Aprendiz','Empregado')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('104','Empregado - Doméstico','Empregado')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        ' Descriptions are stored exactly as written, with accents and legal references; the code
        ' does no trimming or normalisation of these values.
        glbSQL = glbSQL & " values ('105','Empregado - contrato a termo firmado nos termos da Lei 9601/98','Empregado')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('106','Empregado - contrato por prazo determinado nos termos da Lei 6019/74','Empregado')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        ' Codes jump from 106 to 201 here, starting the Avulso group. Nothing checks for gaps or
        ' ordering, so rows are inserted exactly in the order written.
        glbSQL = glbSQL & " values ('201','Trabalhador Avulso Portuário','Avulso')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('202','Trabalhador Avulso Não Portuário','Avulso')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        ' Start of the six Servidor Público rows, codes 301 to 306.
        glbSQL = glbSQL & " values ('301','Servidor Público - Titular de Cargo Efetivo','Servidor Público')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('302','Servidor Público - Ocupante de Cargo exclusivo em comissão','Servidor Público        ')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('303','Servidor Público - Exercente de Mandato Eletivo','Servidor Público')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('304','Servidor Público - Agente Público','Servidor Público')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        ' This row and codes 751 and 761 carry the longest descriptions. If the DS_DESCRICAO
        ' column is narrower than the text, the INSERT fails and the failure branch below ends the
        ' run.
        glbSQL = glbSQL & " values ('305','Servidor Público vinculado a RPPS indicado para conselho ou órgão representativo, na condição de representante do governo, órgão ou entidade da administração pública.','Servidor Público')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('306','Servidor Público - Contrato Temporário','Servidor Público')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        ' Cessão has two codes, 401 and 410, not a consecutive range.
        glbSQL = glbSQL & " values ('401','Dirigente Sindical - informação prestada pelo Sindicato','Cessão')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('410','Trabalhador cedido - informação prestada pelo Cessionário','Cessão')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        ' The Contribuinte Individual group starts at 701 and runs through 781 in this sub,
        ' thirteen rows in all.
        glbSQL = glbSQL & " values ('701','Contribuinte individual - Autônomo em geral, exceto se enquadrado em uma das demais categorias de contribuinte individual','Contribuinte Individual')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('711','Contribuinte individual - Transportador autônomo','Contribuinte Individual')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('721','Contribuinte individual - Diretor não empregado, com FGTS','Contribuinte Individual')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('722','Contribuinte individual - Diretor não empregado, sem FGTS','Contribuinte Individual')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('723','Contribuinte individual - empresários, sócios e membro de conselho de administração ou fiscal','Contribuinte Individual')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        ' Codes inside a group are not consecutive (731, 734 and 738, for example), so values are
        ' not derived from a counter and each must be typed exactly.
        glbSQL = glbSQL & " values ('731','Contribuinte individual - Cooperado que presta serviços por intermédio de Cooperativa de Trabalho','Contribuinte Individual')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('734','Contribuinte individual - Transportador Cooperado que presta serviços por intermédio de cooperativa de trabalho','Contribuinte Individual')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('738','Contribuinte individual - Cooperado filiado a Cooperativa de Produção','Contribuinte Individual')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('741','Contribuinte individual - Micro Empreendedor Individual, quando contratado por PJ','Contribuinte Individual')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('751','Contribuinte individual - aposentado de qualquer regime previdenciário, nomeado magistrado classista temporário da Justiça do Trabalho ou nomeado da Justiça Eleitoral.','Contribuinte Individual')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('761','Contribuinte individual - Associado eleito para direção de Cooperativa, associação ou entidade de classe de qualquer natureza ou finalidade, bem como o síndico ou administrado','Contribuinte Individual')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('771','Contribuinte individual - Membro de conselho tutelar, nos termos da Lei nº 8.069, de 13 de julho de 1990.','Contribuinte Individual')"

        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        ' 781 is the only row in this group whose description does not begin with "Contribuinte
        ' individual", so the group cannot be inferred from the description text.
        glbSQL = glbSQL & " values ('781','Ministro de confissão religiosa ou membro de vida consagrada, de congregação ou de ordem religiosa','Contribuinte Individual')"

        ' This is the last block of the sub. It has no Exit Sub because End Sub follows directly,
        ' so a failure here still goes through the same report, rollback and exit calls.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

        End If


    End Sub

    '==========================================================================================
    '= Tabela Categoria_Trabalhador
    '==========================================================================================
    Public Sub subAtualizaTabelaeSocial_Categoria_Trabalhador2()

        ' Second part of the load: the Estudantes group, codes 901 and 902. It shares glbSQL and
        ' the failure handling with the first sub. Neither sub reads the table, so the code itself
        ' does not tie them to a calling order.
        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('901','Estagiário','Estudantes')"

        ' A failure on 901 stops before 902 is tried. A failure on 902 leaves 901 to supRollback,
        ' as in the first sub.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

            Exit Sub

        End If

        glbSQL = " INSERT INTO eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO,DS_GRUPO)"
        glbSQL = glbSQL & " values ('902','Médico Residente','Estudantes')"

        ' As at the end of the first sub, the final block omits Exit Sub since nothing follows it.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.tdOpenSnapshot, glbPlataforma) Then

            subTrataErro()
            supRollback()
            VB6Methods.ApplicationExit6()

        End If


    End Sub

End Module
