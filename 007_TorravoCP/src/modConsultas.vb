' Provides lookup screens and data loaders for the budget and accounting setup tables, plus a node
' search for tree views. Each lookup function fills the shared glb* globals: connection, table,
' search fields, return fields, title, SQL text, column headers and widths. It then opens a
' generic selection screen through subConsultaPadrao or supConsultaTabela2. After the screen
' closes, it reads glbItemSelect and pulls the chosen values with supRetiraRetorno, one call per
' field listed in glbRetorno. The fugRetorna* functions show no screen; they load matching rows
' into a clsContainer through CarregaSQL_PA.
Imports CP.Geral.Relatorios.ArquivoGIRF
Imports CP.Geral.Relatorios.BalancoOrcamentario
Imports CP.Geral.Relatorios.DemonstrativoExecucaoRestosAPagar
Imports CP.Geral.Relatorios.DemonstrativoRestosAPagar
Imports CP.Geral.Relatorios.EntidadesAConvenio
Imports CP.Geral.Relatorios.LancamentosAtivosAnaliticosERP
Imports CP.Geral.Relatorios.PrimeiroQuadrimestre
Imports CP.Geral.Relatorios.Rcl
Imports CP.Geral.Relatorios.ReceitasETransferencias
Imports GARMETIX.Financeira.CP.Dominio.OrdemBancaria
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.REINF
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Module modConsultas

#Region "Módulo Componentes Comuns"

    ''' <summary>
    ''' Returns True and writes the chosen idElementoComum into parRetorno only when the user picks
    ''' a row. On cancel, parRetorno keeps the caller's value and the result stays False.
    ''' </summary>
    Public Function fugConsultaElementoComum(ByVal parTipoElementoComum As enumTipoElementoComum, ByRef parRetorno As Integer) As Boolean

        fugConsultaElementoComum = False
        ' Shows the hourglass while the screen runs, and the cursor is set back to default right
        ' after it. glbNomeDatabase is blanked so no database name from an earlier lookup is left
        ' in the shared state.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbNomeDatabase = ""
        glbConnect = glbDataBasePAODBC.Connect
        glbTituloConsulta = "Elemento Comum"
        glbNomeTabela = "PPAElementoComum"
        glbCampo = "idElementoComum @dsElementoComum"
        glbRetorno = "idElementoComum dsElementoComum"
        glbSQL = "SELECT idElementoComum, dsElementoComum, dsFinalidade, nrTamanhoCampo, idTipo "
        ' The list is limited to the element type the caller passed. The enum value is
        ' concatenated straight into the SQL as its number.
        glbSQL = glbSQL & " FROM PPAElementoComum WHERE idTipo = " & parTipoElementoComum
        glbSQL = glbSQL & " ORDER BY dsElementoComum"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 50"

        subConsultaPadrao(glbSQL)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        If glbItemSelect <> "" Then
            fugConsultaElementoComum = True
            ' glbRetorno names idElementoComum first, so this first read yields the id.
            ' glbItemSelect is then cleared so the next lookup does not see this selection.
            parRetorno = Val(supRetiraRetorno())
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

#End Region

