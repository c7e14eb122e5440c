' Brings a set of eSocial lookup tables up to date in a single call to Atualiza. Atualiza opens a
' transaction and runs a fixed sequence of steps, then commits. If any step raises, it rolls back
' and stores the error text for TemErro and ObtemErro. Most statements go to the database behind
' glbDataBaseODBC through zzzExecutaSql, while the Verba cleanup and the initial-load event table
' use glbDatabaseEmpresaODBC. Each block either checks for a row or column before writing, upserts
' by code, or deletes and recreates a whole field with its items. Failures surface when
' zzzExecutaSql raises through zzzThrowErr into the Catch in Atualiza.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Its only state is glfErro, which the Catch in Atualiza writes and TemErro and ObtemErro read.
''' </summary>
Friend Class clseSocialPopula020402

    ''' <summary>
    ''' An empty string means no error has been recorded. It is set only in New and in the Catch of
    ''' Atualiza, and a later successful Atualiza does not clear it, so it keeps the text of the
    ''' last failure on this instance.
    ''' </summary>
    Private glfErro As String

    Public Sub New()

        glfErro = ""

    End Sub

    ''' <summary>
    ''' Returns True exactly when glfErro is non-empty, which happens only after a failed Atualiza
    ''' on this instance.
    ''' </summary>
    Public Function TemErro() As Boolean

        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If
    End Function

    ''' <summary>
    ''' Returns the text built in the Catch of Atualiza: the error number, the word Atualiza and the
    ''' description. When zzzThrowErr raised the error, the description is the ODBC message it
    ''' passed. The result is empty if nothing has failed.
    ''' </summary>
    Public Function ObtemErro() As String

        ObtemErro = glfErro

    End Function

    ''' <summary>
    ''' Returns True when every step ran without raising. It returns False after the rollback, with
    ''' the reason stored in glfErro.
    ''' </summary>
    Public Function Atualiza() As Boolean

        Atualiza = True

        Try
            ' Every step up to supCommitTrans runs after this call, so an exception from any step
            ' reaches the Catch before the commit is issued.
            supBeginTrans()

            ' AtualizaGPG writes the text 'Produção restrita' into row 1002. Finding that text
            ' therefore means AtualizaGPG was already applied, and it is skipped. The steps below
            ' run on every call and guard themselves.
            If Not supExisteSQL("Select * From esocial_campoitem Where DS_ITEM  = 'Produção restrita'", 0, glbDataBaseODBC) Then
                AtualizaGPG()
            End If
            ' Runs after AtualizaGPG, which touches the same nature table. On a call where
            ' AtualizaGPG executes, it deletes codes 1651 and 1652, and this step then finds them
            ' absent and inserts them again with DT_FIM set.
            zzzAtualizaTable03DB()
            zzzAtualizaTabela07()
            zzzAdicionaItens150()
            VI_Adiciona_eSocail_CargaInicialS2300()
            ' The commit is reached only when no step above raised.
            supCommitTrans()
        Catch exc As Exception
            ' Err is filled from the caught exception. For failures raised by zzzThrowErr, the
            ' description is the glbMensagemErroODBC text at the moment of failure.
            glfErro = Err.Number & " Atualiza " & Err.Description
            supRollBack()
            Atualiza = False
        End Try
    End Function

    ''' <summary>
    ''' Adds the S-2300 row to the initial-load event table in the company database when that row is
    ''' missing. If supCreateRecordset returns False, nothing is inserted and no error is raised.
    ''' </summary>
    Private Sub VI_Adiciona_eSocail_CargaInicialS2300()

        glbSQL = "SELECT * FROM ESOCIAL_EVENTOCARGAINICIAL WHERE DS_SIGLALAYOUT = 'S-2300'"
        If supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC) Then

            ' snpWork is read right after supCreateRecordset returns True. Zero rows means no
            ' S-2300 entry exists yet, so one is inserted with ID 12.
            If snpWork.RecordCount = 0 Then
                zzzInsere_EventoCargaInicial(12, "S-2300", "Cadastramento Inicial de Trabalhador Sem Vínculo de Emprego/Estatutário")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Builds a literal INSERT with the text values between single quotes and DT_ENVIO written as
    ''' NULL. Failure is reported only through the return value rather than by raising, so a failed
    ''' insert here does not lead to the rollback in Atualiza.
    ''' </summary>
    Private Function zzzInsere_EventoCargaInicial(parID As Int16, parSigla As String, parDescricao As String) As Boolean
        zzzInsere_EventoCargaInicial = True

        glbSQL = "INSERT INTO ESOCIAL_EVENTOCARGAINICIAL ("
        glbSQL = glbSQL & " ID,"
        glbSQL = glbSQL & " DS_SIGLALAYOUT,"
        glbSQL = glbSQL & " DS_LAYOUT,"
        glbSQL = glbSQL & " DT_ENVIO"
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & parID & ","
        glbSQL = glbSQL & "'" & parSigla & "',"
        glbSQL = glbSQL & "'" & parDescricao & "', " & "NULL)"

        If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
            zzzInsere_EventoCargaInicial = False
        End If
    End Function

    ''' <summary>
    ''' Reworks the dependency-degree items under field 72000 and repoints GrauDependencia rows to
    ''' the new item IDs. The block creates IDs 72011, 72012 and 72013 itself, so once it has run,
    ''' later calls find those IDs and skip it.
    ''' </summary>
    Private Sub zzzAtualizaTabela07()

        Dim Tabela = New clsContainer()
        glbSQL = "select ID from eSocial_CampoItem where ID in (72011,72012,72013)"
        Tabela.LoadFromSQL(glbSQL, glbDataBaseODBC)

        ' A count of zero means none of the three new IDs exist. If even one of them is present,
        ' the entire remapping below is skipped.
        If Tabela.Count = 0 Then
            glbSQL = "update eSocial_CampoItem set ds_item ='Filho(a) ou enteado(a), universitário(a) ou cursando escola técnica de 2º grau'  where id = 72004"
            zzzExecutaSql(glbSQL)

            glbSQL = "update eSocial_CampoItem set ds_item ='Irmão(ã), neto(a) ou bisneto(a) sem arrimo dos pais, do(a) qual detenha a guarda judicial'  where id = 72006"
            zzzExecutaSql(glbSQL)

            glbSQL = "update eSocial_CampoItem set ds_item ='Irmão(ã), neto(a) ou bisneto(a) sem arrimo dos pais, universitário(a) ou cursando escola técnica de 2° grau, do(a) qual detenha a guarda judicial'  where id = 72007"
            zzzExecutaSql(glbSQL)

            ' Item 72009 moves to code 12, and the three inserts below take codes '09', '10' and
            ' '11'.
            glbSQL = "update eSocial_CampoItem set cd_item = 12  where id = 72009"
            zzzExecutaSql(glbSQL)

            '1
            glbSQL = "INSERT INTO eSocial_CampoItem (ID,ID_CAMPO ,CD_ITEM ,DS_ITEM ,DS_OBS,CD_ORDEM )  VALUES (72011,72000,'09','Pais, avós e bisavós' ,'' ,11)"
            ' The three new items are inserted with CD_ORDEM 11 to 13. The updates at the end of
            ' this block renumber them to 8 to 10.
            zzzExecutaSql(glbSQL)

            '2
            glbSQL = "INSERT INTO eSocial_CampoItem (ID,ID_CAMPO ,CD_ITEM ,DS_ITEM ,DS_OBS,CD_ORDEM )  VALUES (72012,72000,'10','Menor pobre do qual detenha a guarda judicial' ,'' ,12)"
            zzzExecutaSql(glbSQL)

            '3
            glbSQL = "INSERT INTO eSocial_CampoItem (ID,ID_CAMPO ,CD_ITEM ,DS_ITEM ,DS_OBS,CD_ORDEM )  VALUES (72013,72000,'11','A pessoa absolutamente incapaz, da qual seja tutor ou curador' ,'' ,13)"
            zzzExecutaSql(glbSQL)

            ' These five updates run in sequence, and each sees the results of the ones before it.
            ' Rows at 72004 are moved away first, so the last update can move 72008 onto 72004
            ' without mixing it with rows that started there. Reordering the updates changes where
            ' rows end up.
            glbSQL = "update GrauDependencia set cdGrauDependencia_eSocial = 72006  where cdGrauDependencia_eSocial = 72004"
            zzzExecutaSql(glbSQL)

            glbSQL = "update GrauDependencia set cdGrauDependencia_eSocial = 72011  where cdGrauDependencia_eSocial = 72005"
            zzzExecutaSql(glbSQL)

            glbSQL = "update GrauDependencia set cdGrauDependencia_eSocial = 72012  where cdGrauDependencia_eSocial = 72006"
            zzzExecutaSql(glbSQL)

            glbSQL = "update GrauDependencia set cdGrauDependencia_eSocial = 72013  where cdGrauDependencia_eSocial = 72007"
            zzzExecutaSql(glbSQL)

            glbSQL = "update GrauDependencia set cdGrauDependencia_eSocial = 72004  where cdGrauDependencia_eSocial = 72008"
            zzzExecutaSql(glbSQL)

            ' Items 72005 and 72008 are deleted only after the updates above have moved the
            ' GrauDependencia references off them.
            glbSQL = "delete eSocial_CampoItem where ID = 72005"
            zzzExecutaSql(glbSQL)

            glbSQL = "delete eSocial_CampoItem where ID = 72008"
            zzzExecutaSql(glbSQL)

            ' The resulting display order is 72011 = 8, 72012 = 9, 72013 = 10, 72009 = 11 and
            ' 72010 = 12.
            glbSQL = "update eSocial_CampoItem set cd_ordem = 8  where ID = 72011"
            zzzExecutaSql(glbSQL)

            glbSQL = "update eSocial_CampoItem set cd_ordem = 9  where ID = 72012"
            zzzExecutaSql(glbSQL)

            glbSQL = "update eSocial_CampoItem set cd_ordem = 10  where ID = 72013"
            zzzExecutaSql(glbSQL)

            glbSQL = "update eSocial_CampoItem set cd_ordem = 11  where ID = 72009"
            zzzExecutaSql(glbSQL)

            glbSQL = "update eSocial_CampoItem set cd_ordem = 12  where ID = 72010;"
            zzzExecutaSql(glbSQL)
        End If
    End Sub

    ''' <summary>
    ''' Applies a broad batch of fixes to the eSocial lookup tables and runs zzzAtualizaTabela19,
    ''' zzzAtualizaTabela1 and zzzAtualizaTabela18 as full upserts. It also rewrites fields 148000
    ''' and 149000 from scratch. Atualiza calls it only while the 'Produção restrita' marker on row
    ''' 1002 is absent, so committing this batch once stops it from running again.
    ''' </summary>
    Private Sub AtualizaGPG()

        ' Insert-if-absent pattern: each guarded row is written only when its existence query
        ' finds nothing, so a repeated run adds no duplicate.
        glbSQL = "Select * From eSocial_CampoItem Where ID = 8004"
        If Not supExisteSQL(glbSQL, 0, glbDataBaseODBC) Then
            glbSQL = "Insert into eSocial_CampoItem (ID,ID_CAMPO,CD_ITEM,DS_ITEM,DS_OBS,CD_ORDEM) Values (8004, 8000, 4,'Processo FAP','',4)"
            zzzExecutaSql(glbSQL)
        End If

        ' Category 106 gets this description here, and zzzAtualizaTabela1 writes the same text
        ' again later in this method.
        glbSQL = "Update eSocial_Categoria_Trabalhador Set DS_DESCRICAO = 'Trabalhador Temporário - contrato nos termos da Lei 6.019/74' Where PKID = 106"
        zzzExecutaSql(glbSQL)
        'FB-16135 - Itens da tabela 24
        glbSQL = "Select * From eSocial_NATUREZARUBRICA Where cdNaturezaRubrica in (1603,1604,1650,2502,3525)"
        ' The query matches any of the five codes. The five inserts therefore run together only
        ' when none of the codes exists; if any one is already present, none of them is inserted.
        If Not supExisteSQL(glbSQL, 0, glbDataBaseODBC) Then
            glbSQL = "Insert into eSocial_NATUREZARUBRICA (cdNaturezaRubrica,NM_CAMPO,DS_CAMPO) Values (1603,'Ajuda de custo - até 50% da remuneração mensal','Ajuda de custo paga ao trabalhador, desde que não exceda a 50% da sua remuneração mensal')"
            zzzExecutaSql(glbSQL)
            glbSQL = "Insert into eSocial_NATUREZARUBRICA (cdNaturezaRubrica,NM_CAMPO,DS_CAMPO) Values (1604,'Ajuda de custo - acima de 50% da remuneração mensal','Ajuda de custo para ao trabalhador, superior a 50% da sua remuneração mensal')"
            zzzExecutaSql(glbSQL)
            glbSQL = "Insert into eSocial_NATUREZARUBRICA (cdNaturezaRubrica,NM_CAMPO,DS_CAMPO) Values (1650,'Diárias de viagem','Diárias de viagem ao trabalhador')"
            zzzExecutaSql(glbSQL)
            glbSQL = "Insert into eSocial_NATUREZARUBRICA (cdNaturezaRubrica,NM_CAMPO,DS_CAMPO) Values (2502,'Liberalidades concedidas em mais de duas parcelas anuais','Liberalidades concedidas pelo empregador em forma de bens, serviços ou valor em dinheiro a empregado ou a grupo de empregados, em razão de desempenho superior ao ordinariamente esperado no exercício de suas atividades, em mais de duas parcelas anuais')"
            zzzExecutaSql(glbSQL)
            glbSQL = "Insert into eSocial_NATUREZARUBRICA (cdNaturezaRubrica,NM_CAMPO,DS_CAMPO) Values (3525,'Côngruas, prebendas e afins','Valores pagos a ministros de confissão religiosa e que independem de natureza e da quantidade do trabalho executado')"
            zzzExecutaSql(glbSQL)
        End If

        ' These descriptions are overwritten unconditionally, so repeated runs leave the same text
        ' in place.
        glbSQL = "Update eSocial_NATUREZARUBRICA Set DS_CAMPO = 'Liberalidades concedidas pelo empregador em forma de bens, serviços ou valor em dinheiro a empregado ou a grupo de empregados, em razão de desempenho superior ao ordinariamente esperado no exercício de suas atividades, em até duas parcelas anuais' Where cdNaturezaRubrica = 2501"
        zzzExecutaSql(glbSQL)

        glbSQL = "Update eSocial_NATUREZARUBRICA Set DS_CAMPO = 'Valor correspondente à indenização por demissão sem justa causa, por culpa recíproca ou força maior (ambas reconhecidas pela Justiça do Trabalho), por acordo entre empregado e empregador ou por extinção do contrato de trabalho intermitente, quando da rescisão do contrato de trabalho' Where cdNaturezaRubrica = 6101"
        zzzExecutaSql(glbSQL)
        'FB-18883 - Item tabela 24
        glbSQL = "Update eSocial_NATUREZARUBRICA Set NM_CAMPO = 'Provisão de contribuição previdenciária' Where cdNaturezaRubrica = 9205"
        zzzExecutaSql(glbSQL)

        ' Codes 1651 and 1652 are removed from the nature table. Verba rows in the company
        ' database that pointed at either code are then reset to 0 through zzzExecutaSqlEmpresa,
        ' so they no longer refer to a deleted code.
        glbSQL = "Delete From eSocial_NATUREZARUBRICA Where cdNaturezaRubrica in (1651,1652)"
        zzzExecutaSql(glbSQL)
        glbSQL = "Update Verba Set cdNaturezaRubrica = 0 Where cdNaturezaRubrica in (1651,1652) "
        zzzExecutaSqlEmpresa(glbSQL)

        glbSQL = "Update eSocial_CLASSIFICACAO_TRIBUTARIA Set DS_CLASSIFICACAO = 'Administração Direta da União, Estados, Distrito Federal e Municípíos; Autarquias e Fundações Públicas' Where CD_CLASSIFICACAO = 85"
        zzzExecutaSql(glbSQL)

        ' Upserts every termination reason from 1 to 35 in eSocial_Motivo_Desligamento.
        zzzAtualizaTabela19()

        ' Street-type abbreviation 'O' is added only when no row has that DS_SIGLA.
        glbSQL = "Select * From eSocial_TIPO_LOGRADOURO Where DS_SIGLA = 'O'"
        If Not supExisteSQL(glbSQL, 0, glbDataBaseODBC) Then
            glbSQL = "INSERT INTO eSocial_TIPO_LOGRADOURO (DS_SIGLA, DS_DESCRICAO) VALUES ('O', 'Outros')"
            zzzExecutaSql(glbSQL)
        End If

        ' Writes the marker text that Atualiza checks for. Once the transaction commits, later
        ' calls to Atualiza skip AtualizaGPG.
        zzzExecutaSql("UPDATE eSocial_CampoItem SET DS_ITEM  = 'Produção restrita' WHERE ID = 1002")
        zzzExecutaSql("UPDATE eSocial_CampoItem SET DS_ITEM  = 'Preta' WHERE ID = 60002")
        zzzExecutaSql("UPDATE eSocial_CampoItem SET DS_ITEM  = 'Parda' WHERE ID = 60003")
        zzzExecutaSql("UPDATE eSocial_CampoItem SET DS_ITEM  = 'Amarela' WHERE ID = 60004")
        zzzExecutaSql("UPDATE eSocial_CampoItem SET DS_ITEM  = 'Residente fora do Brasil' WHERE ID = 63006")

        zzzExecutaSql("UPDATE eSocial_CampoItem SET DS_ITEM  = 'Estatutário' WHERE ID = 77002")

        zzzExecutaSql("UPDATE eSocial_CampoItem SET DS_ITEM  = 'Regime Geral da Previdência Social - RGPS' WHERE ID = 78001")
        zzzExecutaSql("UPDATE eSocial_CampoItem SET DS_ITEM  = 'Regime Próprio de Previdência Social - RPPS' WHERE ID = 78002")
        zzzExecutaSql("UPDATE eSocial_CampoItem SET DS_ITEM  = 'Regime de Previdência Social no Exterior' WHERE ID = 78003")

        ' Items 79005 and 81004 follow the same insert-if-absent pattern under fields 79000 and
        ' 81000.
        glbSQL = "Select * From eSocial_CampoItem Where ID = 79005"
        If Not supExisteSQL(glbSQL, 0, glbDataBaseODBC) Then
            glbSQL = "Insert into eSocial_CampoItem (ID,ID_CAMPO,CD_ITEM,DS_ITEM,DS_OBS,CD_ORDEM) Values (79005, 79000, 5,'Transferência do empregado doméstico para outro representante da mesma unidade familiar','',5)"
            zzzExecutaSql(glbSQL)
        End If

        glbSQL = "Select * From eSocial_CampoItem Where ID = 81004"
        If Not supExisteSQL(glbSQL, 0, glbDataBaseODBC) Then
            glbSQL = "Insert into eSocial_CampoItem (ID,ID_CAMPO,CD_ITEM,DS_ITEM,DS_OBS,CD_ORDEM) Values (81004, 81000, 4,'Teletrabalho, previsto no Inciso III do Art. 62 da CLT','',4)"
            zzzExecutaSql(glbSQL)
        End If

        zzzExecutaSql("UPDATE eSocial_CampoItem SET DS_ITEM  = 'Necessidade de substituição transitória de pessoal permanenteRGPS' WHERE ID = 83001")
        zzzExecutaSql("UPDATE eSocial_CampoItem SET DS_ITEM  = 'Demanda complementar de serviços' WHERE ID = 83002")

        'FB-20453 - Ajustes no peridostas devido ao evntos S-1200 e S-2299

        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 148000")
        ' The items of field 148000 are deleted first, so the field row can be removed next. Both
        ' are then recreated, with the items 'S' and 'N', every time this method runs.
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 148000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (148000,'clauAssec','Cláusula assecuratória','')")

        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (148001,148000, 'S','Sim','',1)")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (148002,148000, 'N','Não','',2)")

        zzzExecutaSql("UPDATE eSocial_CampoItem SET DS_ITEM  = 'Jornada com horário diário e folga fixos' WHERE ID = 88001")
        zzzExecutaSql("UPDATE eSocial_CampoItem SET DS_ITEM  = 'Demais tipos de jornada' WHERE ID = 88003")

        ' Same delete-and-recreate pattern for field 149000, whose items are 149001, 149003 and
        ' 149004 with codes '0', '2' and '3'.
        zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 149000")
        zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 149000")
        zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (149000,'tmpParc','Tempo parcial','')")

        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (149001,149000, '0','Não é contrato em tempo parcial','',1)")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (149003,149000, '2','Limitado a 30 horas semanais','',3)")
        zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (149004,149000, '3','Limitado a 26 horas semanais','',4)")

        'FB-21101
        zzzAtualizaTabela1()

        'FB-20453 - Ajuste na tabela-18
        zzzAtualizaTabela18()

        ' Runs last in the batch and adds item 102003 only when it is missing.
        zzzAdicionaItemCampoideOc()
    End Sub
    ''' <summary>
    ''' Inserts item 102003 with code '3' under field 102000 when no row matches both that ID and
    ''' that field.
    ''' </summary>
    Private Sub zzzAdicionaItemCampoideOc()
        If Not supExisteSQL("select * from esocial_campoitem where id = 102003 and id_campo = 102000", 0, glbDataBaseODBC) Then
            zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (102003,102000, '3', 'Registro do Ministério da Saúde (RMS)','', '3')")
        End If

    End Sub
    ''' <summary>
    ''' Upserts the leave-of-absence reasons in eSocial_Motivo_Afastamento by code. Codes 2, 4, 9
    ''' and 32 are not passed here, so any existing rows with those codes are left untouched.
    ''' </summary>
    Private Sub zzzAtualizaTabela18()
        zzzAtualizaTabela18DB(1, "Acidente/Doença do trabalho")
        zzzAtualizaTabela18DB(3, "Acidente/Doença não relacionada ao trabalho")
        zzzAtualizaTabela18DB(5, "Afastamento/licença prevista em regime próprio (estatuto), sem remuneração")
        zzzAtualizaTabela18DB(6, "Aposentadoria por invalidez")
        zzzAtualizaTabela18DB(7, "Acompanhamento - Licença para acompanhamento de membro da família enfermo")
        zzzAtualizaTabela18DB(8, "Afastamento do empregado para participar de atividade do Conselho Curador do FGTS – art.65, §6º, Dec. 99.684/90 (Regulamento do FGTS)")
        zzzAtualizaTabela18DB(10, "Afastamento/licença prevista em regime próprio (estatuto), com remuneração")
        zzzAtualizaTabela18DB(11, "Cárcere") 'Cadastrados desde o inicio do GP
        zzzAtualizaTabela18DB(12, "Cargo Eletivo - Candidato a cargo eletivo - Lei 7.664/1988. art. 25, parágrafo único - Celetistas em geral")
        zzzAtualizaTabela18DB(13, "Cargo Eletivo - Candidato a cargo eletivo - Lei Complementar 64/1990. art. 1°, inciso II, alínea ""l"" - Servidor público, estatutário ou não, dos órgãos ou entidades da Administração Direta ou Indireta da União, dos Estados, do Distrito Federal, dos Municípios e dos Territórios, inclusive das fundações mantidas pelo Poder Público.")
        zzzAtualizaTabela18DB(14, "Cessão / Requisição")
        zzzAtualizaTabela18DB(15, "Gozo de férias - Afastamento temporário para o gozo de férias ou recesso")

        '23071308-O código da licença remunerada passa a ser o 16 fb-c - O código da licença remunerada passa a ser o 16
        zzzAtualizaTabela18DB(16, "Licença remunerada - Liberalidade da empresa ou Acordo/Convenção Coletiva de Trabalho")
        zzzAtualizaTabela18DB(17, "Licença Maternidade - 120 dias e suas prorrogações/antecipações, inclusive para o cônjuge sobrevivente")

        zzzAtualizaTabela18DB(18, "Licença Maternidade - 121 dias a 180 dias, Lei 11.770/2008 (Empresa Cidadã), inclusive para o cônjuge sobrevivente")
        zzzAtualizaTabela18DB(19, "Licença Maternidade - Afastamento temporário por motivo de aborto não criminoso")
        zzzAtualizaTabela18DB(20, "Licença Maternidade - Afastamento temporário por motivo de licença-maternidade decorrente de adoção ou guarda judicial de criança, inclusive para o cônjuge sobrevivente")
        zzzAtualizaTabela18DB(21, "Licença não remunerada ou Sem Vencimento")
        zzzAtualizaTabela18DB(22, "Mandato Eleitoral - Afastamento temporário para o exercício de mandato eleitoral, sem remuneração")
        zzzAtualizaTabela18DB(23, "Mandato Eleitoral - Afastamento temporário para o exercício de mandato eleitoral, com remuneração")
        zzzAtualizaTabela18DB(24, "Mandato Sindical - Afastamento temporário para exercício de mandato sindical")
        zzzAtualizaTabela18DB(25, "Mulher vítima de violência - Lei 11.340/2006 - art. 9º §2o, II - Lei Maria da Penha")
        zzzAtualizaTabela18DB(26, "Participação de empregado no Conselho Nacional de Previdência Social–CNPS (art. 3º, Lei 8.213/1991)")

        zzzAtualizaTabela18DB(27, "Qualificação - Afastamento por suspensão do contrato de acordo com o art 476-A da CLT")

        zzzAtualizaTabela18DB(28, "Representante Sindical - Afastamento pelo tempo que se fizer necessário, quando, na qualidade de representante de entidade sindical, estiver participando de reunião oficial de organismo internacional do qual o Brasil seja memb")
        zzzAtualizaTabela18DB(29, "Serviço Militar - Afastamento temporário para prestar serviço militar obrigatório")

        zzzAtualizaTabela18DB(30, "Suspensão disciplinar - CLT, art. 474")

        zzzAtualizaTabela18DB(31, "Servidor Público em Disponibilidade")

        'FB-21101
        zzzAtualizaTabela18DB(33, "Licença Maternidade - de 180 dias, Lei 13.301/2016.")
        'FB-17411
        zzzAtualizaTabela18DB(34, "Inatividade do trabalhador avulso (portuário ou não portuário) por período superior a 90 dias.")

    End Sub

    ''' <summary>
    ''' Chooses Update or Insert depending on whether a row with the code exists, so calling it
    ''' twice with the same code updates rather than duplicates. The description passes through
    ''' supDuplicaAspas and is embedded between double quotes.
    ''' </summary>
    Private Sub zzzAtualizaTabela18DB(parCodigo As Int16, parDescricao As String)
        If supExisteSQL("Select * From eSocial_Motivo_Afastamento Where CD_MOTIVO_AFASTAMENTO = " & parCodigo, 0, glbDataBaseODBC) Then
            ' The code reaches the SQL as a plain number. For example, code 17 produces "Where
            ' CD_MOTIVO_AFASTAMENTO = 17".
            glbSQL = "Update eSocial_Motivo_Afastamento Set DS_DESCRICAO = """ & supDuplicaAspas(parDescricao) & """ Where CD_MOTIVO_AFASTAMENTO = " & parCodigo
            zzzExecutaSql(glbSQL)
        Else
            glbSQL = "Insert Into eSocial_Motivo_Afastamento (CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO) Values (" & parCodigo & ", """ & supDuplicaAspas(parDescricao) & """)"
            zzzExecutaSql(glbSQL)
        End If
    End Sub

    Private Sub zzzExclusaoTabela18DB(parCodigo As Int16)
        glbSQL = "DELETE FROM eSocial_Motivo_Afastamento Where CD_CATEGORIA_TRABALHADOR = " & parCodigo
        zzzExecutaSql(glbSQL)
    End Sub

    ''' <summary>
    ''' Upserts the worker categories by code, writing both description and group, and removes
    ''' category 304.
    ''' </summary>
    Private Sub zzzAtualizaTabela1()

        'FB-21101 - Incluir o novo contrato de trabalho intermitente
        zzzAtualizaTabela1DB(101, "Empregado - Geral, inclusive o empregado público da administração direta ou indireta contratado pela CLT", "Empregado e Trabalhador Temporário")

        zzzAtualizaTabela1DB(102, "Empregado - Trabalhador Rural por Pequeno Prazo da Lei 11.718/2008", "Empregado e Trabalhador Temporário")

        zzzAtualizaTabela1DB(103, "Empregado - Aprendiz", "Empregado e Trabalhador Temporário")

        zzzAtualizaTabela1DB(104, "Empregado - Doméstico", "Empregado e Trabalhador Temporário")

        zzzAtualizaTabela1DB(105, "Empregado - contrato a termo firmado nos termos da Lei 9601/98", "Empregado e Trabalhador Temporário")

        zzzAtualizaTabela1DB(106, "Trabalhador Temporário - contrato nos termos da Lei 6.019/74", "Empregado e Trabalhador Temporário")

        zzzAtualizaTabela1DB(111, "Empregado - contrato de trabalho intermitente", "Empregado e Trabalhador Temporário")

        zzzAtualizaTabela1DB(201, "Trabalhador Avulso Portuário", "Avulso")

        zzzAtualizaTabela1DB(202, "Trabalhador Avulso Não Portuário", "Avulso")

        zzzAtualizaTabela1DB(301, "Servidor Público Titular de Cargo Efetivo, Magistrado, Ministro de Tribunal de Contas, Conselheiro de Tribunal de Contas e Membro do Ministério Público", "Servidor Público")

        zzzAtualizaTabela1DB(302, "Servidor Público Ocupante de Cargo exclusivo em comissão", "Servidor Público        ")

        zzzAtualizaTabela1DB(303, "Agente Político", "Servidor Público")

        ' Category 304 is deleted outright instead of upserted.
        zzzExclusaoTabela1DB(304)

        zzzAtualizaTabela1DB(305, "Servidor Público indicado para conselho ou órgão deliberativo, na condição de representante do governo, órgão ou entidade da administração pública", "Servidor Público")

        zzzAtualizaTabela1DB(306, "Servidor Público Temporário, sujeito a regime administrativo especial definido em lei própria", "Servidor Público")

        zzzAtualizaTabela1DB(307, "Militar efetivo", "Servidor Público")

        zzzAtualizaTabela1DB(308, "Conscrito", "Servidor Público")

        zzzAtualizaTabela1DB(309, "Agente Público - Outros", "Servidor Público")

        zzzAtualizaTabela1DB(401, "Dirigente Sindical - informação prestada pelo Sindicato", "Cessão")

        zzzAtualizaTabela1DB(410, "Trabalhador cedido - informação prestada pelo Cessionário", "Cessão")

        zzzAtualizaTabela1DB(701, "Contribuinte individual - Autônomo em geral, exceto se enquadrado em uma das demais categorias de contribuinte individual", "Contribuinte Individual")

        zzzAtualizaTabela1DB(711, "Contribuinte individual - Transportador autônomo de passageiros", "Contribuinte Individual")

        zzzAtualizaTabela1DB(712, "Contribuinte individual - Transportador autônomo de carga", "Contribuinte Individual")

        zzzAtualizaTabela1DB(721, "Contribuinte individual - Diretor não empregado, com FGTS", "Contribuinte Individual")

        zzzAtualizaTabela1DB(722, "Contribuinte individual - Diretor não empregado, sem FGTS", "Contribuinte Individual")

        zzzAtualizaTabela1DB(723, "Contribuinte individual - empresários, sócios e membro de conselho de administração ou fiscal", "Contribuinte Individual")
        zzzAtualizaTabela1DB(731, "Contribuinte individual - Cooperado que presta serviços por intermédio de Cooperativa de Trabalho", "Contribuinte Individual")

        zzzAtualizaTabela1DB(734, "Contribuinte individual - Transportador Cooperado que presta serviços por intermédio de cooperativa de trabalho", "Contribuinte Individual")
        zzzAtualizaTabela1DB(738, "Contribuinte individual - Cooperado filiado a Cooperativa de Produção", "Contribuinte Individual")

        zzzAtualizaTabela1DB(741, "Contribuinte individual - Micro Empreendedor", "Contribuinte Individual")
        zzzAtualizaTabela1DB(751, "Contribuinte individual - magistrado classista temporário da Justiça do Trabalho ou nomeado da Justiça Eleitoral que seja aposentado de qualquer regime previdenciário", "Contribuinte Individual")

        zzzAtualizaTabela1DB(761, "Contribuinte individual - Associado eleito para direção de Cooperativa, associação ou entidade de classe de qualquer natureza ou finalidade, bem como o síndico ou administrador eleito para exercer", "Contribuinte Individual")

        zzzAtualizaTabela1DB(771, "Contribuinte individual - Membro de conselho tutelar, nos termos da Lei nº 8.069, de 13 de julho de 1990.", "Contribuinte Individual")
        zzzAtualizaTabela1DB(781, "Ministro de confissão religiosa ou membro de vida consagrada, de congregação ou de ordem religiosa", "Contribuinte Individual")

        zzzAtualizaTabela1DB(901, "Estagiário", "Bolsistas")
        zzzAtualizaTabela1DB(902, "Médico Residente", "Bolsistas")

        zzzAtualizaTabela1DB(903, "Bolsista, nos termos da lei 8958/1994", "Bolsistas")

        zzzAtualizaTabela1DB(904, "Participante de curso de formação, como etapa de concurso público, sem vínculo de emprego/estatutário.", "Bolsistas")
        zzzAtualizaTabela1DB(905, "Atleta não profissional em formação que receba bolsa.", "Bolsistas")
    End Sub

    ''' <summary>
    ''' Same upsert shape as zzzAtualizaTabela18DB, but it also writes DS_GRUPO. For example, if no
    ''' row has category 111, one is inserted with group 'Empregado e Trabalhador Temporário';
    ''' otherwise both columns of that row are overwritten.
    ''' </summary>
    Private Sub zzzAtualizaTabela1DB(parCodigo As Int16, parDescricao As String, parGrupo As String)

        If supExisteSQL("Select * From eSocial_Categoria_Trabalhador Where CD_CATEGORIA_TRABALHADOR = " & parCodigo, 0, glbDataBaseODBC) Then
            glbSQL = "Update eSocial_Categoria_Trabalhador Set DS_DESCRICAO = """ & supDuplicaAspas(parDescricao) & """, DS_GRUPO = """ & supDuplicaAspas(parGrupo) & """ Where CD_CATEGORIA_TRABALHADOR = " & parCodigo
            zzzExecutaSql(glbSQL)
        Else
            glbSQL = "Insert Into eSocial_Categoria_Trabalhador (CD_CATEGORIA_TRABALHADOR,DS_DESCRICAO, DS_GRUPO) Values (" & parCodigo & ", """ & supDuplicaAspas(parDescricao) & """, """ & supDuplicaAspas(parGrupo) & """)"
            zzzExecutaSql(glbSQL)
        End If
    End Sub

    ''' <summary>
    ''' Unconditional delete by category code, routed through zzzExecutaSql so a failed statement
    ''' raises.
    ''' </summary>
    Private Sub zzzExclusaoTabela1DB(parCodigo As Int16)
        glbSQL = "DELETE FROM eSocial_Categoria_Trabalhador Where CD_CATEGORIA_TRABALHADOR = " & parCodigo
        zzzExecutaSql(glbSQL)
    End Sub

    ''' <summary>
    ''' Upserts termination reasons 1 through 35, covering every code in that range. Missing codes
    ''' are added and existing descriptions are replaced.
    ''' </summary>
    Private Sub zzzAtualizaTabela19()

        zzzAtualizaTabela19DB(1, "Rescisão com justa causa, por iniciativa do empregador")
        zzzAtualizaTabela19DB(2, "Rescisão sem justa causa, por iniciativa do empregador")
        zzzAtualizaTabela19DB(3, "Rescisão antecipada do contrato a termo por iniciativa do empregador")
        zzzAtualizaTabela19DB(4, "Rescisão antecipada do contrato a termo por iniciativa do empregado")
        zzzAtualizaTabela19DB(5, "Rescisão por culpa recíproca")
        zzzAtualizaTabela19DB(6, "Rescisão por término do contrato a termo")
        zzzAtualizaTabela19DB(7, "Rescisão do contrato de trabalho por iniciativa do empregado")
        zzzAtualizaTabela19DB(8, "Rescisão do contrato de trabalho por interesse do(a) empregado(a), nas hipóteses previstas nos arts. 394 e 483, § 1º da CLT")
        zzzAtualizaTabela19DB(9, "Rescisão por opção do empregado em virtude de falecimento do empregador individual ou empregador doméstico")
        zzzAtualizaTabela19DB(10, "Rescisão por falecimento do empregado")
        zzzAtualizaTabela19DB(11, "Transferência de empregado para empresa do mesmo grupo empresarial que tenha assumido os encargos trabalhistas, sem que tenha havido rescisão do contrato de trabalho")
        zzzAtualizaTabela19DB(12, "Transferência de empregado da empresa consorciada para o consórcio que tenha assumido os encargos trabalhistas, e vice-versa, sem que tenha havido rescisão do contrato de trabalho")
        zzzAtualizaTabela19DB(13, "Transferência de empregado de empresa ou consórcio, para outra empresa ou consórcio que tenha assumido os encargos trabalhistas por motivo de sucessão (fusão, cisão ou incorporação), sem que tenha havido rescisão do contrato de trabalho")
        zzzAtualizaTabela19DB(14, "Rescisão do contrato de trabalho por encerramento da empresa, de seus estabelecimentos ou supressão de parte de suas atividades ou falecimento do empregador individual ou empregador doméstico sem continuação da atividade")
        zzzAtualizaTabela19DB(15, "Demissão de Aprendizes por Desempenho Insuficiente ou Inadaptação")
        zzzAtualizaTabela19DB(16, "Declaração de nulidade do contrato de trabalho por infringência ao inciso II do art. 37 da Constituição Federal, quando mantido o direito ao salário")
        zzzAtualizaTabela19DB(17, "Rescisão Indireta do Contrato de Trabalho")
        zzzAtualizaTabela19DB(18, "Aposentadoria Compulsória (somente para categorias de trabalhadores 301 a 309)")
        zzzAtualizaTabela19DB(19, "Aposentadoria por idade (somente para categorias de trabalhadores 301 a 309)")
        zzzAtualizaTabela19DB(20, "Aposentadoria por idade e tempo de contribuição (somente categorias 301 a 309)")
        zzzAtualizaTabela19DB(21, "Reforma Militar (somente para categorias de trabalhadores 301 a 309)")
        zzzAtualizaTabela19DB(22, "Reserva Militar (somente para categorias de trabalhadores 301 a 309)")
        zzzAtualizaTabela19DB(23, "Exoneração (somente para categorias de trabalhadores 301 a 309)")
        zzzAtualizaTabela19DB(24, "Demissão (somente para categorias de trabalhadores 301 a 309)")
        zzzAtualizaTabela19DB(25, "Vacância para assumir outro cargo efetivo (somente para categorias de trabalhadores 301 a 309)")
        zzzAtualizaTabela19DB(26, "Rescisão do contrato de trabalho por paralisação temporária ou definitiva da empresa, estabelecimento ou parte das atividades motivada por atos de autoridade municipal, estadual ou federal")
        zzzAtualizaTabela19DB(27, "Rescisão por motivo de força maior")
        zzzAtualizaTabela19DB(28, "Término da Cessão/Requisição")
        zzzAtualizaTabela19DB(29, "Redistribuição")
        zzzAtualizaTabela19DB(30, "Mudança de Regime Trabalhista")
        zzzAtualizaTabela19DB(31, "Reversão de Reintegração")
        zzzAtualizaTabela19DB(32, "Extravio de Militar")
        zzzAtualizaTabela19DB(33, "Rescisão por acordo entre as partes (art. 484-A da CLT)")
        zzzAtualizaTabela19DB(34, "Transferência de titularidade do empregado doméstico para outro representante da mesma unidade familiar")
        zzzAtualizaTabela19DB(35, "Extinção do contrato de trabalho intermitente")
    End Sub

    ''' <summary>
    ''' Upserts by CD_MOTIVO_Desligamento, with the same existence check and quoting as
    ''' zzzAtualizaTabela18DB.
    ''' </summary>
    Private Sub zzzAtualizaTabela19DB(parCodigo As Int16, parDescricao As String)
        If supExisteSQL("Select * From eSocial_Motivo_Desligamento Where CD_MOTIVO_Desligamento = " & parCodigo, 0, glbDataBaseODBC) Then
            glbSQL = "Update eSocial_Motivo_Desligamento Set DS_DESCRICAO = """ & supDuplicaAspas(parDescricao) & """ Where CD_MOTIVO_Desligamento = " & parCodigo
            zzzExecutaSql(glbSQL)
        Else
            glbSQL = "Insert Into eSocial_Motivo_Desligamento (CD_MOTIVO_Desligamento,DS_DESCRICAO) Values (" & parCodigo & ", """ & supDuplicaAspas(parDescricao) & """)"
            zzzExecutaSql(glbSQL)


        End If
    End Sub

    ''' <summary>
    ''' Central executor for the main database. When supExecutaSQL returns False, zzzThrowErr
    ''' raises, which aborts the remaining steps and sends control to the Catch in Atualiza.
    ''' </summary>
    Private Sub zzzExecutaSql(parSQL As String)
        If Not supExecutaSQL(parSQL, 128, glbDataBaseODBC) Then
            zzzThrowErr()
        End If
    End Sub
    'FB-18414
    Private Sub zzzExecutaSqlEmpresa(parSQL As String)
        ' Same as zzzExecutaSql, but runs against the company database behind
        ' glbDatabaseEmpresaODBC.
        If Not supExecutaSQL(parSQL, 0, glbDatabaseEmpresaODBC) Then
            zzzThrowErr()
        End If
    End Sub

    ''' <summary>
    ''' Raises with vbObjectError and the current glbMensagemErroODBC as the description, so the
    ''' message that Atualiza stores is whatever that global holds when the statement fails.
    ''' </summary>
    Private Sub zzzThrowErr()
        Err.Raise(vbObjectError, "", glbMensagemErroODBC)
    End Sub


    ''' <summary>
    ''' Adds the DT_INICIO and DT_FIM columns to eSocial_NATUREZARUBRICA when
    ''' AuditaBaseDados_AuditaDB reports them missing. It then makes sure codes 1651 and 1652 exist
    ''' with DT_FIM filled.
    ''' </summary>
    Private Sub zzzAtualizaTable03DB()
        Dim wrkData As String = ""


        ' FB-16135 - Método que atualiza o banco de dados


        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_NATUREZARUBRICA", "DT_INICIO", " ") Then
            ' DT_INICIO is added NOT NULL with a default, so rows that already exist, and later
            ' inserts that omit the column (such as those in AtualizaGPG), still receive a value.
            glbSQL = "ALTER TABLE eSocial_NATUREZARUBRICA ADD DT_INICIO DATE NOT NULL DEFAULT '01/01/2014'"
            zzzExecutaSql(glbSQL)
        End If

        ' The start-date updates sit inside this check, so they run only on the call that adds
        ' DT_FIM, not on later calls.
        If Not AuditaBaseDados_AuditaDB("GPG", "eSocial_NATUREZARUBRICA", "DT_FIM", " ") Then
            glbSQL = "ALTER TABLE eSocial_NATUREZARUBRICA ADD DT_FIM DATE "
            zzzExecutaSql(glbSQL)

            ' Codes 1603, 1604, 1650, 2502 and 9260 get a later start date than the column
            ' default.
            glbSQL = "UPDATE eSocial_NATUREZARUBRICA SET DT_INICIO = '01/05/2018' WHERE cdNaturezaRubrica = 1603"
            zzzExecutaSql(glbSQL)
            glbSQL = "UPDATE eSocial_NATUREZARUBRICA SET DT_INICIO = '01/05/2018' WHERE cdNaturezaRubrica = 1604"
            zzzExecutaSql(glbSQL)
            glbSQL = "UPDATE eSocial_NATUREZARUBRICA SET DT_INICIO = '01/05/2018' WHERE cdNaturezaRubrica = 1650"
            zzzExecutaSql(glbSQL)
            glbSQL = "UPDATE eSocial_NATUREZARUBRICA SET DT_INICIO = '01/05/2018' WHERE cdNaturezaRubrica = 2502"
            zzzExecutaSql(glbSQL)
            glbSQL = "UPDATE eSocial_NATUREZARUBRICA SET DT_INICIO = '01/05/2018' WHERE cdNaturezaRubrica = 9260"
            zzzExecutaSql(glbSQL)

        End If

        'FB-18414
        wrkData = "#" + Format6("30/04/2018", "mm/dd/yyyy") + "#"
        ' wrkData, built just above, is wrapped in # delimiters and embedded unquoted as the
        ' DT_FIM value in the two inserts below.
        glbSQL = "Select 1 From eSocial_NATUREZARUBRICA Where cdNaturezaRubrica = 1651"
        If Not supExisteSQL(glbSQL, 0, glbDataBaseODBC) Then
            glbSQL = "Insert into eSocial_NATUREZARUBRICA (cdNaturezaRubrica, NM_CAMPO, DS_CAMPO, DT_FIM) Values (1651,'Diárias de viagem - até 50% do salário', 'Diárias de viagem - até 50% do salário', " & wrkData & ")"
            zzzExecutaSql(glbSQL)
        End If

        glbSQL = "Select 1 From eSocial_NATUREZARUBRICA Where cdNaturezaRubrica = 1652"
        If Not supExisteSQL(glbSQL, 0, glbDataBaseODBC) Then
            glbSQL = "Insert into eSocial_NATUREZARUBRICA (cdNaturezaRubrica, NM_CAMPO, DS_CAMPO, DT_FIM) Values (1652,'Diárias de viagem - acima de 50% do salário', 'Diárias de viagem - acima de 50% do salário', " & wrkData & ")"

            zzzExecutaSql(glbSQL)
        End If
    End Sub


    ''' <summary>
    ''' Recreates field 150000 and its five items when none of the IDs 150001 to 150005 exist. Once
    ''' they are present, later calls do nothing here.
    ''' </summary>
    Private Sub zzzAdicionaItens150()
        '23063068 - Adicionar os novos códigos para o campo eventoTSVTermino 
        Dim Tabela = New clsContainer()
        glbSQL = "select ID from eSocial_CampoItem where ID in (150001, 150002, 150003, 150004, 150005)"
        Tabela.LoadFromSQL(glbSQL, glbDataBaseODBC)

        ' A count of zero is required, so even one surviving ID from the set skips the whole
        ' rebuild.
        If Tabela.Count = 0 Then

            ' Items are deleted before their field, and the field is inserted before its items, so
            ' at no point in the sequence does an item refer to a missing field.
            zzzExecutaSql("DELETE FROM eSocial_CampoItem Where ID_CAMPO = 150000")
            zzzExecutaSql("DELETE FROM eSocial_Campo Where ID = 150000")
            zzzExecutaSql("INSERT INTO eSocial_Campo (ID,NM_CAMPO, DS_CAMPO, DS_TEXTO) VALUES (150000,'indCumprParc','Indicador de Cumprimento de Aviso Prévio','')")

            ' Item codes '0' to '4' correspond to CD_ORDEM 1 to 5 in the same order.
            zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (150001,150000, '0','Cumprimento total','',1)")
            zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (150002,150000, '1','Cumprimento parcial em razão de obtenção de novo emprego pelo empregado','',2)")
            zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (150003,150000, '2','Cumprimento parcial por iniciativa do empregador','',3)")
            zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (150004,150000, '3','Outras hipóteses de cumprimento parcial do aviso prévio','',4)")
            zzzExecutaSql("INSERT INTO eSocial_CampoItem (ID, ID_CAMPO, CD_ITEM, DS_ITEM, DS_OBS, CD_ORDEM) VALUES (150005,150000, '4','Aviso prévio indenizado ou não exigível','',5)")
        End If

    End Sub

End Class
