' Loads field descriptors into FD_FormataCampoQuery for three numbered queries, with one
' hard-coded INSERT per field. The single method builds each statement in the shared glbSQL
' variable and passes it to supExecutaSQL against glbDataBaseODBC. It checks the Boolean result
' before moving on to the next field. Rows go in a fixed order: query 2 fields 68 through 106,
' then query 4 fields 1 through 21, then query 5 fields 1 through 9. A failed statement sends
' control to ApplicationExit6, and rows inserted before the failure are not undone here.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Imports GP.Visao.Relatorios
Imports GP.Dominio

Imports SULibrary.modSULIB
Imports SULibrary.modSUSTR
Imports SULibrary.modSUSQL

Imports eSocialEventos.TipoArquivoeSocial

Imports GP.DAO
Imports VBLibrary.VB6
Imports GP.Visao
Imports GP.Visao.ControlesBasicos
Imports GP.Visao.ControlesHorarios

Partial Public Module modCAMPOSFD

    ''' <summary>
    ''' Runs the inserts strictly one after another. Each block overwrites glbSQL from scratch
    ''' before appending its VALUES part, so a statement is never carried into the next block.
    ''' Nothing checks for an existing row first. Calling this a second time issues the same inserts
    ''' again, and the outcome of those repeats depends on the table's own constraints.
    ''' </summary>
    Public Sub Atualiza_FD_FormataCampoQuery2()


        ' Every block restates the full column list, so each VALUES tuple is positional: nrQuery,
        ' nrCampo, nmCampo, dsCampoUsuario, tpCampo. Changing the column order in one block
        ' without changing its values would push names into number columns.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Values are concatenated into the SQL text as quoted literals, numbers included. Any new
        ' nmCampo or dsCampoUsuario text must not contain a single quote unless it is doubled, or
        ' the statement breaks. The query 2 run in this method starts at 68 and climbs by one per
        ' block up to 106.
        glbSQL = glbSQL & " values ('2','68','dtFimContrato','Data Fim Contrato','8')"
        ' A True result from supExecutaSQL counts as success. Only False takes the exit branch,
        ' and the same glbSQL text is never retried.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' This method has no rollback. Rows already written by earlier blocks stay in the
            ' table when this branch is taken.
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Every nmCampo beginning with dt in this method, plus DtPosseCargo, carries tpCampo 8,
        ' and no other row here uses 8. A new date-named field that keeps this pairing stays
        ' consistent with its neighbours.
        glbSQL = glbSQL & " values ('2','69','dtInicioCipa','Data Início Cargo Cipa','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','70','dtFimCipa','Data Fim Cargo Cipa','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Matricula codes here (Titular, Destino, Origem) use tpCampo 4, while the
        ' contract-sequence fields that go with them use 3. The pairs 71/72, 78/79 and 80/81 all
        ' show this split.
        glbSQL = glbSQL & " values ('2','71','cdMatriculaTitular','Código Matrícula do Titular para Pensionista','4')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','72','sqContratoTitular','Seq. de Contrato do Titular para Pensionista','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','73','cdEntidade','Código Entidade Externa','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The abbreviated names dtAltFxaTpo and dtAltFer13s are stored exactly as written. Nothing
        ' in this method expands or changes the case of nmCampo text.
        glbSQL = glbSQL & " values ('2','74','dtAltFxaTpo','Data Alteração Faixa de Tempo','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','75','dtAltFer13s','Data Alteração Férias e 13 º Salário','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Fields 76 through 85 come in Destino/Origem pairs, but not always as adjacent numbers.
        ' Empresa is 76/77, matricula is 78/80, contrato is 79/81, data is 82/83 and indicador is
        ' 84/85. To change one side of a transfer field, find its other side by name, not by the
        ' next number.
        glbSQL = glbSQL & " values ('2','76','cdEmpresaDestino','Código Empresa Destino','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','77','cdEmpresaOrigem','Código Empresa Origem','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','78','cdMatriculaDestino','Código Matrícula Destino','4')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','79','sqContratoDestino','Seqüência Contrato Destino','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','80','cdMatriculaOrigem','Código Matrícula Origem','4')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','81','sqContratoOrigem','Seqüência Contrato Origem','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The two transfer dates sit next to each other as 82 and 83, Destino first. This follows
        ' the Destino-before-Origem order used by the empresa pair at 76/77.
        glbSQL = glbSQL & " values ('2','82','dtTransfDestino','Data Transferência Destino','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','83','dtTransfOrigem','Data Transferência Origem','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The inServico Destino/Origem indicators use tpCampo 10. By contrast, inPensaoJudicial,
        ' inFolhaPonto and inTempoServico use 3, so the in prefix alone does not fix the type in
        ' this data.
        glbSQL = glbSQL & " values ('2','84','inServicoDestino','Indicador Transferência Destino','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','85','inServicoOrigem','Indicador Transferência Origem','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' dtCalcRescisao follows the same pairing as the other date-named rows: tpCampo 8, nrQuery
        ' 2, with its number taken as the next value after 85.
        glbSQL = glbSQL & " values ('2','86','dtCalcRescisao','Data de Cálculo da Rescisão','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The description ties cdVerbaSalario to pensioners, alongside fields 71 and 72. The three
        ' are not numbered together, so a search by number alone will not group them.
        glbSQL = glbSQL & " values ('2','87','cdVerbaSalario','Código da Verba Salário para Pensionista','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','88','inPensaoJudicial','Indicador Pensão Judicial','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        '// query - Contrato ------------------------------------------------------------------------        

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Both Contrato-headed sections still write nrQuery 2. The headers only group rows
        ' visually, and numbering runs on without a gap from 88 to 89 and from 94 to 95.
        glbSQL = glbSQL & " values ('2','89','cdEstruturaSalarial','Código Estrutura Salarial','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' cdFuncaoCargo is a cd field given tpCampo 10, while most cd fields here use 3 or 4. Each
        ' row's type is taken literally from its own VALUES text, not from its name.
        glbSQL = glbSQL & " values ('2','90','cdFuncaoCargo','Código Função','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','91','cdGrupoFaixaSalarial','Código Grupo Faixa Salarial','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','92','cdTabelaIR','Código Tabela IR','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','93','nrSequenciaFaixa','Número Sequência da Faixa Salarial','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Field 94 repeats field 93's name with a Limite suffix and the same tpCampo 3. The two
        ' rows only differ in number, name and description.
        glbSQL = glbSQL & " values ('2','94','nrSequenciaFaixaLimite','Número Sequência da Faixa Salarial Limite','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If
        '  // query - Contrato ------------------------------------------------------------------------  

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The second Contrato header sits between 94 and 95 without changing nrQuery. sqVaga
        ' therefore continues query 2 numbering directly.
        glbSQL = glbSQL & " values ('2','95','sqVaga','Seqüência da Vaga','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' SqCartaoPonto keeps its capital S, just as DtPosseCargo keeps its capital D. No case
        ' normalisation happens before the insert, so the stored name matches this literal
        ' exactly.
        glbSQL = glbSQL & " values ('2','96','SqCartaoPonto','Número do Cartão','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','97','cdGrupoFuncional','Código Grupo Funcional','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','98','cdLocalCCheque','Código Local Contra Cheque','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','99','cdTipoCargoEmprego','Código Tipo Cargo Emprego','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Three-digit numbers such as 100 are still sent as quoted text, like every other value.
        ' The column widths and types are whatever the table defines; nothing here converts them.
        glbSQL = glbSQL & " values ('2','100','dsConselhoRegional','Descrição Conselho Regional','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','101','DtPosseCargo','Data Posse Cargo','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' inFolhaPonto uses tpCampo 3, matching inPensaoJudicial rather than the inServico pair.
        ' This is one more case where the prefix does not decide the type.
        glbSQL = glbSQL & " values ('2','102','inFolhaPonto','Indicador Folha Ponto','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Fields 103 to 105 use tpCampo 7, but nrInscricaoConcurso at 106 uses 10. Number-named
        ' fields in this method are therefore split between types 7 and 10.
        glbSQL = glbSQL & " values ('2','103','nrCartaoValeTransp','Número Cartão Vale Transporte','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','104','nrConcurso','Número Concurso','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','105','nrGrupoPagamento','Número Grupo Pagamento','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' This is the last query 2 row. After it, the method switches to nrQuery 4 and restarts
        ' numbering.
        glbSQL = glbSQL & " values ('2','106','nrInscricaoConcurso','Número Inscrição Concurso','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If


        '// Query Pais

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 4 restarts nrCampo at 1, so the same numbers appear in more than one query. A
        ' field is identified by the pair nrQuery plus nrCampo, and within this method no pair
        ' occurs twice.
        glbSQL = glbSQL & " values ('4','1','cdPais','Código País','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('4','2','nmPais','Nome País','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('4','3','sgPais','Sigla País','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('4','4','dsNacionalidade','Descrição Nacionalidade','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        '// Query Endereco 

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The Endereco header does not start a new query. Fields 5 through 21 continue under
        ' nrQuery 4 right after the Pais rows 1 to 4, so country and address fields share one
        ' numbering sequence.
        glbSQL = glbSQL & " values ('4','5','cdBairro','Código Bairro','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' The raw CEP code uses tpCampo 4. Field 19 is described as the formatted CEP and uses 10,
        ' so the two forms live in separate rows with different types.
        glbSQL = glbSQL & " values ('4','6','cdCep','Código CEP','4')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('4','7','nmLogradouro','Nome Logradouro','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Full and abbreviated names come as nm/na pairs, at 7/8 for the street name and at 20/21
        ' for the street type. Both halves of each pair use tpCampo 10.
        glbSQL = glbSQL & " values ('4','8','naLogradouro','Nome Logradouro Abreviado','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' UF fields form a code/description/abbreviation triple at 9, 10 and 11, with types 3, 10
        ' and 10. Municipio repeats the same layout at 12, 13 and 14, but its code uses 4 instead
        ' of 3.
        glbSQL = glbSQL & " values ('4','9','cdUF','Código UF','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('4','10','nmUF','Descrição UF','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('4','11','sgUF','Sigla UF','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('4','12','cdMunicipio','Código Município','4')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('4','13','nmMunicipio','Nome Município','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('4','14','sgMunicipio','Sigla Minicípio','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('4','15','nmBairro','Nome Bairro','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' cdLogradouro is numbered 16, well after its name fields at 7 and 8. Code and name rows
        ' for the same item are not kept adjacent in query 4.
        glbSQL = glbSQL & " values ('4','16','cdLogradouro','Código Logradouro','4')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('4','17','nrSegmento','Número Segmento','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('4','18','dsSegmento','Descrição Segmento','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' This is the only upper-case, underscore-separated nmCampo in the method. It is inserted
        ' verbatim, so any match against it has to use this exact spelling.
        glbSQL = glbSQL & " values ('4','19','CI_CEP_PESSOA','Código CEP (Formatado)','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('4','20','nmTipoLogradouro','Tipo de Logradouro','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('4','21','naTipoLogradouro','Tipo de Logradouro Abreviado','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        ' // Query Ato 

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Query 5 again starts from nrCampo 1. cdTipoPublicacao here uses tpCampo 7, the same type
        ' as the number fields 103 to 105 in query 2.
        glbSQL = glbSQL & " values ('5','1','cdTipoPublicacao','Código Tipo Publicação','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('5','2','dsTipoMovimentoAto','Descrição Ato Tipo Movimento','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('5','3','dsTipoPublicacao','Descrição Tipo Publicação','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Codes and descriptions are interleaved in query 5. dsTipoMovimentoAto is field 2 and
        ' cdTipoMovimentoAto is field 4, while cdTipoPublicacao is 1 and dsTipoPublicacao is 3.
        ' Both of these cd fields use tpCampo 7.
        glbSQL = glbSQL & " values ('5','4','cdTipoMovimentoAto','Tipo Ato Pessoal','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('5','5','dsAtoPessoal','Descrição Ato Pessoal','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' inTempoServico uses tpCampo 3, the same type as the other in-prefixed rows outside the
        ' transfer pair.
        glbSQL = glbSQL & " values ('5','6','inTempoServico','Indicador Tempo Serviço','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('5','7','sgTipoEfetividade','Sigla Tipo Efetividade','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' dtAnoOficial keeps the date-name pairing with tpCampo 8, even though its description
        ' refers to a year.
        glbSQL = glbSQL & " values ('5','8','dtAnoOficial','Data Ano Oficial','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Field 9 ends query 5 and the whole sequence. The Sub returns no value, so a caller
        ' learns of a failed insert only through the ApplicationExit6 branch in the failing block.
        glbSQL = glbSQL & " values ('5','9','dsTipoEfetividade','Descrição Tipo Efetividade','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VBLibrary.VB6Methods.ApplicationExit6()
        End If


    End Sub


End Module
