' Supports a current-account class with database lookups and user-facing validation texts. One
' shared query loads the funded-debt row in force on a movement date, found either by its code or
' through a debt movement of a management unit. Another method resolves the revenue source of an
' accounting account, first through a multi-source lookup and then through the chart-of-accounts
' query. The remaining methods build Portuguese messages for inactive or unrelated sources,
' accounts and natures, and several of them end with the complement from
' funMontarComplementoMensagemMSC when the global accounting form is MSC. All of them read global
' settings such as the creation unit, the exercise year and the parameter DTO, so these must be
' loaded before any call.
Option Strict Off
Option Explicit On

Imports System.Text
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.FM.Dominio.DTO
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.RF.Dominio.DTO
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary


Partial Public Class clsContaCorrenteTCE

    ''' <summary>
    ''' Builds and runs the SQL that returns the funded-debt row with its creditor data from
    ''' QueryFornecedor, limited to the version in force on pardtMovimento. A positive
    ''' parcdDividaFundada selects the debt directly within the unit groups of parCdUnidadeGestora.
    ''' Zero or a negative code instead finds the debt through the MovimentoDividaFundada row
    ''' identified by unit and parnrSequenciaSistema. The returned container may hold no rows.
    ''' </summary>
    Private Shared Function funRetornaContainerDadosDividaFundada(ByVal parCdUnidadeGestora As Short,
                                                                  ByVal parcdDividaFundada As Integer,
                                                                  ByVal parnrSequenciaSistema As Integer,
                                                                  ByVal pardtMovimento As Date) As clsContainer

        Dim wstrSQL As String = ""
        Dim wobjContainer As clsContainer = Nothing

        If parcdDividaFundada > 0 Then
            'Tabela PPADividaFundada (PPA/PPA)
            wstrSQL = "SELECT PPADividaFundada.*, QueryFornecedor.cdFornecedor, QueryFornecedor.id_Tipo_Instituicao_Credora"
            ' The table sits in a database whose name is built from glbPrefixoPPA, so the prefix
            ' has to match the server's database naming.
            wstrSQL = wstrSQL & "" & "  FROM " & glbPrefixoPPA & "ppa.dbo.PPADividaFundada PPADividaFundada"

            wstrSQL = wstrSQL & " INNER JOIN QueryFornecedor"
            wstrSQL = wstrSQL & "  ON QueryFornecedor.cdFornecedor = PPADividaFundada.cdCredor"
            ' The supplier join is restricted to glbCdUgCriacao, not to the unit passed in, so
            ' creditor data always comes from the rows of the creation unit.
            wstrSQL = wstrSQL & " AND QueryFornecedor.cdUnidadeGestora = " & glbCdUgCriacao

            ' A debt belongs to a unit group, and the subquery maps the given unit to each group
            ' it is part of, so a debt from any of those groups matches.
            wstrSQL = wstrSQL & " WHERE PPADividaFundada.cdGrupoUnidadeGestora IN"
            wstrSQL = wstrSQL & "      (SELECT cdGrupoUnidadeGestora"
            wstrSQL = wstrSQL & "         FROM DATAVIEW_GRUPO_UG_MAP"
            wstrSQL = wstrSQL & "        WHERE cdUnidadeGestora = " & parCdUnidadeGestora
            wstrSQL = wstrSQL & "       )"

            wstrSQL = wstrSQL & "   AND PPADividaFundada.cdDividaFundada = " & CStr(parcdDividaFundada)
        Else
            'Tabela PPADividaFundada (PPA/PPA)
            wstrSQL = "SELECT PPADividaFundada.*, QueryFornecedor.cdFornecedor, QueryFornecedor.id_Tipo_Instituicao_Credora"
            ' Without a debt code, the join to the movement row supplies both the debt code and
            ' the unit whose groups are mapped.
            wstrSQL = wstrSQL & " FROM " & glbPrefixoPPA & "ppa.dbo.PPADividaFundada PPADividaFundada INNER JOIN MovimentoDividaFundada"

            wstrSQL = wstrSQL & "  ON PPADividaFundada.cdGrupoUnidadeGestora IN "
            wstrSQL = wstrSQL & "      (SELECT cdGrupoUnidadeGestora"
            wstrSQL = wstrSQL & "         FROM DATAVIEW_GRUPO_UG_MAP"
            wstrSQL = wstrSQL & "        WHERE cdUnidadeGestora = MovimentoDividaFundada.cdUnidadeGestora"
            wstrSQL = wstrSQL & "      )"

            wstrSQL = wstrSQL & " AND PPADividaFundada.cdDividaFundada = MovimentoDividaFundada.cdDividaFundada "

            wstrSQL = wstrSQL & " INNER JOIN QueryFornecedor"
            wstrSQL = wstrSQL & "  ON QueryFornecedor.cdFornecedor = PPADividaFundada.cdCredor"
            wstrSQL = wstrSQL & " AND QueryFornecedor.cdUnidadeGestora = " & glbCdUgCriacao

            wstrSQL = wstrSQL & " WHERE MovimentoDividaFundada.cdUnidadeGestora = " & CStr(parCdUnidadeGestora)
            wstrSQL = wstrSQL & "   AND MovimentoDividaFundada.nrSequencia = " & parnrSequenciaSistema

        End If

        ' Appended after both branches; it starts with AND because each branch already ends inside
        ' a WHERE clause. It keeps only the latest dtVigencia not after the movement date for the
        ' same group and debt, e.g. versions effective in January and July with a movement in
        ' March keep the January row.
        wstrSQL = wstrSQL & " AND PPADividaFundada.dtVigencia = (SELECT MAX(dtVigencia)"
        wstrSQL = wstrSQL & "                                      FROM " & glbPrefixoPPA & "PPA.dbo.PPADividaFundada PDF"
        wstrSQL = wstrSQL & "                                     WHERE PDF.cdGrupoUnidadeGestora = PPADividaFundada.cdGrupoUnidadeGestora"
        wstrSQL = wstrSQL & "                                       AND PDF.cdDividaFundada = PPADividaFundada.cdDividaFundada"

        wstrSQL = wstrSQL & "                                       AND PDF.dtVigencia <= " & funSQLAjustaData(pardtMovimento) & " )"

        wobjContainer = New clsContainer
        wobjContainer.LoadFromSQL(wstrSQL, glbDatabaseMvtoODBC, 0, False)

        Return wobjContainer

    End Function

    ''' <summary>
    ''' Returns the revenue-source code of an accounting account and reports through
    ''' parFonteRecursoValida whether that source counts as valid. It first asks
    ''' FunObterFonteMultiplasFontes, using the functionality, unit and system sequence of the
    ''' accounting entry. When that returns True, wcdElemento, passed in as -1, is returned as it
    ''' stands after the call and counts as valid only if positive. Otherwise the source is read
    ''' from QueryPlanoConta. Returns -1 when nothing is found and 0 after an exception.
    ''' </summary>
    Private Function funRetornaVlElementoContaContabil_FonteRec(ByVal parDadosLancamentoContabil As clsContainer, ByVal parcdContaContabil As Integer, ByRef parFonteRecursoValida As Boolean) As Integer
        Dim wflContabil As Boolean
        Dim wrst As DAORecordset = Nothing
        Dim wstrSQL As String

        Dim wcdElemento As Integer = -1

        ' Reset first so every exit path, including the exception path, reports an invalid source
        ' unless one is confirmed.
        parFonteRecursoValida = False

        Try

            wflContabil = FunObterFonteMultiplasFontes(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger,
                                                       enuFonteOuAplicacao.FonteDeRecurso,
                                                       parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger,
                                                       parDadosLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger,
                                                       wcdElemento)

            If wflContabil Then

                If wcdElemento > 0 Then
                    parFonteRecursoValida = True
                End If

            Else

                wstrSQL = "SELECT TOP 1"

                ' With glfCC_MSC set, the left join to QueryFonteRecurso shows whether the
                ' account's source exists in that source list. Without it only the code is read,
                ' and parFonteRecursoValida stays False even when a source is found.
                If glfCC_MSC Then
                    wstrSQL = wstrSQL & " QueryPlanoConta.cdFonteRecurso, QFR.cdFonteRecurso AS CdFonteRecursoValida"
                    wstrSQL = wstrSQL & " FROM QueryPlanoConta"
                    wstrSQL = wstrSQL & " LEFT JOIN QueryFonteRecurso QFR ON QFR.cdFonteRecurso = QueryPlanoConta.cdFonteRecurso"
                Else
                    wstrSQL = wstrSQL & " cdFonteRecurso FROM QueryPlanoConta"
                End If

                wstrSQL = wstrSQL & " WHERE cdContaContabil = " & parcdContaContabil
                wstrSQL = wstrSQL & "   AND cdUnidadeGestora = " & glbCdUgCriacao

                ' Accepts accounts whose linked unit is 9999 or the unit of the accounting entry;
                ' TOP 1 keeps just the first such row.
                wstrSQL = wstrSQL & "   AND (QueryPlanoConta.cdUGVinculada = 9999"
                wstrSQL = wstrSQL & "    OR QueryPlanoConta.cdUGVinculada = " & parDadosLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
                wstrSQL = wstrSQL & "       )"

                If Not supConsultaSQL(wstrSQL, 0, glbDatabaseMvtoODBC, wrst) Then
                    Call sugRepassaMensagemExcecao("Não foi possível consultar a conta contábil.")
                End If

                ' When no account row matches, wcdElemento keeps -1 and the source stays invalid.
                If Not wrst.EOF Then
                    wcdElemento = wrst("cdFonteRecurso").Value

                    If glfCC_MSC Then
                        ' A null joined code means the left join found no matching source.
                        parFonteRecursoValida = Not IsNull(wrst("CdFonteRecursoValida").Value)
                    End If
                End If

                wrst.Close()
            End If
            funRetornaVlElementoContaContabil_FonteRec = wcdElemento

        Catch e As Exception
            Call sugRepassaMensagemExcecao(e)
            funRetornaVlElementoContaContabil_FonteRec = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the text shown when a revenue source and an application code cannot be used
    ''' together. It returns an empty string if the source service cannot initialize. It returns a
    ''' short message if the source is inactive on glbDtMovimento or the application detail is
    ''' inactive in the exercise. Otherwise it builds the full "not related to the MSC
    ''' source/destination" text without testing the relationship itself.
    ''' </summary>
    Public Function funRetornaMensagemRelacionamentoFonteDestinacao(ByVal parCdFonteRecurso As Integer,
                                                                     ByVal parCodigoAplicacao As Integer,
                                                                     Optional ByVal parPagtoDoctoExtra As Boolean = False) As String

        Dim wobjAplic As clsContainer

        Dim wobjFonteRecursoService = New FonteRecursoServico()
        If Not wobjFonteRecursoService.Inicializar() Then
            'Se não conseguiu ler os dados gerais, a conexão com o banco de dados foi perdida.
            funRetornaMensagemRelacionamentoFonteDestinacao = ""
            Exit Function
        End If

        If Not wobjFonteRecursoService.funFonteRecursoAtiva(parCdFonteRecurso, glbDtMovimento) Then

            funRetornaMensagemRelacionamentoFonteDestinacao = "A Fonte de Recurso '" & VB6Methods.Format6(parCdFonteRecurso, glbMascaraFonteRecurso, 0, 0) & "' não está ativa."
            Exit Function
        End If

        ' An empty container here leaves the application code out of every later check and out of
        ' the message text.
        wobjAplic = fugRetornaCodigoAplicacao(parCodigoAplicacao, True)

        ' With Option Strict Off, And works bitwise on the enum value and the Boolean (True is
        ' -1). The test therefore holds when the count is positive and glbidUtilizaAplicacao is
        ' non-zero, and it fails whenever the container is empty.
        If glbidUtilizaAplicacao And (wobjAplic.Count > 0) Then
            Dim wobjDetalhamentoFonteSRV = New DetalhamentoFonteSRV()
            wobjDetalhamentoFonteSRV.Inicializar()
            'Verificar se o detalhamento da fonte está cadastro e se está ativo.
            If Not wobjDetalhamentoFonteSRV.DetalhamentoFonteAtiva(wobjAplic.FieldByName("cdAplicacao").AsString(), glbExercicio) Then

                funRetornaMensagemRelacionamentoFonteDestinacao = "O " & wobjDetalhamentoFonteSRV.funDescricaoDetalhamentoFonteOuCodigoAplicacao() & " '" & funEditaCodigoAplicacao(wobjAplic.FieldByName("cdAplicacao").AsString()) & "' não está ativo."
                Exit Function
            End If
        End If

        Dim wstrMsg As String

        ' For an RS prefecture from exercise 2020 on, a payment of an extra document with source 0
        ' gets its own text from RetornaMensagemPagtoExtraRS instead of the relationship message.
        If glbUFPrefeitura = "RS" AndAlso glbExercicio >= 2020 AndAlso parPagtoDoctoExtra AndAlso parCdFonteRecurso = 0 Then
            wstrMsg = RetornaMensagemPagtoExtraRS()

        Else

            ' The text starts with a line break. For example, with the detail setting it reads "A
            ' Fonte de Recurso 'x' e o Detalhamento da Fonte de Recurso 'y' não estão relacionados
            ' com a Fonte/Destinação...".
            wstrMsg = "" & vbNewLine & "A Fonte de Recurso '" & VB6Methods.Format6(parCdFonteRecurso, glbMascaraFonteRecurso, 0, 0) & "' "

            If glbidUtilizaAplicacao <> enuidAplicacao.Nenhum And wobjAplic.Count > 0 Then
                If glbidUtilizaAplicacao = enuidAplicacao.Aplicacao Then
                    wstrMsg = wstrMsg & "e o Código de Aplicação '"
                ElseIf glbidUtilizaAplicacao = enuidAplicacao.Detalhamento Then
                    wstrMsg = wstrMsg & "e o Detalhamento da Fonte de Recurso '"
                End If
                wstrMsg = wstrMsg & funEditaCodigoAplicacao(wobjAplic.FieldByName("cdAplicacao").AsString()) & "'"
            End If


            wstrMsg = wstrMsg & " não "

            ' The verb agrees in number: it is singular when only the source was named and plural
            ' when a code was appended above.
            If glbidUtilizaAplicacao = enuidAplicacao.Nenhum Or wobjAplic.Count = 0 Then
                wstrMsg = wstrMsg & "está relacionada "
            Else
                wstrMsg = wstrMsg & "estão relacionados "
            End If

            wstrMsg = wstrMsg & "com a Fonte/Destinação da Matriz de Saldos Contábeis." & vbNewLine & vbNewLine

            ' Outside MSC-form accounting the text points to the relationship functionality. Under
            ' MSC, it adds the full complement saying the prefecture must make the relationship.
            If glbParametroDTO.idFormaContabilizacao <> enuTipoBaseDados.MSC Then
                wstrMsg = wstrMsg & CAMINHO_FUNCIONALIDADE_RELACIONAMENTO_FONTE_RECURSO
            Else
                wstrMsg = wstrMsg & funMontarComplementoMensagemMSC("relacionamento da destinação de recursos", True)
            End If
        End If

        funRetornaMensagemRelacionamentoFonteDestinacao = wstrMsg

    End Function

    ''' <summary>
    ''' Tells whether the current-account data holds a row whose idTipo is the MSC identifier, by
    ''' copying the recordset into a container and searching it with Locate. Any exception yields
    ''' False.
    ''' </summary>
    Private Function funContaContabilPossuiRelacionamentoContaCorrenteMSC(ByVal parContaContabil As Integer, ByVal parDtMovimento As Date, ByVal parDadosContaCorrente As DAORecordset) As Boolean
        Dim egContas As clsContainer
        Try
            egContas = New clsContainer
            egContas.LoadFromRecordset(parDadosContaCorrente, False)
            ' Putting the caller's recordset back at its first row lets the caller read it again
            ' from the start; the step is skipped when the recordset is empty.
            If parDadosContaCorrente.RecordCount > 0 Then
                parDadosContaCorrente.MoveFirst()
            End If
            funContaContabilPossuiRelacionamentoContaCorrenteMSC = egContas.Locate("idTipo", enumTipoIdentificadorContaCorrente.Identificador_MSC)

        Catch ex As Exception
            funContaContabilPossuiRelacionamentoContaCorrenteMSC = False
        End Try
    End Function

    ''' <summary>
    ''' Builds the text for an accounting account that has no relationship with the MSC chart. When
    ''' parRefazTodos is True, the text is a single sentence naming the account. When it is False,
    ''' the detailed form adds the account's level from fugRetornaNivelContaContabil and, outside
    ''' MSC-form accounting, the path of the relationship button. Under MSC the complement is
    ''' appended, in full only when parRefazTodos is True.
    ''' </summary>
    Private Shared Function funMensagemContaContabilSemRelacionamentoMSC(ByVal parContaContabil As Integer, ByVal parRefazTodos As Boolean) As String
        Dim wstrMensagem As String = ""

        If parRefazTodos Then
            wstrMensagem = wstrMensagem & String.Format("A conta contábil {0} não está relacionada com o Plano de Contas da Matriz de Saldos Contábeis.", parContaContabil)
        Else
            wstrMensagem = wstrMensagem & "Não foi possível inserir a movimentação da Conta Corrente."
            wstrMensagem = wstrMensagem & Environment.NewLine & Environment.NewLine
            wstrMensagem = wstrMensagem & String.Format("Conta Contábil:  {0} - {1};", parContaContabil, fugRetornaNivelContaContabil(parContaContabil))
            wstrMensagem = wstrMensagem & Environment.NewLine
            wstrMensagem = wstrMensagem & "A conta contábil não está relacionada com o Plano de Contas da Matriz de Saldos Contábeis."
            wstrMensagem = wstrMensagem & Environment.NewLine & Environment.NewLine
            If glbParametroDTO.idFormaContabilizacao <> enuTipoBaseDados.MSC Then
                wstrMensagem = wstrMensagem & "Acesse a funcionalidade: 'CP\Relatórios\Legais\Anexos\SICONFI\Matriz de Saldos Contábeis' (botão 'Relacionamento do Plano de Contas MSC') para realizar o relacionamento."
            End If
        End If

        If glbParametroDTO.idFormaContabilizacao = enuTipoBaseDados.MSC Then
            wstrMensagem = wstrMensagem & funMontarComplementoMensagemMSC("relacionamento do plano de contas", parRefazTodos)
        End If

        Return wstrMensagem
    End Function

    ''' <summary>
    ''' Builds the text for an expense nature not related to the MSC nature. When
    ''' parEhRefazMovimento is False, the sentence is framed by line breaks and, outside MSC-form
    ''' accounting, followed by the relationship button path. Under MSC the complement is appended,
    ''' in full exactly when parEhRefazMovimento is False.
    ''' </summary>
    Private Shared Function funMensagemNaturezaDespesaSemRelacionamentoMSC(ByVal parCdNaturezaDespesa As String, ByVal parEhRefazMovimento As Boolean) As String
        Dim wstrMensagem As String = ""

        If Not parEhRefazMovimento Then wstrMensagem = wstrMensagem & Environment.NewLine

        wstrMensagem = wstrMensagem & String.Format("A natureza de despesa '{0}' não está relacionada com a natureza de despesa da MSC. ", parCdNaturezaDespesa)

        If Not parEhRefazMovimento Then wstrMensagem = wstrMensagem & Environment.NewLine & Environment.NewLine

        If Not parEhRefazMovimento AndAlso glbParametroDTO.idFormaContabilizacao <> enuTipoBaseDados.MSC Then
            wstrMensagem = wstrMensagem & "Acesse a funcionalidade: 'CP\Relatórios\Legais\Anexos\SICONFI\Matriz de Saldos Contábeis' (botão 'Relacionamento das Naturezas MSC') para realizar o relacionamento."
        End If

        If glbParametroDTO.idFormaContabilizacao = enuTipoBaseDados.MSC Then
            wstrMensagem = wstrMensagem & funMontarComplementoMensagemMSC("relacionamento das naturezas de despesas", Not parEhRefazMovimento)
        End If

        Return wstrMensagem
    End Function

    ''' <summary>
    ''' Same layout as the expense-nature message, but for a revenue nature, and the code is
    ''' formatted before it is shown.
    ''' </summary>
    Private Shared Function funMensagemNaturezaReceitaNaoRelacionadaMSC(ByVal parCdNaturezaReceita As String, ByVal parEhRefazMovimento As Boolean) As String
        Dim wstrMensagem As String = ""

        ' The raw code is formatted with the revenue-nature mask in force on the first day of
        ' glbExercicio, so the displayed code follows that year's mask.
        parCdNaturezaReceita = supEditaMascara(parCdNaturezaReceita, fugRetornaMascaraNaturezaReceitaDespesaVigencia(enuTipoConsulta.NaturezaReceita, CDate("01/01/" & glbExercicio)))

        If Not parEhRefazMovimento Then wstrMensagem = wstrMensagem & Environment.NewLine

        wstrMensagem = wstrMensagem & String.Format("A Natureza de Receita '{0}' não está relacionada com a Natureza de Receita da MSC. ", parCdNaturezaReceita)

        If Not parEhRefazMovimento Then wstrMensagem = wstrMensagem & Environment.NewLine & Environment.NewLine

        If Not parEhRefazMovimento AndAlso glbParametroDTO.idFormaContabilizacao <> enuTipoBaseDados.MSC Then
            wstrMensagem = wstrMensagem & "Acesse a funcionalidade: 'CP\Relatórios\Legais\Anexos\SICONFI\Matriz de Saldos Contábeis' (botão 'Relacionamento das Naturezas MSC') para realizar o relacionamento."
        End If

        If glbParametroDTO.idFormaContabilizacao = enuTipoBaseDados.MSC Then
            wstrMensagem = wstrMensagem & funMontarComplementoMensagemMSC("relacionamento das naturezas de receitas", Not parEhRefazMovimento)
        End If

        Return wstrMensagem
    End Function

    ''' <summary>
    ''' Produces "O &lt;parFuncionalidade&gt; deve ser efetuado pela prefeitura", adds the reason
    ''' clause when parExibeMensagemCompleta is True, and ends with a period and a line break. For
    ''' example, "relacionamento do plano de contas" with False gives "O relacionamento do plano de
    ''' contas deve ser efetuado pela prefeitura." followed by a newline.
    ''' </summary>
    Private Shared Function funMontarComplementoMensagemMSC(ByVal parFuncionalidade As String, ByVal parExibeMensagemCompleta As Boolean) As String
        Dim wstrMensagem As New StringBuilder
        wstrMensagem.Append(String.Format("O {0} deve ser efetuado pela prefeitura", parFuncionalidade))
        If parExibeMensagemCompleta Then
            wstrMensagem.Append(", já que esta é a responsável pela realização de todos os relacionamentos da matriz de saldos contábeis")
        End If
        wstrMensagem.AppendLine(".")

        Return wstrMensagem.ToString
    End Function

End Class