#Region "Módulo Contabilização"

    ''' <summary>
    ''' Recebe uma string com os IDS dos tipos do grupo de assunto e mostra todas que possuem relação com essee.
    ''' 
    ''' </summary>
    ''' <param name="parTipoGrupoAssunto">
    ''' Receber string com os IDS dos tipos.
    ''' 1 - Natureza de Receita
    ''' 2 - Natureza de Despesa
    ''' 3 - Plano de Contas (Contas Contabéis)
    ''' </param>
    Public Function fugConsultaTipoGrupo(ByVal parTipoGrupoAssunto As String) As Integer

        ' Accepts a comma-separated list of type ids because the value is placed inside IN (...).
        ' The result is the group's cdGrupoAssunto, not its id, since that is the field named in
        ' glbRetorno; it is 0 when nothing is chosen.
        Dim wSql As String
        wSql = "SELECT idGrupoAssunto, cdGrupoAssunto, dsGrupoAssunto " & _
               "  FROM PPAGrupoAssunto GA, PPATipoGrupoAssunto TGA " & _
               " WHERE GA.idTipoGrupoAssunto in (" & parTipoGrupoAssunto & ") " & _
               "   AND GA.idTipoGrupoAssunto = TGA.idTipoGrupoAssunto" & _
               " ORDER BY idGrupoAssunto,cdGrupoAssunto, dsGrupoAssunto "
        glbConnect = glbDataBasePAODBC.Connect
        glbNomeTabela = "PPAGrupoAssunto"
        glbCampo = "cdGrupoAssunto @dsGrupoAssunto"
        glbRetorno = "cdGrupoAssunto"
        ' The string parameter is compared to the number 3, so only a single type id of 3 gives
        ' the chart-of-accounts title.
        If parTipoGrupoAssunto = 3 Then
            glbTituloConsulta = "Grupos do Plano de Contas"
        Else
            glbTituloConsulta = "Grupo de Assunto"
        End If
        glbSQL = wSql
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 35"

        subConsultaPadrao(glbSQL)
        If glbItemSelect <> "" Then
            fugConsultaTipoGrupo = Val(supRetiraRetorno())
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Offers the TCE identifiers of the current state as a lookup. It returns the chosen code, or
    ''' 0 when the list is empty or the user cancels.
    ''' </summary>
    Public Function fugConsultaIdentificadorTCE() As Short

        Dim sSQL As String = ""
        Try

            Dim grupos = fugRetornaIdentificadorTCE()
            ' Builds one in-memory row per dictionary entry and joins the rows with UNION, so the
            ' screen lists them without reading a table. For example, two entries give " SELECT k1
            ' AS cdIdentificadorTCE, 'd1' AS dsIdentificadorTCE UNION  SELECT k2 ...", with each
            ' description quoted by funSQLAjustaString.
            grupos.ToList.ForEach(Sub(item)
                                      If sSQL <> "" Then
                                          sSQL = sSQL & " UNION "
                                      End If
                                      sSQL = sSQL & " SELECT " & item.Key & " AS cdIdentificadorTCE, " & _
                                             funSQLAjustaString(item.Value) & " AS dsIdentificadorTCE"
                                  End Sub)

            ' An empty dictionary would leave no SQL to run, so the function returns before any
            ' screen opens.
            If sSQL = "" Then
                Return 0
            End If

            glbConnect = glbDataBasePAODBC.Connect

            glbCampo = "cdIdentificadorTCE @dsIdentificadorTCE"
            glbRetorno = "cdIdentificadorTCE"
            glbTituloConsulta = "Identificador do TCE"
            glbSQL = sSQL
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "7 35"

            subConsultaPadrao(glbSQL)

            If glbItemSelect = "" Then
                Return 0
            End If

            Return Val(supRetiraRetorno())

        Finally
            glbItemSelect = VB6VariantMethods.Null6
        End Try
    End Function

    ''' <summary>
    ''' Builds its list from fugRetornaIdentificadorMSC and not from a table. Codes start at 101 and
    ''' rise by one until a code has no description.
    ''' </summary>
    Public Function fugConsultaIdentificadorMSC() As Short
        Dim wSql As String, wDescricao As String, widContaCorrente As Short

        wSql = ""
        wDescricao = ""
        widContaCorrente = 101
        wDescricao = fugRetornaIdentificadorMSC(widContaCorrente)
        ' Code 110 returns Nothing, and Nothing compares equal to "" in VB, so the loop ends after
        ' nine rows (101 to 109). The SQL then reads " SELECT 101 AS cdIdentificadorMSC, 'Poder ou
        ' Órgão' AS dsIdentificadorMSC UNION  SELECT 102 ...".
        While wDescricao <> ""
            If Trim(wSql) <> "" Then
                wSql = wSql & " UNION "
            End If
            wSql = wSql & " SELECT " & widContaCorrente & " AS cdIdentificadorMSC, " & _
                      funSQLAjustaString(wDescricao) & " AS dsIdentificadorMSC"
            widContaCorrente = widContaCorrente + 1
            wDescricao = fugRetornaIdentificadorMSC(widContaCorrente)
        End While

        If wSql <> "" Then
            glbConnect = glbDataBasePAODBC.Connect
            glbCampo = "cdIdentificadorMSC @dsIdentificadorMSC"
            glbRetorno = "cdIdentificadorMSC"
            glbTituloConsulta = "Identificador do MSC"
            glbSQL = wSql
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "7 35"

            subConsultaPadrao(glbSQL)

            If glbItemSelect <> "" Then
                ' The Short result stays 0 when the user cancels, because the function name is
                ' never assigned.
                fugConsultaIdentificadorMSC = Val(supRetiraRetorno())
                glbItemSelect = VB6VariantMethods.Null6
            End If
        End If

    End Function

    ''' <summary>
    ''' Loads into a new container the groups whose type is in the comma-separated list and whose
    ''' code equals parCdGrupo. The container is empty-handed to CarregaSQL_PA, which fills it.
    ''' </summary>
    Public Function fugRetornaTipoGrupoAssunto(ByVal parTipoGrupoAssunto As String,
                                               ByVal parCdGrupo As Integer) As clsContainer
        fugRetornaTipoGrupoAssunto = New clsContainer

        CarregaSQL_PA("SELECT idGrupoAssunto, dsGrupoAssunto, cdGrupoAssunto " &
                      "FROM PPAGrupoAssunto GA " &
                      "JOIN PPATipoGrupoAssunto TGA ON (GA.idTipoGrupoAssunto = TGA.idTipoGrupoAssunto) " &
                      "WHERE GA.idTipoGrupoAssunto in (" & parTipoGrupoAssunto & ") " &
                      "AND GA.cdGrupoAssunto = " & parCdGrupo, fugRetornaTipoGrupoAssunto, False)

    End Function

    ''' <summary>
    ''' Maps the nine fixed identifier codes 101 to 109 to their descriptions. Any other value
    ''' returns Nothing, which the lookup loop above uses as its stop signal.
    ''' </summary>
    Public Function fugRetornaIdentificadorMSC(ByVal paridContaCorrente As Short) As String

        Dim wDescricao As String = Nothing
        Select Case paridContaCorrente

            Case 101 : wDescricao = "Poder ou Órgão"
            Case 102 : wDescricao = "Indicador do Superávit Financeiro - ISF"
            Case 103 : wDescricao = "Dívida Consolidada"
            Case 104 : wDescricao = "ISF F por fonte"
            Case 105 : wDescricao = "Fonte de recursos"
            Case 106 : wDescricao = "Célula da Receita"
            Case 107 : wDescricao = "Célula da Despesa"
            Case 108 : wDescricao = "ISF F por fonte e Dívida Consolidada"
            Case 109 : wDescricao = "Restos a Pagar"
        End Select

        fugRetornaIdentificadorMSC = wDescricao
    End Function

    ''' <summary>
    ''' Chooses the identifier list provider from glbUFPrefeitura. For example, "SP" uses the SP
    ''' provider and "SC" uses IdentificadorContaCorrenteFENRETEC. Any state not listed falls
    ''' through to the default provider, so a dictionary object is returned for every state value.
    ''' </summary>
    Public Function fugRetornaIdentificadorTCE() As Dictionary(Of Int32, String)

        If glbUFPrefeitura = "SP" Then
            Return New IdentificadorContaCorrenteTCE_SP().ObterListaIdentificadorTCE()
        ElseIf glbUFPrefeitura = "ES" Then
            Return New IdentificadorContaCorrenteTCE_ES().ObterListaIdentificadorTCE()
        ElseIf glbUFPrefeitura = "SC" Then
            Return New IdentificadorContaCorrenteFENRETEC().ObterListaIdentificadorTCE()
        ElseIf glbUFPrefeitura = "PE" Then
            Return New IdentificadorContaCorrenteTCE_PE().ObterListaIdentificadorTCE()
        ElseIf glbUFPrefeitura = "MG" Then
            Return New IdentificadorContaCorrenteTCE_MG().ObterListaIdentificadorTCE()
        ElseIf glbUFPrefeitura = "RO" Then
            Return New IdentificadorContaCorrenteTCE_RO().ObterListaIdentificadorTCE()
        End If

        Return New IdentificadorContaCorrenteTCE_Padrao().ObterListaIdentificadorTCE()

    End Function


    ''' <summary>
    ''' Loads the active reference (idSituacao = 0) for the given id. When a date is given, only
    ''' entries in force on or before that date are considered.
    ''' </summary>
    Public Function fugRetornaContabilizacaoReferencia(ByVal paridContabilizacaoReferencia As Integer,
                                                       Optional ByVal parDtVigencia As Date = #1/1/1900#) As clsContainer
        fugRetornaContabilizacaoReferencia = New clsContainer

        Dim wSQL As String = "SELECT idContabilizacaoReferencia, dsReferencia, MAX(dtVigencia) dtVigencia " &
                             "FROM PPAContabilizacaoReferencia "

        wSQL = wSQL + " WHERE idContabilizacaoReferencia = " & paridContabilizacaoReferencia
        wSQL = wSQL + "   AND idSituacao = 0"

        ' The default value acts as a sentinel meaning "no date filter", so only a later date adds
        ' the condition.
        If parDtVigencia > #1/1/1900# Then
            wSQL = wSQL + "  AND dtVigencia <= " & funSQLAjustaData(parDtVigencia)
        End If

        ' Grouping by id and description and taking MAX(dtVigencia) returns the latest qualifying
        ' entry. For example, with entries before and after the given date, only the earlier one
        ' passes the filter and becomes the result. A description that changed over time yields
        ' one row per description.
        wSQL = wSQL + " GROUP BY idContabilizacaoReferencia, dsReferencia"

        CarregaSQL_PA(wSQL, fugRetornaContabilizacaoReferencia, False)

    End Function

    ''' <summary>
    ''' Loads one common element by type and id into a new container, using the same columns as the
    ''' lookup screen above.
    ''' </summary>
    Public Function fugRetornaElementoComum(ByVal parTipoElemento As Short, ByVal paridElementoComum As Integer) As clsContainer
        fugRetornaElementoComum = New clsContainer

        Dim wSQL As String = "SELECT idElementoComum, dsElementoComum, dsFinalidade, nrTamanhoCampo, idTipo "

        wSQL = wSQL + " FROM PPAElementoComum WHERE idTipo = " & parTipoElemento & " AND idElementoComum = " & paridElementoComum

        CarregaSQL_PA(wSQL, fugRetornaElementoComum, False)
    End Function

    ''' <summary>
    ''' Loads the group with code parcdtipoGrupo and adds columns from the settings table for its
    ''' kind. parTipoGrupoAssunto is compared as the number 1, 2 or 3. pardtAlteracao is used only
    ''' for kind 3.
    ''' </summary>
    Public Function fugConsultaTipoGrupoAssunto(ByVal parcdtipoGrupo As Short,
                                                ByVal parTipoGrupoAssunto As String,
                                                ByVal pardtAlteracao As Date) As clsContainer
        Dim wSQL As String = ""
        fugConsultaTipoGrupoAssunto = New clsContainer

        Select Case parTipoGrupoAssunto

            Case 1
                ' The LEFT JOIN keeps groups with no revenue-nature entry, and the CASE then
                ' reports 'N' as their inPadrao.
                wSQL = "SELECT PPAGA.idGrupoAssunto,PPAGA.cdGrupoAssunto, PPAGA.dsGrupoAssunto, CASE WHEN PPANRG.inPadrao IS NULL THEN 'N' ELSE PPANRG.inPadrao END AS inPadrao "
                wSQL = wSQL & " FROM PPAGrupoAssunto PPAGA LEFT JOIN PPANaturezaReceitaGrupos PPANRG ON PPANRG.IDGRUPOASSUNTO = PPAGA.IDGRUPOASSUNTO "
                wSQL = wSQL & " WHERE PPAGA.idTipoGrupoAssunto in (" & parTipoGrupoAssunto & ") AND PPAGA.cdGrupoAssunto = " & parcdtipoGrupo

            Case 2
                wSQL = "SELECT PPAGA.idGrupoAssunto,PPAGA.cdGrupoAssunto, PPAGA.dsGrupoAssunto, CASE WHEN PPANDG.inPadrao IS NULL THEN 'N' ELSE PPANDG.inPadrao END AS inPadrao "
                wSQL = wSQL & " FROM PPAGrupoAssunto PPAGA LEFT JOIN PPANaturezaDespesaGrupos PPANDG ON PPANDG.IDGRUPOASSUNTO = PPAGA.IDGRUPOASSUNTO "
                wSQL = wSQL & " WHERE PPAGA.idTipoGrupoAssunto in (" & parTipoGrupoAssunto & ") AND PPAGA.cdGrupoAssunto = " & parcdtipoGrupo

            Case 3
                wSQL = "SELECT PPAGA.idGrupoAssunto,PPAGA.cdGrupoAssunto, PPAGA.dsGrupoAssunto, PPAGC.todasAnaliticas, PPAGC.todasSinteticas, PPAGC.inPadrao"
                wSQL = wSQL + ", PPAGC.replicarFilhas "
                wSQL = wSQL & " FROM PPAGrupoAssunto PPAGA LEFT JOIN ppaplanocontagrupos ppagc ON  ppaga.idgrupoassunto = ppagc.idgrupoassunto "
                wSQL = wSQL & " WHERE PPAGA.idTipoGrupoAssunto in (" & parTipoGrupoAssunto & ") AND PPAGA.cdGrupoAssunto = " & parcdtipoGrupo
                ' The subquery picks the most recent change of each group on or before
                ' pardtAlteracao. Because this WHERE condition tests a ppagc column, groups with
                ' no chart-of-accounts entry drop out even though the join is a LEFT JOIN.
                wSQL = wSQL & " AND ppagc.dtAlteracao = (SELECT MAX(dtAlteracao) FROM PPAPlanoContaGrupos PPG WHERE PPG.idGrupoAssunto = PPAGA.idGrupoAssunto AND PPG.dtAlteracao <=  " & funSQLAjustaData(pardtAlteracao) & " ) "
                wSQL = wSQL & " ORDER BY PPAGA.idGrupoAssunto,PPAGA.cdGrupoAssunto,PPAGA.dsGrupoAssunto "

        End Select

        CarregaSQL_PA(wSQL, fugConsultaTipoGrupoAssunto, False)

    End Function

    ''' <summary>
    ''' Returns the chosen vigência id and, through funConsultaVigencia, puts its date in
    ''' parCampoData.
    ''' </summary>
    Public Function fugConsultaNaturezaReceitaVigencia(Optional ByVal parCampoData As SUControls.SUMask = Nothing,
                                                       Optional ByVal parEhCadastroNaturezaReceita As Boolean = False) As Integer
        Dim wSelect As String

        ' Carrega a Select, ordenando pela data
        wSelect = "SELECT idNaturezaReceitaVigencia,dsNaturezaReceitaVigencia, dtReferencia "
        wSelect = wSelect + " FROM PPANaturezaReceitaVigencia "
        ' In registration mode only the latest year up to the exercício is listed; otherwise every
        ' year up to it is listed. For example, with the exercício N and entries in years N-4, N-1
        ' and N+1, registration mode shows only the N-1 entries, and normal mode shows both N-4
        ' and N-1.
        If parEhCadastroNaturezaReceita Then
            wSelect = wSelect + " WHERE YEAR(dtReferencia) = (SELECT MAX(YEAR(dtReferencia))"
            wSelect = wSelect + "                             FROM PPANaturezaReceitaVigencia"
            wSelect = wSelect + "                             WHERE YEAR(dtReferencia) <= " & glbExercicio & ")"
        Else
            wSelect = wSelect + " WHERE YEAR(dtReferencia) <= " & glbExercicio
        End If
        wSelect = wSelect + " ORDER BY dtReferencia "

        fugConsultaNaturezaReceitaVigencia = funConsultaVigencia("PPANaturezaReceitaVigencia", "@DtReferencia dsNaturezaReceitaVigencia", "idNaturezaReceitaVigencia DtReferencia", wSelect, "Consulta Natureza Receita Vigência", parCampoData)

    End Function

    ''' <summary>
    ''' Lists every expense-nature vigência by date, with no year filter, and returns the chosen id.
    ''' </summary>
    Public Function fugConsultaNaturezaDespesaVigencia(Optional ByVal parCampoData As SUControls.SUMask = Nothing) As Integer

        Dim wSelect As String = "Select idNaturezaDespesaVigencia,dsNaturezaDespesaVigencia, dtReferencia from PPANaturezaDespesaVigencia order by dtReferencia "
        fugConsultaNaturezaDespesaVigencia = funConsultaVigencia("PPANaturezaDespesaVigencia", "@DtReferencia dsNaturezaDespesaVigencia", "idNaturezaDespesaVigencia DtReferencia", wSelect, "Consulta Natureza Despesa Vigência", parCampoData)

    End Function

    Public Function fugConsultaPlanoContaVigencia(Optional ByVal parCampoData As SUControls.SUMask = Nothing) As Integer

        Dim wSelect As String = "Select idPlanoContaVigencia,dsPlanoContaVigencia, dtReferencia from PPAPlanoContaVigencia order by dtReferencia "
        fugConsultaPlanoContaVigencia = funConsultaVigencia("PPAPlanoContaVigencia", "@DtReferencia dsPlanoContaVigencia", "idPlanoContaVigencia DtReferencia", wSelect, "Consulta Plano Conta Vigência", parCampoData)

    End Function


    ''' <summary>
    ''' Shared by the three vigência lookups, which differ only in table, fields, SQL and title. The
    ''' result is 0 on cancel.
    ''' </summary>
    Private Function funConsultaVigencia(ByVal parNomeTabela As String, _
                                         ByVal parCamposBusca As String, _
                                         ByVal parCampoRetorno As String, _
                                         ByVal parSelect As String, _
                                         ByVal parTitulo As String, _
                                         ByVal parCampoData As SUControls.SUMask) As Integer

        funConsultaVigencia = 0
        glbConnect = glbDataBasePAODBC.Connect

        glbNomeTabela = parNomeTabela
        glbCampo = parCamposBusca
        glbRetorno = parCampoRetorno
        glbTituloConsulta = parTitulo
        glbSQL = parSelect
        glbNomeColunas = "[Data de Vigência] [Descrição]"
        glbTamanhoColunas = "20 60"
        ' These lookups use supConsultaTabela2 instead of subConsultaPadrao, with the globals set
        ' above as its input.
        supConsultaTabela2(String.Empty, glbSQL, 0.0F, Nothing)

        If glbItemSelect <> "" Then
            ' The two reads follow the order of parCampoRetorno: the id is read first, then the
            ' date. parCampoData must therefore be a real field whenever a row is chosen, since
            ' its Text receives that date.
            funConsultaVigencia = Val(supRetiraRetorno())
            parCampoData.Text = supRetiraRetorno()
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' The caller supplies the search fields, the column headers and widths, and an optional extra
    ''' filter. The result is the occurrence id, and the nature code is written into
    ''' parCampoRetorno.
    ''' </summary>
    Public Function fugConsultaNaturezaReceita(ByVal parWhere As String, _
                                               ByVal parCampos As String, _
                                               ByVal parNomeColunas As String, _
                                               ByVal parTamanhoColunas As String, _
                                               ByVal parCampoRetorno As SUControls.SUMask) As Integer
        fugConsultaNaturezaReceita = 0

        glbConnect = glbDataBasePAODBC.Connect

        glbNomeTabela = "NaturezaReceitaOcorrencia"
        glbCampo = parCampos
        glbRetorno = "idNaturezaReceitaOcorrencia cdNaturezaReceita dtAlteracao"
        glbTituloConsulta = "Consulta Natureza da Receita"
        glbSQL = "Select idNaturezaReceitaOcorrencia,cdNaturezaReceita, dsNaturezaReceita," & _
               "dtAlteracao, " & _
               "       iif(idSituacao = 0,'Ativado','Desativado') as idSituacao, " & _
               "iif(idTipo = 1,'Sintético','Analítico') as idTipo " & _
               "From   PPANaturezaReceita PPN, PPANaturezaReceitaOcorrencia PPO " & _
               "where PPN.idNaturezaReceita=PPO.idNaturezaReceita "

        ' The base SQL already has a WHERE joining nature to occurrence, so the caller's filter is
        ' joined with "and". It must be a bare condition with no leading keyword.
        If Trim(parWhere) <> "" Then
            glbSQL = glbSQL & "and " & parWhere
        End If
        glbSQL = glbSQL & " order by cdNaturezaReceita, dtAlteracao"
        glbNomeColunas = parNomeColunas
        glbTamanhoColunas = parTamanhoColunas

        ' The form is widened before it opens so the six columns fit.
        frmConsultaTabela.Width = 11000

        supConsultaTabela2(String.Empty, glbSQL, 0.0F, Nothing)

        ' Unlike the vigência lookups, this one leaves glbItemSelect set after reading it.
        If glbItemSelect <> "" Then
            fugConsultaNaturezaReceita = Val(supRetiraRetorno())
            parCampoRetorno.Text = supRetiraRetorno()
        End If
    End Function

    ''' <summary>
    ''' Mirrors the revenue-nature lookup against the expense tables, with the same "and" rule for
    ''' parWhere and the same id plus code return.
    ''' </summary>
    Public Function fugConsultaNaturezaDespesa(ByVal parWhere As String, _
                                               ByVal parCampos As String, _
                                               ByVal parNomeColunas As String, _
                                               ByVal parTamanhoColunas As String, _
                                               ByVal parCampoRetorno As SUControls.SUMask) As Integer
        fugConsultaNaturezaDespesa = 0

        glbConnect = glbDataBasePAODBC.Connect

        glbNomeTabela = "NaturezaDespesaOcorrencia"
        glbCampo = parCampos
        glbRetorno = "idNaturezaDespesaOcorrencia cdNaturezaDespesa dtAlteracao"
        glbTituloConsulta = "Consulta Natureza da Despesa"
        glbSQL = "Select idNaturezaDespesaOcorrencia,cdNaturezaDespesa, dsNaturezaDespesa," & _
               "dtAlteracao, " & _
               "       iif(idSituacao = 0,'Ativado','Desativado') as idSituacao, " & _
               "iif(idTipo = 1,'Sintético','Analítico') as idTipo " & _
               "From   PPANaturezaDespesa PPN, PPANaturezaDespesaOcorrencia PPO " & _
               "where PPN.idNaturezaDespesa=PPO.idNaturezaDespesa "

        If Trim(parWhere) <> "" Then
            glbSQL = glbSQL & "and " & parWhere
        End If
        glbSQL = glbSQL & " order by cdNaturezaDespesa, dtAlteracao"
        glbNomeColunas = parNomeColunas
        glbTamanhoColunas = parTamanhoColunas

        frmConsultaTabela.Width = 11000

        supConsultaTabela2(String.Empty, glbSQL, 0.0F, Nothing)

        If glbItemSelect <> "" Then
            fugConsultaNaturezaDespesa = Val(supRetiraRetorno())
            parCampoRetorno.Text = supRetiraRetorno()
        End If
    End Function

    ''' <summary>
    ''' Queries occurrences only, so parWhere starts the WHERE clause itself. Only the occurrence id
    ''' is read back, although glbRetorno also names dtAlteracao.
    ''' </summary>
    Public Function fugConsultaPlanoConta(ByVal parWhere As String, _
                                          ByVal parCampos As String, _
                                          ByVal parNomeColunas As String, _
                                          ByVal parTamanhoColunas As String) As Integer

        fugConsultaPlanoConta = 0

        glbConnect = glbDataBasePAODBC.Connect

        glbNomeTabela = "PlanoContaOcorrencia"
        glbCampo = parCampos
        glbRetorno = "idPlanoContaOcorrencia dtAlteracao"
        glbTituloConsulta = "Consulta Plano de Conta"
        glbSQL = "Select idPlanoContaOcorrencia,cdContaContabil, dsConta,dtAlteracao, " & _
               "iif(idSituacao = 0,'Ativado','Desativado') as idSituacao " & _
               "From   PPAPlanoContaOcorrencia PPO "

        If Trim(parWhere) <> "" Then
            glbSQL = glbSQL & " where  " & parWhere
        End If
        glbSQL = glbSQL & " order by dtAlteracao"
        glbNomeColunas = parNomeColunas
        glbTamanhoColunas = parTamanhoColunas

        supConsultaTabela2(String.Empty, glbSQL, 0.0F, Nothing)
        If glbItemSelect <> "" Then
            fugConsultaPlanoConta = Val(supRetiraRetorno())
        End If
    End Function

    ''' <summary>
    ''' Lists the distinct change dates of the revenue-nature groups, with their status, for the
    ''' caller's filter. It returns nothing itself, so the caller reads the chosen date from the
    ''' shared selection globals afterwards.
    ''' </summary>
    Public Sub sugConsultaGrupoNaturezaReceita(ByVal parWhere As String, _
                                               ByVal parCampos As String, _
                                               ByVal parNomeColunas As String, _
                                               ByVal parTamanhoColunas As String)
        glbConnect = glbDataBasePAODBC.Connect
        glbNomeTabela = "PPANaturezaReceitaGrupos"
        glbCampo = parCampos
        glbRetorno = "dtAlteracao"
        glbTituloConsulta = "Consulta Grupos da Natureza da Receita"
        glbSQL = "SELECT dtAlteracao as DtAlteracao, iif(idSituacao = 0,'Ativado','Desativado') as idSituacao "
        glbSQL = glbSQL & "from PPANaturezaReceitaGrupos "

        If Trim(parWhere) <> "" Then
            glbSQL = glbSQL & " WHERE  " & parWhere
        End If

        ' Grouping by date and status collapses the many rows saved per change into one line for
        ' each date and status pair.
        glbSQL = glbSQL & " Group by dtAlteracao, idSituacao"
        glbSQL = glbSQL & " order by dtAlteracao"

        glbNomeColunas = parNomeColunas
        glbTamanhoColunas = parTamanhoColunas

        supConsultaTabela2(String.Empty, glbSQL, 0.0F, Nothing)
    End Sub

    ''' <summary>
    ''' Same pattern as the revenue-nature group list, over the chart-of-accounts group table. The
    ''' chosen dtAlteracao is again left in the shared globals for the caller.
    ''' </summary>
    Public Sub sugConsultaGrupoPlanoConta(ByVal parWhere As String, _
                                          ByVal parCampos As String, _
                                          ByVal parNomeColunas As String, _
                                          ByVal parTamanhoColunas As String)
        glbConnect = glbDataBasePAODBC.Connect
        glbNomeTabela = "PlanoContaGrupos"
        glbCampo = parCampos
        glbRetorno = "dtAlteracao"
        glbTituloConsulta = "Consulta Grupos do Plano de Conta"
        glbSQL = "Select dtAlteracao, iif(idSituacao = 0,'Ativado','Desativado') as idSituacao " & _
               "From PPAPlanoContaGrupos PPG "

        If Trim(parWhere) <> "" Then
            glbSQL = glbSQL & " where  " & parWhere
        End If

        glbSQL = glbSQL & " Group by dtAlteracao,idSituacao"
        glbSQL = glbSQL & " order by dtAlteracao"
        glbNomeColunas = parNomeColunas
        glbTamanhoColunas = parTamanhoColunas

        supConsultaTabela2(String.Empty, glbSQL, 0.0F, Nothing)
    End Sub
#End Region

    ''' <summary>
    ''' Busca um nó no VB6TreeView com o valor recebido
    ''' </summary>
    ''' <param name="tvFind">VB6TreeView onde executarar a pesquisa</param>
    ''' <param name="sFindItem">String que se deseja pesquisar</param>
    ''' <param name="parBuscaCodigo">Parâmetro que indica se a String pesquisada deve ser comparada com o início do texto do nó 
    ''' (conteúdo antes do "|")</param>
    ''' <param name="bSearchAll">Indica se a pesquisa deve considerar todos os mós, inclusive nós-filho</param>
    ''' <param name="lItemIndex">indica qual deve ser a instância do valor pesquisado</param>
    ''' <returns>Valor que foi encontrado ou Nothing caso não encontre (VB6Node)</returns>
    ''' <remarks></remarks>
    Function fugTreeViewFindNode(ByVal tvFind As VB6TreeView, _
                              ByVal sFindItem As String, _
                              ByVal parBuscaCodigo As Boolean, _
                              Optional ByVal bSearchAll As Boolean = True, _
                              Optional ByVal lItemIndex As Integer = 1) As VB6Node
        ' Walks every node in the tree's collection order, counting matches until the
        ' lItemIndex-th one is found. If fewer matches exist, it returns Nothing.
        Dim node As VB6Node
        Dim lCount As Integer
        Dim bSearch As Boolean

        bSearch = True
        ' Only the search text is upper-cased. In code mode, Mid compares it to the start of the
        ' node text without changing the node's case. In the other mode, InStr with vbTextCompare
        ' ignores case on both sides.
        sFindItem = UCase(sFindItem)
        For Each node In tvFind.Nodes
            ' When bSearchAll is False, nodes that have a parent are skipped, so only root nodes
            ' can match.
            If bSearchAll = False Then
                If node.Parent IsNot Nothing Then
                    bSearch = False
                Else
                    bSearch = True
                End If
            End If
            If bSearch Then
                Dim result As Boolean
                If parBuscaCodigo Then
                    ' For example, searching "10" over nodes "10|A", "101|B" and "2|C" matches the
                    ' first two. lItemIndex 1 returns "10|A", and lItemIndex 2 returns "101|B".
                    result = (Mid(node.Text, 1, VB6Methods.Len6(sFindItem)) = sFindItem)
                Else
                    result = (InStr(1, node.Text, sFindItem, vbTextCompare) <> 0)
                End If

                If result Then
                    lCount = lCount + 1
                    ' lCount starts at 0, so lItemIndex 1 returns the first match. A value of 0 or
                    ' less also returns the first match.
                    If lCount >= lItemIndex Then
                        fugTreeViewFindNode = node
                        Exit For
                    End If
                End If
            End If
        Next
    End Function
End Module
