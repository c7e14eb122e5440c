' Defines the field layouts of the in-memory containers that hold per-entry detail rows, and
' supplies the database lookups that fill or complement them. The constructor must run first,
' since it creates every container and fixes its fields, some of them according to the
' municipality's state and fiscal year at that moment. The lookup functions resolve revenue and
' expense nature identifiers and read bank, agency and account codes from the posted movement,
' falling back to the accounting account's own elements. They also load monthly transfer and
' financial-programming values into the shared containers. When a query reports failure, the
' functions that run it return 0, an empty string or False.
Option Strict Off
Option Explicit On

Imports System
Imports VB = Microsoft.VisualBasic

Imports SULibrary
Imports VBLibrary
Imports System.Data.Common
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dados.Excecoes
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Constantes
Imports GARMETIX.Financeira.Dominio.Core.Excecoes
Imports GARMETIX.Financeira.Dominio.Core.lbs
Imports GARMETIX.Financeira.Dominio.Enumeracao
Imports GARMETIX.Financeira.Dominio.Excecoes
Imports GARMETIX.Financeira.PL.Dominio

Partial Public Class clsContaCorrenteTCE


    Private glfProximaNumeracaoMovimentoCC_TCE As Integer = 0

    Private glfID_FonteDestinacao_Padrao As Integer = -1

    Private glfNivelContabil As String = ""

    ''' <summary>
    ''' Retorna os dados a serem usados nas sequencias
    ''' de natureza da despesa (Grandes Grupos temporário). 
    ''' No estado de Santa Catarina, o SIAFI utiliza uma
    ''' sequencia para Grandes Grupos com 3 posições mais
    ''' o desmembramento completo (9 posições). Essa estrutura
    ''' deve ser usada quando for informado uma despesa de 3
    ''' posições no arquivo de retorno e retornada pela função
    ''' para que seja escolhida uma despesa detalhada.
    ''' </summary>
    Private glfSequenciasNaoDetalhadas As String = ""

    Private glfdsStatus As String = ""

    ''' <summary>
    ''' Each container gets its field list here, before anything loads rows into it. The load
    ''' functions below fill containers with LoadFromRecordset, and their SQL column aliases such as
    ''' dtMes and VlMes are written to match these field names, so renaming a field here means
    ''' renaming the matching alias in the query.
    ''' </summary>
    Public Sub New()
        glfMovimentoVencimentoCC = New clsContainer
        glfMovimentoVencimentoCC.AddField("dtVencimento", enuContainerDataType.DataType_Date)
        glfMovimentoVencimentoCC.AddField("VlVencimento", enuContainerDataType.DataType_Moeda)

        glfMovimentoCronogramaCC = New clsContainer
        glfMovimentoCronogramaCC.AddField("dtMes", enuContainerDataType.DataType_Long)
        glfMovimentoCronogramaCC.AddField("VlMes", enuContainerDataType.DataType_Moeda)
        glfMovimentoCronogramaCC.AddField("CdGrupoDespesa", enuContainerDataType.DataType_Long)

        glfMovimentoProgFinanceiraCC = New clsContainer
        glfMovimentoProgFinanceiraCC.AddField("dtMes", enuContainerDataType.DataType_Long)
        glfMovimentoProgFinanceiraCC.AddField("VlMes", enuContainerDataType.DataType_Moeda)


        ' Declares dtMes and vlMes, the same pair that funCarregaMesTransferenciaFin selects as
        ' aliases, ordered by month.
        glfMovimentoTransferencia = New clsContainer()
        glfMovimentoTransferencia.AddField("dtMes", enuContainerDataType.DataType_Long)
        glfMovimentoTransferencia.AddField("vlMes", enuContainerDataType.DataType_Moeda)

        glfCredoresEmissaoPagto = New clsContainer
        glfCredoresEmissaoPagto.AddField("cdFornecedor", enuContainerDataType.DataType_Long)
        glfCredoresEmissaoPagto.AddField("vlMovimento", enuContainerDataType.DataType_Moeda)

        glfMovimentoFonteRecursoCC = New clsContainer
        glfMovimentoFonteRecursoCC.AddField("cdFonteRecurso", enuContainerDataType.DataType_Long)
        glfMovimentoFonteRecursoCC.AddField("cdAplicacao", enuContainerDataType.DataType_Long)
        glfMovimentoFonteRecursoCC.AddField("vlMovimento", enuContainerDataType.DataType_Moeda)

        glfRateioReceitaVinculadaFonte = New clsContainer
        glfRateioReceitaVinculadaFonte.AddField("cdFonteRecurso", enuContainerDataType.DataType_Long)
        glfRateioReceitaVinculadaFonte.AddField("ID_FONTEDESTINACAO", enuContainerDataType.DataType_Long)
        glfRateioReceitaVinculadaFonte.AddField("vlMovimento", enuContainerDataType.DataType_Moeda)

        ' Twelve fields are common to every state; the state-dependent block further down appends
        ' more, so the final layout of this container differs between municipalities.
        glfMovimentoMultiplos27_13CC = New clsContainer
        'Dados de fonte de recursos
        glfMovimentoMultiplos27_13CC.AddField("cdFonteRecurso", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos27_13CC.AddField("cdAplicacao", enuContainerDataType.DataType_Long)

        'Dados de natureza da despesa (temporário)
        glfMovimentoMultiplos27_13CC.AddField("idNaturezaDespesa", enuContainerDataType.DataType_Long)

        'Dados de classificação funcional
        glfMovimentoMultiplos27_13CC.AddField("cdFuncao", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos27_13CC.AddField("cdSubfuncao", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos27_13CC.AddField("cdPrograma", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos27_13CC.AddField("cdAcao", enuContainerDataType.DataType_Integer)

        'Dados estruturais
        glfMovimentoMultiplos27_13CC.AddField("cdOrgao", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos27_13CC.AddField("cdUnidadeOrcamentaria", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos27_13CC.AddField("cdUnidadeExecutora", enuContainerDataType.DataType_Long)

        'Referente a Projetos e Atividades
        glfMovimentoMultiplos27_13CC.AddField("cdProjetoAtividade", enuContainerDataType.DataType_Long)

        glfMovimentoMultiplos27_13CC.AddField("vlMovimento", enuContainerDataType.DataType_Moeda)

        ' SC qualifies in any fiscal year, RO only from 2020. With RO and exercise 2019 this is
        ' False, the SP test then also fails, and the container keeps only its 12 common fields;
        ' SC gets 16 and SP from 2020 gets 25. The globals are read once, so the layout reflects
        ' the state and year in effect when the object is created, and code reading the optional
        ' fields cannot assume they exist.
        Dim vbuPertenceaML As Boolean
        vbuPertenceaML = (glbUFPrefeitura = "SC") OrElse (glbUFPrefeitura = "RO" AndAlso glbExercicio >= 2020)

        'No estado de SC, o SIAFI usa Ano de emissão mais Número de empenho para identificar
        'o empenho, desse modo é necessário que esses dados sejam carregados em um container
        'adicional para ser usado nessa situação específica
        If vbuPertenceaML Then
            ' These four identification fields are also the first four of the SP branch, so code
            ' that handles only them works with both layouts.
            glfMovimentoMultiplos27_13CC.AddField("dtAnoEmissao", enuContainerDataType.DataType_Long)
            glfMovimentoMultiplos27_13CC.AddField("nrEmpenho", enuContainerDataType.DataType_Integer)
            glfMovimentoMultiplos27_13CC.AddField("idEmpenho", enuContainerDataType.DataType_Long)
            glfMovimentoMultiplos27_13CC.AddField("cdUnidadeGestora", enuContainerDataType.DataType_Long)
        ElseIf (glbUFPrefeitura = "SP") AndAlso glbExercicio >= 2020 Then
            'Tratar dados de Licitação
            glfMovimentoMultiplos27_13CC.AddField("dtAnoEmissao", enuContainerDataType.DataType_Long)                             'Ano de Emissão
            glfMovimentoMultiplos27_13CC.AddField("nrEmpenho", enuContainerDataType.DataType_Integer)                              'Número de Empenho
            glfMovimentoMultiplos27_13CC.AddField("idEmpenho", enuContainerDataType.DataType_Long)                                 'Empenho Pai
            glfMovimentoMultiplos27_13CC.AddField("cdUnidadeGestora", enuContainerDataType.DataType_Long)                          'Unidade Gestora
            glfMovimentoMultiplos27_13CC.AddField("nrLicitacao", enuContainerDataType.DataType_Long)                               'Número da Licitação
            glfMovimentoMultiplos27_13CC.AddField("dtAnoLicitacao", enuContainerDataType.DataType_Long)                            'Ano da Licitação
            glfMovimentoMultiplos27_13CC.AddField("cdTipoLicitacao", enuContainerDataType.DataType_Long)                           'Tipo de Licitação
            glfMovimentoMultiplos27_13CC.AddField("cdCategoriaEmpenho", enuContainerDataType.DataType_Long)                        'Categoria do SubEmpenho
            glfMovimentoMultiplos27_13CC.AddField("cdTipoEmpenho", enuContainerDataType.DataType_Long)                             'Tipo dAno de Empenho
            glfMovimentoMultiplos27_13CC.AddField("cdFornecedor", enuContainerDataType.DataType_Long)                              'Fornecedor
            glfMovimentoMultiplos27_13CC.AddField("cdTipoConvenio", enuContainerDataType.DataType_Long)                            'Tipo de Caso Fornecedor
            glfMovimentoMultiplos27_13CC.AddField("dtEmissaoEmpenho", enuContainerDataType.DataType_Date)                          'Data de Emissão
            'SP-217 Alterar lançamentos obrigatórios - Exportação TCE-MSC
            glfMovimentoMultiplos27_13CC.AddField("cdTipoContratacao", enuContainerDataType.DataType_Long)
        End If

        ' Holds the same twelve fund, nature, functional and structural fields as the container
        ' above, plus cdFornecedor, but with no state-dependent additions.
        glfMovimentoMultiplos_03CC = New clsContainer
        'Dados de fonte de recursos
        glfMovimentoMultiplos_03CC.AddField("cdFonteRecurso", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos_03CC.AddField("cdAplicacao", enuContainerDataType.DataType_Long)

        'Dados de natureza da despesa (temporário)
        glfMovimentoMultiplos_03CC.AddField("idNaturezaDespesa", enuContainerDataType.DataType_Long)

        'Dados de classificação funcional
        glfMovimentoMultiplos_03CC.AddField("cdFuncao", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos_03CC.AddField("cdSubfuncao", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos_03CC.AddField("cdPrograma", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos_03CC.AddField("cdAcao", enuContainerDataType.DataType_Integer)

        'Dados estruturais
        glfMovimentoMultiplos_03CC.AddField("cdOrgao", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos_03CC.AddField("cdUnidadeOrcamentaria", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos_03CC.AddField("cdUnidadeExecutora", enuContainerDataType.DataType_Long)

        'Referente a Projetos e Atividades
        glfMovimentoMultiplos_03CC.AddField("cdProjetoAtividade", enuContainerDataType.DataType_Long)

        glfMovimentoMultiplos_03CC.AddField("vlMovimento", enuContainerDataType.DataType_Moeda)
        glfMovimentoMultiplos_03CC.AddField("cdFornecedor", enuContainerDataType.DataType_Long)

        ' This container and the next one hold the same three competence and debtor-unit fields,
        ' declared in a different order.
        glfMovimentoMultiplos_38CC = New clsContainer
        glfMovimentoMultiplos_38CC.AddField("dtAnoCompetencia", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos_38CC.AddField("dtMesCompetencia", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos_38CC.AddField("cdUGDevedora", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos_38CC.AddField("vlMovimento", enuContainerDataType.DataType_Moeda)

        ' Besides the competence fields, it keeps the contribution basis and the withheld amount
        ' as currency; pcContribuicao is declared as a Long, so it holds whole numbers only.
        glfMovimentoMultiplos_36CC = New clsContainer
        glfMovimentoMultiplos_36CC.AddField("cdUgDevedora", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos_36CC.AddField("dtAnoCompetencia", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos_36CC.AddField("dtMesCompetencia", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos_36CC.AddField("dtVencimento", enuContainerDataType.DataType_Date)
        glfMovimentoMultiplos_36CC.AddField("pcContribuicao", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos_36CC.AddField("idTipo", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos_36CC.AddField("cdTipoRegimePrevidenciario", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos_36CC.AddField("cdTipoContribuicaoPrevidenciaria", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos_36CC.AddField("vlBaseCalculoContribuicao", enuContainerDataType.DataType_Moeda)
        glfMovimentoMultiplos_36CC.AddField("vlRetencao", enuContainerDataType.DataType_Moeda)
        'Campos apenas para Cronograma Pessoal
        glfMovimentoMultiplos_36CC.AddField("vlMovimento", enuContainerDataType.DataType_Moeda)
        glfMovimentoMultiplos_36CC.AddField("vlMovimentoOrigem", enuContainerDataType.DataType_Moeda)

        ' The fund destination and power/agency pair come first, followed by the value and the
        ' fund/application codes that the other movement containers also use.
        glfMovimentoMultiplos104CC = New clsContainer

        'Dados relacionados à fonte de destinação e ao órgão de poder tratados em conjunto
        'A informação só será mandada uma para cada tag de distribuição feita no plano de contas
        glfMovimentoMultiplos104CC.AddField("ID_FONTEDESTINACAO", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos104CC.AddField("PODER_ORGAO", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos104CC.AddField("vlMovimento", enuContainerDataType.DataType_Moeda)

        'Dados de fonte de recursos
        glfMovimentoMultiplos104CC.AddField("cdFonteRecurso", enuContainerDataType.DataType_Long)
        glfMovimentoMultiplos104CC.AddField("cdAplicacao", enuContainerDataType.DataType_Long)

        ' This container and the next two are created empty: this constructor declares no fields
        ' for them.
        glfMovimentoMultiplos107e109CC = New clsContainer

        glfMovimentoMultiplos101CC = New clsContainer
        glfRefazMovimentoMSCPeloMovimentoTCE = New clsContainer
    End Sub

    ''' <summary>
    ''' Busca identificador de natureza de receita
    ''' </summary>
    Private Function funBuscaIdNaturezaReceita(parcdNaturezaReceita As String) As Integer
        Dim vfuNaturezaReceita As clsNaturezaReceita
        Dim vbuSQL As String

        vfuNaturezaReceita = New clsNaturezaReceita

        ' Loads the revenue-nature validity in force on 1 January of glbExercicio, so the edit
        ' mask applied to the raw code on the next line is that fiscal year's and the formatted
        ' code matches the form stored in cdNaturezaReceita. The parameter is ByVal, so the
        ' caller's string is not changed.
        vfuNaturezaReceita.VigenciaNaturezaReceita.CarregaVigenciaData("01/01/" & glbExercicio)
        parcdNaturezaReceita = vfuNaturezaReceita.VigenciaNaturezaReceita.EditaFormataConteudoMascara(parcdNaturezaReceita)

        ' TOP 1 keeps a single identifier when several rows share the formatted code; the code
        ' passes through funSQLAjustaString before being concatenated.
        vbuSQL = "SELECT TOP 1 idNaturezaReceita" &
                 " FROM dataview_natureza_receita" &
                 " WHERE cdNaturezaReceita = " & funSQLAjustaString(parcdNaturezaReceita)

        Using vbuRSNatureza As New RecordSetFinanceira
            ' A failed query and a missing code both return 0, so 0 is the single "not found"
            ' value and callers cannot tell the two cases apart.
            If Not vbuRSNatureza.ExecSQL(vbuSQL, enuBancoFinanceira.MvtoODBC) Then
                funBuscaIdNaturezaReceita = 0
                Exit Function
            End If

            If vbuRSNatureza.EOF Then
                funBuscaIdNaturezaReceita = 0
                Exit Function
            End If

            funBuscaIdNaturezaReceita = vbuRSNatureza("idNaturezaReceita")
        End Using
    End Function

    ''' <summary>
    ''' Maps an expense nature id to the id of its primary Despesa, only for SC; other states get
    ''' the argument back unchanged. The query looks for a DespesaSecundaria row with this id,
    ''' joined to its Despesa by code and managing unit, and keeps it only when no Despesa row
    ''' already carries the id. Example: id 50 found only on a secondary line of a Despesa with id
    ''' 40 returns 40; if some Despesa has 50 itself, NOT EXISTS removes every row and 50 is
    ''' returned.
    ''' </summary>
    Private Function funBuscaidNaturezaDespesaPrincipal(parIDNaturezaDespesa As Integer) As Integer
        Dim vbuSQL As String
        Dim rsDados As DAORecordset

        If glbUFPrefeitura = "SC" Then
            vbuSQL = "SELECT TOP 1 Despesa.idNaturezaDespesa" &
                     "  FROM Despesa, DespesaSecundaria" &
                     " WHERE Despesa.cdDespesa = DespesaSecundaria.cdDespesa" &
                     "   AND Despesa.cdUnidadeGestora = DespesaSecundaria.cdUnidadeGestora" &
                     "   AND DespesaSecundaria.idNaturezaDespesa = " & CStr(parIDNaturezaDespesa) &
                     "   AND NOT EXISTS (SELECT 1 FROM Despesa Desp2 WHERE Desp2.idNaturezaDespesa = DespesaSecundaria.idNaturezaDespesa" &
                     " AND Desp2.idNaturezaDespesa = " & CStr(parIDNaturezaDespesa) & ")"


            ' A query that cannot be opened returns 0, unlike an empty result, which leaves the
            ' argument as the answer.
            If Not supCreateRecordset(vbuSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.FORWARD_ONLY, 2, rsDados) Then
                funBuscaidNaturezaDespesaPrincipal = 0
                Exit Function
            End If

            ' parIDNaturezaDespesa is ByVal, so overwriting it only changes the value returned at
            ' the end.
            If Not rsDados.EOF Then
                parIDNaturezaDespesa = rsDados("idNaturezaDespesa").Value
            End If

            rsDados.Close()
        End If

        funBuscaidNaturezaDespesaPrincipal = parIDNaturezaDespesa
    End Function

    ''' <summary>
    ''' Busca identificador de natureza economica
    ''' </summary>
    Private Function funBuscaidNaturezaDespesa(parcdNaturezaDespesa As String, Optional parDadosLancamentoContabil As clsContainer = Nothing) As Integer
        Dim vfuNatureza As clsContainer
        Dim intIDNaturezaDespesa As Integer

        ' Without an entry container the lookup uses only the code; with one, the movement date in
        ' dtMovimento selects the validity.
        If parDadosLancamentoContabil Is Nothing Then
            vfuNatureza = fugRetornaNaturezaReceitaDespesa(enuTipoConsulta.NaturezaDespesa, parcdNaturezaDespesa)
        Else

            'Chamada específica para empenhos nos quais o ano do exercício é diferente do empenho
            'usa a maior vigência anterior ao ano de emissão
            If parDadosLancamentoContabil.FieldExists("dtAnoEmissao") AndAlso parDadosLancamentoContabil.FieldByName("dtAnoEmissao").Value <> 0 AndAlso parDadosLancamentoContabil.FieldByName("dtAnoEmissao").Value < glbExercicio Then
                ' Example: with exercise N and dtAnoEmissao N-2 this branch passes True. A
                ' dtAnoEmissao of 0 or N, or no such field, falls to the ordinary call. AndAlso
                ' stops before FieldByName when FieldExists is False, so containers without the
                ' field are accepted.
                vfuNatureza = fugRetornaNaturezaReceitaDespesa(enuTipoConsulta.NaturezaDespesa, parcdNaturezaDespesa, parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate, True)
            Else
                vfuNatureza = fugRetornaNaturezaReceitaDespesa(enuTipoConsulta.NaturezaDespesa, parcdNaturezaDespesa, parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate)
            End If

        End If

        ' The lookup's Valor field is the nature id; it is then passed through
        ' funBuscaidNaturezaDespesaPrincipal, so in SC a secondary nature is replaced by its
        ' primary one.
        intIDNaturezaDespesa = vfuNatureza.FieldByName("Valor").AsInteger

        funBuscaidNaturezaDespesa = funBuscaidNaturezaDespesaPrincipal(intIDNaturezaDespesa)
        Exit Function

    End Function

    ''' <summary>
    ''' Retorna o código da conta corrente que será exportada no arquivo.
    ''' Como no TCE é obrigatório informar a conta corrente mas no SIAFI não,
    ''' caso não tenha sido informada a conta corrente no movimento será pego
    ''' o primeiro elemento que estiver na conta contábil.
    ''' </summary>
    Private Function funBuscaRetornacdContaCorrente(parcdContaContabil As Integer, parLancamentoContabil As clsContainer) As String
        ' The result starts as "", so the exception path, which only shows a message box, hands
        ' back an empty string.
        funBuscaRetornacdContaCorrente = ""

        ' Empty6 marks "nothing found yet": any row read below turns it into a string, so only a
        ' skipped query or an empty result reaches the fallback.
        Dim vlbRetorno As Object = VB6VariantMethods.Empty6
        Dim vbuSql As String = ""

        Try
            'Tenta buscar a conta corrente que está no movimento
            If Not funidOrigemChequeTransferencia(parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) And Not funIdOrigemLancamentoContabil(parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) Then
                ' Both idFuncionalidade tests use And rather than AndAlso, so both functions are
                ' called every time; this query runs only when neither of them recognises the
                ' functionality. It joins the entry's movement, picked by managing unit and
                ' nrSequenciaSistema, to the current-account rows of the same unit whose linked
                ' unit is that unit or 9999, matching on accounting account.
                vbuSql = "SELECT TOP 1 "
                vbuSql = vbuSql & " QueryContaCorrente.cdContaCorrente, QueryContaCorrente.dgContaCorrente "
                vbuSql = vbuSql & " FROM Movimento "
                vbuSql = vbuSql & " INNER JOIN ("
                vbuSql = vbuSql & "              SELECT * FROM QueryContaCorrente "
                vbuSql = vbuSql & "              WHERE (cdUGVinculada = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString & " OR cdUGVinculada = 9999) "
                vbuSql = vbuSql & "              AND cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                vbuSql = vbuSql & "             ) AS QueryContaCorrente ON QueryContaCorrente.cdContaContabil = Movimento.cdContaContabil "
                vbuSql = vbuSql & " WHERE Movimento.cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                vbuSql = vbuSql & " AND Movimento.NrSequencia = " & parLancamentoContabil.FieldByName("nrSequenciaSistema").AsString

                Using rs As New RecordSetFinanceira

                    ' A failed query returns "" at once and skips the fallback below.
                    If Not rs.ExecSQL(vbuSql, enuBancoFinanceira.MvtoODBC, 512) Then
                        Return ""
                    End If

                    ' Example: cdContaCorrente 1234 with dgContaCorrente "5" gives "1234-5"; a
                    ' blank or whitespace-only digit gives just "1234".
                    If Not rs.EOF Then
                        vlbRetorno = CStr(rs("cdContaCorrente"))
                        If Not String.IsNullOrWhiteSpace(rs("dgContaCorrente")) Then
                            vlbRetorno = vlbRetorno & "-" & rs("dgContaCorrente")
                        End If
                    End If
                End Using
            End If

            ' Element 26 is passed to funRetornaVlElementoContaContabil with an empty field name;
            ' the agency and bank functions follow the same pattern with 25 and 24.
            If VB6VariantMethods.IsEmpty6(vlbRetorno) Then
                'Caso não tenha conseguido buscar o elemento que está no próprio movimento buscará o primeiro elemento que estiver na conta contábil
                vlbRetorno = funRetornaVlElementoContaContabil(parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parcdContaContabil, 26, "")
            End If

            Return vlbRetorno
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Retorna o código da agência que será exportada no arquivo.
    ''' Como no TCE é obrigatório informar a agência mas no SIAFI não,
    ''' caso não tenha sido informada a agência no movimento será pego
    ''' o primeiro elemento que estiver na conta contábil.
    ''' </summary>
    Private Function funBuscaRetornacdAgencia(parcdContaContabil As Integer, parLancamentoContabil As clsContainer) As String
        ' Follows the same scheme as funBuscaRetornacdContaCorrente. It returns cdAgencia joined
        ' to dgAgencia with "-" when the digit is not blank, falls back to element 25 of the
        ' accounting account, and gives "" on a failed query or an exception.
        funBuscaRetornacdAgencia = ""

        Dim vlbRetorno As Object = VB6VariantMethods.Empty6
        Dim vbuSql As String = ""

        Try
            'Tenta buscar a agência que está no movimento
            If Not funidOrigemChequeTransferencia(parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) And Not funIdOrigemLancamentoContabil(parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) Then
                vbuSql = "SELECT TOP 1 QueryContaCorrente.cdAgencia, QueryContaCorrente.dgAgencia "
                vbuSql = vbuSql & " FROM Movimento "
                vbuSql = vbuSql & " INNER JOIN ("
                vbuSql = vbuSql & "              SELECT * FROM QueryContaCorrente "
                vbuSql = vbuSql & "              WHERE (cdUGVinculada = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString & " OR cdUGVinculada = 9999) "
                vbuSql = vbuSql & "              AND cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                vbuSql = vbuSql & "             ) AS QueryContaCorrente ON QueryContaCorrente.cdContaContabil = Movimento.cdContaContabil "
                vbuSql = vbuSql & " WHERE Movimento.cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                vbuSql = vbuSql & " AND Movimento.NrSequencia = " & parLancamentoContabil.FieldByName("nrSequenciaSistema").AsString

                Using rs As New RecordSetFinanceira

                    If Not rs.ExecSQL(vbuSql, enuBancoFinanceira.MvtoODBC, 512) Then
                        Return ""
                    End If

                    If Not rs.EOF Then
                        vlbRetorno = CStr(rs("cdAgencia"))
                        If Not String.IsNullOrWhiteSpace(rs("dgAgencia")) Then
                            vlbRetorno = vlbRetorno & "-" & rs("dgAgencia")
                        End If
                    End If
                End Using

            End If
            If VB6VariantMethods.IsEmpty6(vlbRetorno) Then
                'Caso não tenha conseguido buscar o elemento que está no próprio movimento buscará o primeiro elemento que estiver na conta contábil
                vlbRetorno = funRetornaVlElementoContaContabil(parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parcdContaContabil, 25, "")
            End If

            Return vlbRetorno
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Retorna o código do banco que será exportado no arquivo.
    ''' Como no TCE é obrigatório informar o banco mas no SIAFI não,
    ''' caso não tenha sido informada o banco no movimento será pego
    ''' o primeiro elemento que estiver na conta contábil.
    ''' </summary>
    Private Function funBuscaRetornacdBanco(parcdContaContabil As Integer, parLancamentoContabil As clsContainer) As Integer
        ' Unlike the two string versions, 0 is the "not found" value here, so a movement row whose
        ' cdBanco is 0 also triggers the fallback to element 24, read with the field name
        ' "cdBanco".
        Dim vlbRetorno As Integer = 0
        Dim vbuSql As String

        Try
            'Tenta buscar o banco que está no movimento
            If Not funidOrigemChequeTransferencia(parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) And Not funIdOrigemLancamentoContabil(parLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) Then
                vbuSql = "SELECT TOP 1 "
                vbuSql = vbuSql & " QueryContaCorrente.cdBanco "
                vbuSql = vbuSql & " FROM Movimento "
                vbuSql = vbuSql & " INNER JOIN ("
                vbuSql = vbuSql & "              SELECT * FROM QueryContaCorrente "
                vbuSql = vbuSql & "              WHERE (cdUGVinculada = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString & " OR cdUGVinculada = 9999) "
                vbuSql = vbuSql & "              AND cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                vbuSql = vbuSql & "             ) AS QueryContaCorrente ON QueryContaCorrente.cdContaContabil = Movimento.cdContaContabil "
                vbuSql = vbuSql & " WHERE Movimento.cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsString
                ' Here the sequence is written through AsInteger and CStr rather than AsString.
                vbuSql = vbuSql & " AND Movimento.NrSequencia = " & CStr(parLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger)

                Using rs As New RecordSetFinanceira

                    ' A failed query returns 0 at once, without trying the fallback; the catch
                    ' below also returns 0 after its message box.
                    If Not rs.ExecSQL(vbuSql, enuBancoFinanceira.MvtoODBC, 512) Then
                        Return 0
                    End If

                    If Not rs.EOF Then
                        vlbRetorno = rs("cdBanco")
                    End If
                End Using
            End If
            If vlbRetorno = 0 Then
                'Caso não tenha conseguido buscar o elemento que está no próprio movimento buscará o primeiro elemento que estiver na conta contábil
                vlbRetorno = funRetornaVlElementoContaContabil(parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger, parcdContaContabil, 24, "cdBanco")
            End If

            Return vlbRetorno
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Loads the month and value rows of MovimentoTransferencia for the entry's sequence and
    ''' managing unit into glfMovimentoTransferencia, sorted by month. True means the query ran,
    ''' even with no rows; this method does not clear the container first, so with no rows it keeps
    ''' whatever it already held. False comes from a failed query or an exception, which is also
    ''' shown in a message box.
    ''' </summary>
    Private Function funCarregaMesTransferenciaFin(parLancamentoContabil As clsContainer) As Boolean
        Dim vbuSQL As String

        Try
            ' The aliases dtMes and VlMes line up with the fields declared for
            ' glfMovimentoTransferencia in the constructor.
            vbuSQL = " SELECT     dtMesTransferencia          AS dtMes,"
            vbuSQL = vbuSQL & "   vlMovimentoTransferencia    AS VlMes"
            vbuSQL = vbuSQL & "  FROM MovimentoTransferencia"
            vbuSQL = vbuSQL & " WHERE nrSequencia = " & parLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger
            vbuSQL = vbuSQL & "   AND cdUnidadeGestora = " & parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger
            vbuSQL = vbuSQL & " ORDER BY dtMes"

            Using vbuRSDados As New RecordSetFinanceira
                If Not vbuRSDados.ExecSQL(vbuSQL, enuBancoFinanceira.MvtoODBC) Then
                    funCarregaMesTransferenciaFin = False
                    Exit Function
                End If

                If Not vbuRSDados.EOF Then
                    ' The rows are copied from the recordset's snapShot rather than from the
                    ' RecordSetFinanceira itself.
                    glfMovimentoTransferencia.LoadFromRecordset(vbuRSDados.snapShot, False)
                End If
            End Using

            funCarregaMesTransferenciaFin = True
            Exit Function

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            funCarregaMesTransferenciaFin = False
        End Try
    End Function

    ''' <summary>
    ''' Carrega dados da Programação Financeira
    ''' </summary>
    Private Function funCarregaMesProgFinanceira(parContaContabil As Integer, parTipoLancamento As String, parLancamentoContabil As clsContainer, parcdTipoMovimentoOrigem As Integer) As Boolean
        ' Chooses which programming movement type to read for this side of the entry, then loads
        ' month and value rows of MovimentoProgramacaoFinanceira into glfMovimentoProgFinanceiraCC
        ' in month order. It returns True whenever the query opens, even with no rows, and False
        ' otherwise; the recordset is closed only on the success path, the one path where it was
        ' opened.
        Dim vbuSQL As String
        Dim vbuTipoMovimentoProgramacao As Short
        Dim vbuRSDados As DAORecordset
        Dim vbuTipoNatureza As Short

        vbuSQL = "SELECT      dtMesProgramacao       AS dtMes,"

        ' The False default stands until the query succeeds, since the function has no other exit.
        funCarregaMesProgFinanceira = False

        vbuSQL = vbuSQL & "   vlMovimento            AS VlMes"
        vbuSQL = vbuSQL & "  FROM MovimentoProgramacaoFinanceira"
        vbuSQL = vbuSQL & " WHERE nrSequencia = " & CStr(parLancamentoContabil.FieldByName("nrSequenciaSistema").AsInteger)
        vbuSQL = vbuSQL & "   AND cdUnidadeGestora = " & CStr(parLancamentoContabil.FieldByName("cdUnidadeGestora").AsInteger)

        ' For reallocation origins the type depends on the entry side and on the account nature
        ' from fugRetornaidNaturezaConta. Debit with nature 1 reads 812, debit with any other
        ' nature 813, credit with nature 1 813, credit with any other 812, so flipping either the
        ' side or the nature swaps the code. Any parTipoLancamento other than "D" counts as
        ' credit.
        If InLng(parcdTipoMovimentoOrigem, TIPOS_MOVIMENTO_PROGRAMACAO_FINANCEIRA_REALOCACAO) Then
            'Conforme manual do TCE, a Nota de Programação Financeira será enviada da seguinte maneira:
            ' - Redução (NSE 800) : <ampParcelasRedZero> (Crédito) <ampParcelasRedDouto> (Débito)
            ' - Aumento (NSE 801) : <ampParcelasAutZero> (Crédito) <ampParcelasAutDouto> (Débito)

            vbuTipoNatureza = fugRetornaidNaturezaConta(parContaContabil)

            If parTipoLancamento = "D" Then
                If vbuTipoNatureza = 1 Then
                    vbuSQL = vbuSQL & " AND cdTipoMOvimentoProgramacao = 812"
                Else
                    vbuSQL = vbuSQL & " AND cdTipoMOvimentoProgramacao = 813"
                End If
            Else
                If vbuTipoNatureza = 1 Then
                    vbuSQL = vbuSQL & " AND cdTipoMOvimentoProgramacao = 813"
                Else
                    vbuSQL = vbuSQL & " AND cdTipoMOvimentoProgramacao = 812"
                End If
            End If

        Else
            ' Origin 470 reads 806 when idestorno is 0 and 807 for any other value, so reversed
            ' entries read the second type.
            If parcdTipoMovimentoOrigem = 470 Then
                If parLancamentoContabil.FieldByName("idestorno").AsInteger = 0 Then
                    vbuSQL = vbuSQL & " AND cdTipoMOvimentoProgramacao = " & 806
                Else
                    vbuSQL = vbuSQL & " AND cdTipoMOvimentoProgramacao = " & 807
                End If
            Else
                ' Every other origin asks funRetornaidTipoMovimentoProgramacao for the type, given
                ' the account and side; its Short result is concatenated as it stands.
                vbuTipoMovimentoProgramacao = funRetornaidTipoMovimentoProgramacao(parContaContabil, parTipoLancamento)
                vbuSQL = vbuSQL & " AND cdTipoMOvimentoProgramacao = " & vbuTipoMovimentoProgramacao
            End If
        End If

        vbuSQL = vbuSQL & " ORDER BY dtMes "

        ' Runs on glbDatabaseMvtoODBC with 512 as the second argument, the same number the bank
        ' lookups pass to ExecSQL.
        If supConsultaSQL(vbuSQL, 512, glbDatabaseMvtoODBC, vbuRSDados) Then
            If Not vbuRSDados.EOF Then
                glfMovimentoProgFinanceiraCC.LoadFromRecordset(vbuRSDados, False)
            End If
            ' An empty result still counts as success, leaving glfMovimentoProgFinanceiraCC as it
            ' was before the call.
            funCarregaMesProgFinanceira = True

            vbuRSDados.Close()
        End If
    End Function

End Class
