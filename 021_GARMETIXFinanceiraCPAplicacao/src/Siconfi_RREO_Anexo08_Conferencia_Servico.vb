' Turns a flat list of accounting values into tables with one row per line. Each public Obter_
' method picks a pre-2022 or a 2022-onward set of line, column and rule definitions and passes it,
' with the caller's values, to funConstroiQuadroNatureza. That builder first works out the rules
' of total lines from their child lines. It then writes one container row per line, and
' subCalculaValoresColuna fills each column with matched balances minus subtracted ones, times a
' sign. Leaf lines flagged for detailing get extra rows per function, subfunction, nature and
' source, and all-zero extra rows are dropped. Two 2022-onward tables are built from several rule
' sets and summed row by row.
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.CP.Aplicacao.ConstantesRegrasSiconfi_RREO_Anexo08

''' <summary>
''' The service holds no fields. Every Obter_ call rebuilds its table from the passed list and the
''' rule definitions, so for a given Exercicio the same input gives the same table.
''' </summary>
Public Class Siconfi_RREO_Anexo08_Conferencia_Servico
    Implements ISiconfi_RREO_Anexo08_Conferencia_Servico

#Region "Variáveis e Atributos"

#End Region


#Region "Métodos Privados"


    ''' <summary>
    ''' Builds one table. Rows follow the enumeration order of parDicLinhaQuadro, value columns come
    ''' from parListalRelColComConta, and each row's numbers come from the values matched by that
    ''' line's add and subtract rules. The two rule dictionaries only need entries for the lines
    ''' that own rules, because entries for total lines are derived before any row is written. A new
    ''' container is returned on every call.
    ''' </summary>
    Private Function funConstroiQuadroNatureza(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel), _
                                               parListalRelColComConta() As DetColQuadroNatureza_Siconfi_RREO_Anexo08, _
                                               parDicLinhaQuadro As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08), _
                                               parDicListaNatureza As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08)), _
                                               parDicListaNatureza_Subtrair As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08))) As clsContainer

        ' These hold the values matched by the current line's add rules and by its subtract rules.
        ' Both are rebuilt for every line of the loop.
        Dim locListaNaturezaView As List(Of Siconfi_RREO_Anexo08ViewModel)
        Dim locListaNaturezaSubtrair As List(Of Siconfi_RREO_Anexo08ViewModel)
        Dim locDicListaAtualizadaNatureza As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08))
        Dim locDicListaAtualizadaNatureza_Subtrair As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08))

        ' These are shallow copies. The entries derived for total lines are added to the copies,
        ' so the passed dictionaries stay unchanged and a second call does not meet keys already
        ' added (Dictionary.Add throws on a duplicate key). The inner rule lists are shared, but
        ' subPreencheLinhasAnaliticas builds new lists for every key it adds.
        locDicListaAtualizadaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08))(parDicListaNatureza)
        locDicListaAtualizadaNatureza_Subtrair = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08))(parDicListaNatureza_Subtrair)

        '-- Preencher as linhas Analiticas
        subPreencheLinhasAnaliticas(parDicLinhaQuadro, locDicListaAtualizadaNatureza, locDicListaAtualizadaNatureza_Subtrair)

        Dim Retorno As clsContainer


        ' The value fields are named after the column definitions, in their given order.
        ' subCalculaValoresColuna later looks those fields up by the same Nome, so both must use
        ' the same column list.
        Retorno = funCriaContainerParaQuadro(parListalRelColComConta.Select(Function(a) a.Nome).ToList)

        '------------------------------------------
        '-- Para cada uma das Linhas
        '------------------------------------------
        For Each locLinha As KeyValuePair(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08) In parDicLinhaQuadro
            '------------------------------------------
            '-- Gera a linha
            '------------------------------------------
            Retorno.Insert()
            ' nrLinha holds the dictionary key. It is what ties detail rows to their line and what
            ' Ajustar_Linha searches by.
            Retorno.FieldByName("nrLinha").Value = locLinha.Key
            Retorno.FieldByName("cdLinha").Value = locLinha.Value.Codigo
            ' The description is indented by two spaces per level. For example, level 2 gives four
            ' leading spaces and level 0 gives none.
            Retorno.FieldByName("dsLinha").Value = Space(locLinha.Value.NivelLinha_Siconfi_RREO_Anexo08 * 2) & locLinha.Value.Descricao
            ' The formatting enum is stored as its integer value, because tipoLinha is an integer
            ' field.
            Retorno.FieldByName("tipoLinha").Value = CInt(locLinha.Value.FormatacaoLinha_Siconfi_RREO_Anexo08)

            '------------------------------------------
            '-- Filtra os valores do Quadro
            '------------------------------------------
            If locDicListaAtualizadaNatureza.ContainsKey(locLinha.Key) Then
                ' A value is kept when any rule of the line accepts it. NATUREZA must start with
                ' Inicio and end with Fim. An empty Fonte accepts any source; otherwise Fonte must
                ' contain the whole ES_ASPS_FONTE_RECURSO or one of four slices of it, tried at
                ' offsets 0, 2, 3 and 2 with lengths 8, 6, 5 and 10. Funcao, SubFuncao and
                ' ComplementoFonte set to 0 act as wildcards. A RateioFNDE of "0.00.00" accepts
                ' anything; otherwise either FNDE field must equal it, or it must contain
                ' RATEIO_FNDE.
                locListaNaturezaView = parListaValores.Where(Function(a) locDicListaAtualizadaNatureza(locLinha.Key).Any(Function(b) a.NATUREZA.StartsWith(b.Inicio) AndAlso
                                                                                                                                      a.NATUREZA.EndsWith(b.Fim) AndAlso
                                                                                                                                      (b.Fonte.Length = 0 OrElse
                                                                                                                                       b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO) OrElse
                                                                                                                                       b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(0, 8)) OrElse
                                                                                                                                       b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(2, 6)) OrElse
                                                                                                                                       b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(3, 5)) OrElse
                                                                                                                                       b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(2, 10))) AndAlso
                                                                                                                                      (b.Funcao = 0 OrElse a.FUNCAO = b.Funcao) AndAlso
                                                                                                                                      (b.SubFuncao = 0 OrElse a.SUB_FUNCAO = b.SubFuncao) AndAlso
                                                                                                                                      (b.ComplementoFonte = 0 OrElse a.COMPLEMENTO_FONTE = b.ComplementoFonte) AndAlso
                                                                                                                                      (b.RateioFNDE = "0.00.00" OrElse
                                                                                                                                       a.RATEIO_FNDE = b.RateioFNDE OrElse
                                                                                                                                       a.RATEIO_FNDE_GRUPO_3 = b.RateioFNDE OrElse
                                                                                                                                       b.RateioFNDE.Contains(a.RATEIO_FNDE)))).ToList
            Else
                ' A line without an add-rule entry contributes nothing from this side, so its
                ' column sums start at zero.
                locListaNaturezaView = New List(Of Siconfi_RREO_Anexo08ViewModel)
            End If
            '------------------------------------------
            '-- Filtra os valores do Quadro de Subtrair
            '------------------------------------------
            If locDicListaAtualizadaNatureza_Subtrair.ContainsKey(locLinha.Key) Then
                ' This uses the same rule test as the add filter, applied to the line's subtract
                ' rules. OrElse short-circuits, so a slice is taken only when the earlier
                ' alternatives fail. The slices need ES_ASPS_FONTE_RECURSO to be at least 8
                ' characters long, and 12 for the last one, or Substring throws.
                locListaNaturezaSubtrair = parListaValores.Where(Function(a) locDicListaAtualizadaNatureza_Subtrair(locLinha.Key).Any(Function(b) a.NATUREZA.StartsWith(b.Inicio) AndAlso
                                                                                                                                               a.NATUREZA.EndsWith(b.Fim) AndAlso
                                                                                                                                               (b.Fonte.Length = 0 OrElse
                                                                                                                                                b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO) OrElse
                                                                                                                                                b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(0, 8)) OrElse
                                                                                                                                                b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(2, 6)) OrElse
                                                                                                                                                b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(3, 5)) OrElse
                                                                                                                                                b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(2, 10))) AndAlso
                                                                                                                                               (b.Funcao = 0 OrElse a.FUNCAO = b.Funcao) AndAlso
                                                                                                                                               (b.SubFuncao = 0 OrElse a.SUB_FUNCAO = b.SubFuncao) AndAlso
                                                                                                                                               (b.ComplementoFonte = 0 OrElse a.COMPLEMENTO_FONTE = b.ComplementoFonte) AndAlso
                                                                                                                                               (b.RateioFNDE = "0.00.00" OrElse
                                                                                                                                                a.RATEIO_FNDE = b.RateioFNDE OrElse
                                                                                                                                                a.RATEIO_FNDE_GRUPO_3 = b.RateioFNDE OrElse
                                                                                                                                                b.RateioFNDE.Contains(a.RATEIO_FNDE)))).ToList
            Else
                ' Total lines get a _Subtrair entry only when their derived subtract list is
                ' non-empty. When there is no entry, nothing is deducted from the line.
                locListaNaturezaSubtrair = New List(Of Siconfi_RREO_Anexo08ViewModel)
            End If


            '------------------------------------------
            '-- Calcula os valores de cada coluna
            '------------------------------------------
            subCalculaValoresColuna(Retorno,
                                    locListaNaturezaView,
                                    locListaNaturezaSubtrair,
                              parListalRelColComConta)

            '------------------------------------------
            '-- Detalhamento de Conferencia de cada Linha.
            '-- Foi criada a coluna Detalhar Conferencia para o operador informar quais linhas do quadro vai detalhar em cada linha
            '------------------------------------------
            If locLinha.Value.ListaLinhaFilha.Length = 0 AndAlso locLinha.Value.DetalhaRelConferencia Then
                ' Detail rows are built only for leaf lines (no child lines) whose definition sets
                ' DetalhaRelConferencia. They reuse the lists already filtered above, so the
                ' detail rows break down the same values the line's own row was computed from.
                subCalculaValoresAnaliticosColuna(locLinha.Key,
                                                  locLinha.Value,
                                                  Retorno,
                                                  locListaNaturezaView,
                                                  locListaNaturezaSubtrair,
                                                  parListalRelColComConta)

            End If

        Next

        Return Retorno

    End Function

    ''' <summary>
    ''' Writes every value column of the container's current row. For each column, it sums SALDO
    ''' over the parValorQuadro entries that pass the column filter, subtracts the same sum over
    ''' parValorSubtrairQuadro, and multiplies the difference by Sinal. An entry passes when its
    ''' account code starts with one of ListaConta (an empty ListaConta means every account), its
    ''' DISPONIBILIDADE_FINANCEIRA is in Disponibilidade, and its MES lies in MesInicial..MesFinal
    ''' inclusive, unless MesInicial is -1.
    ''' </summary>
    Private Sub subCalculaValoresColuna(parQuadro As clsContainer,
                                        parValorQuadro As List(Of Siconfi_RREO_Anexo08ViewModel),
                                        parValorSubtrairQuadro As List(Of Siconfi_RREO_Anexo08ViewModel),
                                        parListaRelColComContaQuadro() As DetColQuadroNatureza_Siconfi_RREO_Anexo08)

        ' Each column definition writes only its own field, so the order of the definitions does
        ' not change any result.
        For Each locRelColCOmConta In parListaRelColComContaQuadro

            ' The field is found by the column's Nome. The container must therefore carry the same
            ' column list, either from funCriaContainerParaQuadro or as a copy of its fields.
            Dim locValorField As clsContainerField = parQuadro.FieldByName(locRelColCOmConta.Nome)
            ' Example: months 1 to 6 and Sinal -1, with 100 added in month 3, 50 added in month 8
            ' and 30 subtracted in month 2, gives (100 - 30) * -1 = -70. An empty list gives 0 for
            ' its side. MES goes through CDbl, so it must be numeric.
            locValorField.Value = (parValorQuadro.Where(Function(a) (locRelColCOmConta.ListaConta.Count = 0 OrElse locRelColCOmConta.ListaConta.Any(Function(b) a.CODIGO_PLANO_CONTA_MSC.StartsWith(b))) AndAlso
                                                                     locRelColCOmConta.Disponibilidade.Contains(a.DISPONIBILIDADE_FINANCEIRA) AndAlso
                                                                     (locRelColCOmConta.MesInicial = -1 OrElse (CDbl(a.MES) >= locRelColCOmConta.MesInicial AndAlso CDbl(a.MES) <= locRelColCOmConta.MesFinal))).Sum(Function(a) a.SALDO) -
                                   parValorSubtrairQuadro.Where(Function(a) (locRelColCOmConta.ListaConta.Count = 0 OrElse locRelColCOmConta.ListaConta.Any(Function(b) a.CODIGO_PLANO_CONTA_MSC.StartsWith(b))) AndAlso
                                                                             locRelColCOmConta.Disponibilidade.Contains(a.DISPONIBILIDADE_FINANCEIRA) AndAlso
                                                                             (locRelColCOmConta.MesInicial = -1 OrElse (CDbl(a.MES) >= locRelColCOmConta.MesInicial AndAlso CDbl(a.MES) <= locRelColCOmConta.MesFinal))).Sum(Function(a) a.SALDO)) * locRelColCOmConta.Sinal

        Next

    End Sub
    ''' <summary>
    ''' Breaks a leaf line down into one row per combination of FUNCAO, SUB_FUNCAO, NATUREZA and
    ''' FONTE_RECURSO found among its added and subtracted values. Each row's columns are computed
    ''' by subCalculaValoresColuna, rows whose columns are all zero are deleted, and the remaining
    ''' rows are loaded into parQuadro at the end.
    ''' </summary>
    Private Sub subCalculaValoresAnaliticosColuna(parLinhaKey As Integer,
                                        parLinha As DetLinhaQuadro_Siconfi_RREO_Anexo08,
                                        parQuadro As clsContainer,
                                        parValorQuadro As List(Of Siconfi_RREO_Anexo08ViewModel),
                                        parValorSubtrairQuadro As List(Of Siconfi_RREO_Anexo08ViewModel),
                                       parListaRelColComConta() As DetColQuadroNatureza_Siconfi_RREO_Anexo08)


        Dim locListaValor As New List(Of Siconfi_RREO_Anexo08ViewModel)
        Dim locListaValorView_Detalhar As List(Of Siconfi_RREO_Anexo08ViewModel)
        Dim locListaValorSubtrairView_Detalhar As List(Of Siconfi_RREO_Anexo08ViewModel)
        ' Detail rows are gathered in a separate container with the same fields. This way the
        ' lookups and deletions here never touch the line rows already in parQuadro.
        Dim locDetalhamentoContainer As New clsContainer
        '-- A linha foi aberta em FUNÇÃO, SUBFUNÇÃO, NATUREZA e FONTE atualmente, então o Valor principal e o Subtrair devem combinar os 4 itens também.
        locDetalhamentoContainer.LoadFieldsFromContainer(parQuadro)

        ' Both lists are walked together, so a combination found only among subtracted values
        ' still gets a row. Its amount is then minus the subtracted sum, times Sinal.
        locListaValor.AddRange(parValorQuadro)
        locListaValor.AddRange(parValorSubtrairQuadro)

        ' Sorting puts equal combinations next to each other, so the detail rows come out ordered
        ' by function, subfunction, nature and source.
        For Each locValor In locListaValor.OrderBy(Function(n) n.FUNCAO).ThenBy(Function(n) n.SUB_FUNCAO).ThenBy(Function(n) n.NATUREZA).ThenBy(Function(n) n.FONTE_RECURSO)
            ' Combinations that already have a row for this line are skipped. NATUREZA and
            ' FONTE_RECURSO are quoted in the filter text because they are string fields; FUNCAO
            ' and SUB_FUNCAO are integer fields and are not quoted.
            If Not locDetalhamentoContainer.LocateWhere("nrLinha=" & parLinhaKey & " AND " &
                                                      "FUNCAO=" & locValor.FUNCAO & " AND " &
                                                      "SUB_FUNCAO=" & locValor.SUB_FUNCAO & " AND " &
                                                      "NATUREZA='" & locValor.NATUREZA & "' AND " &
                                                      "FONTE_RECURSO='" & locValor.FONTE_RECURSO & "'", True) Then

                ' The new row receives the field writes below and the column values from
                ' subCalculaValoresColuna. If all its columns are zero, subRemoveLinhaZerada
                ' deletes it. Code and description stay blank and tipoLinha copies the parent
                ' line's formatting, so only nrLinha links the row to its line.
                locDetalhamentoContainer.Insert()
                locDetalhamentoContainer.FieldByName("nrLinha").Value = parLinhaKey
                locDetalhamentoContainer.FieldByName("cdLinha").Value = ""
                locDetalhamentoContainer.FieldByName("dsLinha").Value = ""
                locDetalhamentoContainer.FieldByName("tipoLinha").Value = CInt(parLinha.FormatacaoLinha_Siconfi_RREO_Anexo08)

                locDetalhamentoContainer.FieldByName("FUNCAO").Value = locValor.FUNCAO
                locDetalhamentoContainer.FieldByName("SUB_FUNCAO").Value = locValor.SUB_FUNCAO
                locDetalhamentoContainer.FieldByName("NATUREZA").Value = locValor.NATUREZA
                locDetalhamentoContainer.FieldByName("FONTE_RECURSO").Value = locValor.FONTE_RECURSO
                ' COMPLEMENTO_FONTE comes from the entry that created the row. The two filters
                ' below match on it as well as on the four keyed fields, so the row sums only
                ' entries with that complement.
                locDetalhamentoContainer.FieldByName("COMPLEMENTO_FONTE").Value = locValor.COMPLEMENTO_FONTE

                '-- Busca valores
                locListaValorView_Detalhar = parValorQuadro.Where(Function(a) a.FUNCAO = locValor.FUNCAO AndAlso
                                                                               a.SUB_FUNCAO = locValor.SUB_FUNCAO AndAlso
                                                                               a.NATUREZA = locValor.NATUREZA AndAlso
                                                                               a.FONTE_RECURSO = locValor.FONTE_RECURSO AndAlso
                                                                               a.COMPLEMENTO_FONTE = locValor.COMPLEMENTO_FONTE).ToList

                '-- Busca valores de Subtrair
                locListaValorSubtrairView_Detalhar = parValorSubtrairQuadro.Where(Function(a) a.FUNCAO = locValor.FUNCAO AndAlso
                                                                               a.SUB_FUNCAO = locValor.SUB_FUNCAO AndAlso
                                                                               a.NATUREZA = locValor.NATUREZA AndAlso
                                                                               a.FONTE_RECURSO = locValor.FONTE_RECURSO AndAlso
                                                                               a.COMPLEMENTO_FONTE = locValor.COMPLEMENTO_FONTE).ToList

                '-- Calcula os valores de cada coluna
                subCalculaValoresColuna(locDetalhamentoContainer,
                                        locListaValorView_Detalhar,
                                        locListaValorSubtrairView_Detalhar,
                                         parListaRelColComConta)

                '-- Remove apenas as linhas detalhamento com todos os itens zerados
                subRemoveLinhaZerada(locDetalhamentoContainer,
                                      parListaRelColComConta)

            End If

        Next

        ' Copies the remaining detail rows into the table being built. Each one carries its line's
        ' nrLinha together with blank cdLinha and dsLinha, which is how detail rows can be told
        ' apart from line rows.
        parQuadro.LoadFromContainer(locDetalhamentoContainer, "", True)


    End Sub
    ''' <summary>
    ''' Deletes the container's current row when every value column is zero; a single nonzero column
    ''' keeps it. For example, columns 0, 0 and 12.5 keep the row, while 0, 0 and 0 delete it. Only
    ''' the value columns are checked, never nrLinha or the classification fields.
    ''' </summary>
    Private Sub subRemoveLinhaZerada(parQuadro As clsContainer,
                                     parListaRelColComContaQuadro() As DetColQuadroNatureza_Siconfi_RREO_Anexo08)

        ' The flag starts true, so an empty column list counts as all zero and the row is deleted.
        Dim locZerado As Boolean = True

        '-- Validar todos os itens para verificar se estão zerados
        For Each locRelColCOmConta In parListaRelColComContaQuadro
            ' The columns are double fields filled by subtraction, so only an exact 0 counts as
            ' zero. A tiny leftover such as 1E-12 keeps the row.
            If parQuadro.FieldByName(locRelColCOmConta.Nome).Value <> 0 Then
                locZerado = False
            End If
        Next

        If locZerado Then
            ' Delete acts on the current row, which at this point is the detail row just inserted
            ' and computed.
            parQuadro.Delete()
        End If

    End Sub


    ''' <summary>
    ''' Gives every total line its own add and subtract rule lists by merging those of its child
    ''' lines. ListaLinhaFilha holds child line keys, and a negative key means the child is
    ''' subtracted. A line is processed only once all its children are resolved, so passes repeat
    ''' until the add dictionary has as many entries as there are lines. Every child key, taken in
    ''' absolute value, must name a line that can be resolved, and child links must not form a loop,
    ''' or no pass adds anything and the While never ends.
    ''' </summary>
    Private Shared Sub subPreencheLinhasAnaliticas(parDicLinhaQuadro As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08),
                                                   locDicListaAtualizadaNatureza As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08)),
                                                   locDicListaAtualizadaNatureza_Subtrair As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08)))

        Dim locListaAtualizadaNatureza As List(Of DetRegraLinha_Siconfi_RREO_Anexo08)
        Dim locListaAtualizadaNatureza_Subtrair As List(Of DetRegraLinha_Siconfi_RREO_Anexo08)
        ' This holds the absolute key of a subtracted child.
        Dim locNatureza As Integer
        '------------------------------------------
        '-- Para as Linhas Sintéticas
        '-- Para Totalizar tem que ler multiplas vezes para conseguir encontrar todas as linhas totalizadas que estão totalizando outras linhas totalizadoras.
        '------------------------------------------
        While parDicLinhaQuadro.Count > locDicListaAtualizadaNatureza.Count
            ' Picks unresolved lines whose children are all resolved. A line with no children
            ' qualifies at once and gets an empty add list. The Where runs lazily against the
            ' growing dictionary, so a line resolved earlier in the same pass can already unlock a
            ' later one.
            For Each locLinha In parDicLinhaQuadro.Where(Function(a) Not locDicListaAtualizadaNatureza.ContainsKey(a.Key) AndAlso
                                                                             a.Value.ListaLinhaFilha.All(Function(b) locDicListaAtualizadaNatureza.ContainsKey(Math.Abs(b))))

                ' Fresh lists are used, so the AddRange and RemoveAll calls below never change the
                ' child lines' lists held in the shared dictionaries.
                locListaAtualizadaNatureza = New List(Of DetRegraLinha_Siconfi_RREO_Anexo08)
                locListaAtualizadaNatureza_Subtrair = New List(Of DetRegraLinha_Siconfi_RREO_Anexo08)

                For Each locNaturezaLista In locLinha.Value.ListaLinhaFilha
                    ' For a positive key, the child's own roles are kept.
                    If locNaturezaLista > 0 Then
                        '-- Somar
                        If locDicListaAtualizadaNatureza.ContainsKey(locNaturezaLista) Then
                            locListaAtualizadaNatureza.AddRange(locDicListaAtualizadaNatureza(locNaturezaLista))
                        End If
                        '-- Subtrair
                        If locDicListaAtualizadaNatureza_Subtrair.ContainsKey(locNaturezaLista) Then
                            locListaAtualizadaNatureza_Subtrair.AddRange(locDicListaAtualizadaNatureza_Subtrair(locNaturezaLista))
                        End If
                    Else
                        '-- Subtrair
                        locNatureza = Math.Abs(locNaturezaLista)
                        If locDicListaAtualizadaNatureza_Subtrair.ContainsKey(locNatureza) Then
                            ' Subtracting a child turns that child's own subtractions into
                            ' additions.
                            locListaAtualizadaNatureza.AddRange(locDicListaAtualizadaNatureza_Subtrair(locNatureza))
                        End If
                        '-- Somar
                        If locDicListaAtualizadaNatureza.ContainsKey(locNatureza) Then
                            ' The child's additions become subtractions of the total line.
                            locListaAtualizadaNatureza_Subtrair.AddRange(locDicListaAtualizadaNatureza(locNatureza))
                        End If

                    End If

                Next
                ' The filters in funConstroiQuadroNatureza use Any, so a rule listed twice still
                ' matches a value only once. A rule on both sides with equal remaining fields
                ' would add and then subtract the same values, so every copy sharing Inicio, Fim
                ' and Fonte is removed from both lists. Funcao, SubFuncao, ComplementoFonte and
                ' RateioFNDE are not compared. ToList snapshots the candidates because RemoveAll
                ' changes the list being searched. Example: add {A, A, B} with subtract {A} leaves
                ' add {B} and an empty subtract list.
                For Each locRegraRepetida In locListaAtualizadaNatureza.Where(Function(a) locListaAtualizadaNatureza_Subtrair.Any(Function(b) a.Inicio = b.Inicio AndAlso a.Fim = b.Fim AndAlso a.Fonte.SequenceEqual(b.Fonte))).ToList
                    locListaAtualizadaNatureza.RemoveAll(Function(a) a.Inicio = locRegraRepetida.Inicio AndAlso a.Fim = locRegraRepetida.Fim AndAlso a.Fonte.SequenceEqual(locRegraRepetida.Fonte))
                    locListaAtualizadaNatureza_Subtrair.RemoveAll(Function(a) a.Inicio = locRegraRepetida.Inicio AndAlso a.Fim = locRegraRepetida.Fim AndAlso a.Fonte.SequenceEqual(locRegraRepetida.Fonte))
                Next
                '-- Total para Somar
                locDicListaAtualizadaNatureza.Add(locLinha.Key, locListaAtualizadaNatureza)
                '-- Total para Subtrair
                If locListaAtualizadaNatureza_Subtrair.Count > 0 Then
                    ' Without an entry, funConstroiQuadroNatureza treats the line as having
                    ' nothing to subtract.
                    locDicListaAtualizadaNatureza_Subtrair.Add(locLinha.Key, locListaAtualizadaNatureza_Subtrair)
                End If

            Next
        End While

    End Sub
    ''' <summary>
    ''' Creates the empty table. It has nine fixed fields for line identity, formatting and the
    ''' detail classification, followed by one double field per value column, in the given order.
    ''' </summary>
    Private Function funCriaContainerParaQuadro(parListaColunasDeValores As List(Of String)) As clsContainer
        Dim RetorNo = New clsContainer
        RetorNo.AddField("nrLinha", enuContainerDataType.FieldInteger)
        RetorNo.AddField("cdLinha", enuContainerDataType.FieldString)
        RetorNo.AddField("dsLinha", enuContainerDataType.FieldString)
        RetorNo.AddField("tipoLinha", enuContainerDataType.FieldInteger)
        ' These five classification fields are written only on detail rows, by
        ' subCalculaValoresAnaliticosColuna.
        RetorNo.AddField("FUNCAO", enuContainerDataType.FieldInteger)
        RetorNo.AddField("SUB_FUNCAO", enuContainerDataType.FieldInteger)
        RetorNo.AddField("NATUREZA", enuContainerDataType.FieldString)
        RetorNo.AddField("FONTE_RECURSO", enuContainerDataType.FieldString)
        RetorNo.AddField("COMPLEMENTO_FONTE", enuContainerDataType.FieldInteger)
        For Each locColuna In parListaColunasDeValores
            ' These are double fields, so SomaValorContainers and subRemoveLinhaZerada can treat
            ' them numerically.
            RetorNo.AddField(locColuna, enuContainerDataType.FieldDouble)
        Next

        Return RetorNo

    End Function


#End Region


#Region "Métodos Publicos"


#End Region

#Region "Métodos Compartilhados"


#End Region

#Region "ISiconfi_RREO_Anexo08Servico"

    ''' <summary>
    ''' The pre-2022 definitions are used when ParametrosSistema.Exercicio is below 2022, and the
    ''' 22-suffixed ones otherwise. For example, 2021 takes the first branch and 2022 the second.
    ''' The same split appears in every Obter_ method.
    ''' </summary>
    Public Function Obter_Receita_Resultante_de_Impostos(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Conferencia_Servico.Obter_Receita_Resultante_de_Impostos

        Dim RetQuadro As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                cntListaRelColComContaQuadroReceitaResultanteImpostos,
                                                cntDicLinhaQuadroReceitaResultanteImpostos,
                                                cntDicListaNaturezaQuadroReceitaResultanteImpostos,
                                                cntDicListaNaturezaQuadroReceitaResultanteImpostos_Subtrair)
        Else
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                    cntListaRelColComContaQuadroReceitaResultanteImpostos22,
                                                    cntDicLinhaQuadroReceitaResultanteImpostos22,
                                                    cntDicListaNaturezaQuadroReceitaResultanteImpostos22,
                                                    cntDicListaNaturezaQuadroReceitaResultanteImpostos_Subtrair22)

        End If
        Return RetQuadro
    End Function
    ''' <summary>
    ''' Each call filters the whole value list again for every line, so the work grows with lines
    ''' times values times rules.
    ''' </summary>
    Public Function Obter_Receita_Recebida_do_FUNDEB(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Conferencia_Servico.Obter_Receita_Recebida_do_FUNDEB

        Dim RetQuadro As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                cntListaRelColComContaQuadroReceitasRecebidasDoFUNDEB,
                                                cntDicLinhaQuadroReceitasRecebidasDoFUNDEB,
                                                cntDicListaNaturezaQuadroReceitasRecebidasDoFUNDEB,
                                                cntDicListaNaturezaQuadroReceitasRecebidasDoFUNDEB_Subtrair)
        Else
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                cntListaRelColComContaQuadroReceitasRecebidasDoFUNDEB22,
                                                cntDicLinhaQuadroReceitasRecebidasDoFUNDEB22,
                                                cntDicListaNaturezaQuadroReceitasRecebidasDoFUNDEB22,
                                                cntDicListaNaturezaQuadroReceitasRecebidasDoFUNDEB_Subtrair22)

        End If

        Return RetQuadro
    End Function
    ''' <summary>
    ''' Exercicio is read from the system parameters at call time. Changing the year between calls
    ''' therefore switches which definitions are used.
    ''' </summary>
    Public Function Obter_Recursos_Recebidos_Exercicios_Anteriores(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Conferencia_Servico.Obter_Recursos_Recebidos_Exercicios_Anteriores

        Dim RetQuadro As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                cntListaRelColComContaQuadroRecursosRecebidosExerciciosAnteriores,
                                                cntDicLinhaQuadroRecursosRecebidosExerciciosAnteriores,
                                                cntDicListaNaturezaQuadroRecursosRecebidosExerciciosAnteriores,
                                                cntDicListaNaturezaQuadroRecursosRecebidosExerciciosAnteriores_Subtrair)
        Else
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                cntListaRelColComContaQuadroRecursosRecebidosExerciciosAnteriores22,
                                                cntDicLinhaQuadroRecursosRecebidosExerciciosAnteriores22,
                                                cntDicListaNaturezaQuadroRecursosRecebidosExerciciosAnteriores22,
                                                cntDicListaNaturezaQuadroRecursosRecebidosExerciciosAnteriores_Subtrair22)

        End If

        Return RetQuadro
    End Function
    ''' <summary>
    ''' The container comes straight from funCriaContainerParaQuadro and is new for each call, so a
    ''' caller may change it without affecting later calls.
    ''' </summary>
    Public Function Obter_Despesas_Recursos_do_FUNDEB(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Conferencia_Servico.Obter_Despesas_Recursos_do_FUNDEB

        Dim RetQuadro As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                cntListaRelColComContaQuadroDespesasRecursosFUNDEB,
                                                cntDicLinhaQuadroDespesasRecursosFUNDEB,
                                                cntDicListaNaturezaQuadroDespesasRecursosFUNDEB,
                                                cntDicListaNaturezaQuadroDespesasRecursosFUNDEB_Subtrair)
        Else
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                cntListaRelColComContaQuadroDespesasRecursosFUNDEB22,
                                                cntDicLinhaQuadroDespesasRecursosFUNDEB22,
                                                cntDicListaNaturezaQuadroDespesasRecursosFUNDEB22,
                                                cntDicListaNaturezaQuadroDespesasRecursosFUNDEB_Subtrair22)
        End If

        Return RetQuadro
    End Function
    ''' <summary>
    ''' Rows of leaf lines flagged with DetalhaRelConferencia are followed by their detail rows, as
    ''' in every builder call.
    ''' </summary>
    Public Function Obter_Despesas_Custeadas_Recursos_do_FUNDEB(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Conferencia_Servico.Obter_Despesas_Custeadas_Recursos_do_FUNDEB

        Dim RetQuadro As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                    cntListaRelColComContaQuadroDespesasCusteadasRecursosFUNDEB,
                                                    cntDicLinhaQuadroDespesasCusteadasRecursosFUNDEB,
                                                    cntDicListaNaturezaQuadroDespesasCusteadasRecursosFUNDEB,
                                                    cntDicListaNaturezaQuadroDespesasCusteadasRecursosFUNDEB_Subtrair)
        Else
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                    cntListaRelColComContaQuadroDespesasCusteadasRecursosFUNDEB22,
                                                    cntDicLinhaQuadroDespesasCusteadasRecursosFUNDEB22,
                                                    cntDicListaNaturezaQuadroDespesasCusteadasRecursosFUNDEB22,
                                                    cntDicListaNaturezaQuadroDespesasCusteadasRecursosFUNDEB_Subtrair22)
        End If

        Return RetQuadro
    End Function
    ''' <summary>
    ''' Total lines here get their numbers from the merged rules of their children. A value matched
    ''' by two children is therefore counted once, because the line filter uses Any.
    ''' </summary>
    Public Function Obter_Indicador_Constituicao_Federal(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Conferencia_Servico.Obter_Indicador_Constituicao_Federal
        Dim RetQuadro As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                    cntListaRelColComContaQuadroIndicadorConstituicaoFederal,
                                                    cntDicLinhaQuadroIndicadorConstituicaoFederal,
                                                    cntDicListaNaturezaQuadroIndicadorConstituicaoFederal,
                                                    cntDicListaNaturezaQuadroIndicadorConstituicaoFederal_Subtrair)
        Else
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                    cntListaRelColComContaQuadroIndicadorConstituicaoFederal22,
                                                    cntDicLinhaQuadroIndicadorConstituicaoFederal22,
                                                    cntDicListaNaturezaQuadroIndicadorConstituicaoFederal22,
                                                    cntDicListaNaturezaQuadroIndicadorConstituicaoFederal_Subtrair22)
        End If
        Return RetQuadro
    End Function
    ''' <summary>
    ''' A line whose rules match no values still gets a row with every column at 0. Only detail rows
    ''' are ever deleted.
    ''' </summary>
    Public Function Obter_Indicador_Maximo(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Conferencia_Servico.Obter_Indicador_Maximo
        Dim RetQuadro As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                    cntListaRelColComContaQuadroIndicadorMaximo,
                                                    cntDicLinhaQuadroIndicadorMaximo,
                                                    cntDicListaNaturezaQuadroIndicadorMaximo,
                                                    cntDicListaNaturezaQuadroIndicadorMaximo_Subtrair)
        Else
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                    cntListaRelColComContaQuadroIndicadorMaximo22,
                                                    cntDicLinhaQuadroIndicadorMaximo22,
                                                    cntDicListaNaturezaQuadroIndicadorMaximo22,
                                                    cntDicListaNaturezaQuadroIndicadorMaximo_Subtrair22)
        End If
        Return RetQuadro
    End Function
    ''' <summary>
    ''' The column definitions decide which months and availability codes count. This method only
    ''' chooses the year's rule sets.
    ''' </summary>
    Public Function Obter_Indicador_Aplicacao_Superavit(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Conferencia_Servico.Obter_Indicador_Aplicacao_Superavit
        Dim RetQuadro As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                    cntListaRelColComContaQuadroIndicadorAplicacaoSuperavit,
                                                    cntDicLinhaQuadroIndicadorAplicacaoSuperavit,
                                                    cntDicListaNaturezaQuadroIndicadorAplicacaoSuperavit,
                                                    cntDicListaNaturezaQuadroIndicadorAplicacaoSuperavit_Subtrair)
        Else
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                    cntListaRelColComContaQuadroIndicadorAplicacaoSuperavit22,
                                                    cntDicLinhaQuadroIndicadorAplicacaoSuperavit22,
                                                    cntDicListaNaturezaQuadroIndicadorAplicacaoSuperavit22,
                                                    cntDicListaNaturezaQuadroIndicadorAplicacaoSuperavit_Subtrair22)
        End If
        Return RetQuadro
    End Function
    ''' <summary>
    ''' There is one build per branch, and any exclusion is expressed in the rule and subtract
    ''' dictionaries rather than here.
    ''' </summary>
    Public Function Obter_Despesas_Acoes_Tipicas_Exceto_FUNDEB(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Conferencia_Servico.Obter_Despesas_Acoes_Tipicas_Exceto_FUNDEB

        Dim RetQuadro As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                    cntListaRelColComContaQuadroDespesasAcoesTipicasExcetoFUNDEB,
                                                    cntDicLinhaQuadroDespesasAcoesTipicasExcetoFUNDEB,
                                                    cntDicListaNaturezaQuadroDespesasAcoesTipicasExcetoFUNDEB,
                                                    cntDicListaNaturezaQuadroDespesasAcoesTipicasExcetoFUNDEB_Subtrair)
        Else
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                    cntListaRelColComContaQuadroDespesasAcoesTipicasExcetoFUNDEB22,
                                                    cntDicLinhaQuadroDespesasAcoesTipicasExcetoFUNDEB22,
                                                    cntDicListaNaturezaQuadroDespesasAcoesTipicasExcetoFUNDEB22,
                                                    cntDicListaNaturezaQuadroDespesasAcoesTipicasExcetoFUNDEB_Subtrair22)
        End If
        Return RetQuadro

    End Function

    ''' <summary>
    ''' Totals come from merging the child lines' rules in subPreencheLinhasAnaliticas, not from
    ''' adding up the child rows' numbers.
    ''' </summary>
    Public Function Obter_Despesas_Limite_Minimo_Constitucional(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Conferencia_Servico.Obter_Despesas_Limite_Minimo_Constitucional

        Dim RetQuadro As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                    cntListaRelColComContaQuadroDespesasLimiteMinimoConstitucional,
                                                    cntDicLinhaQuadroDespesasLimiteMinimoConstitucional,
                                                    cntDicListaNaturezaQuadroDespesasLimiteMinimoConstitucional,
                                                    cntDicListaNaturezaQuadroDespesasLimiteMinimoConstitucional_Subtrair)
        Else
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                    cntListaRelColComContaQuadroDespesasLimiteMinimoConstitucional22,
                                                    cntDicLinhaQuadroDespesasLimiteMinimoConstitucional22,
                                                    cntDicListaNaturezaQuadroDespesasLimiteMinimoConstitucional22,
                                                    cntDicListaNaturezaQuadroDespesasLimiteMinimoConstitucional_Subtrair22)
        End If
        Return RetQuadro

    End Function

    ''' <summary>
    ''' An empty value list yields every line row with zero columns and no detail rows.
    ''' </summary>
    Public Function Obter_Limite_Minimo_Constitucional(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Conferencia_Servico.Obter_Limite_Minimo_Constitucional

        Dim RetQuadro As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                    cntListaRelColComContaQuadroLimiteMinimoConstitucional,
                                                    cntDicLinhaQuadroLimiteMinimoConstitucional,
                                                    cntDicListaNaturezaQuadroLimiteMinimoConstitucional,
                                                    cntDicListaNaturezaQuadroLimiteMinimoConstitucional_Subtrair)
        Else
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                    cntListaRelColComContaQuadroLimiteMinimoConstitucional22,
                                                    cntDicLinhaQuadroLimiteMinimoConstitucional22,
                                                    cntDicListaNaturezaQuadroLimiteMinimoConstitucional22,
                                                    cntDicListaNaturezaQuadroLimiteMinimoConstitucional_Subtrair22)
        End If
        Return RetQuadro

    End Function
    ''' <summary>
    ''' Month ranges come from MesInicial and MesFinal of each column definition. A MesInicial of -1
    ''' counts every month.
    ''' </summary>
    Public Function Obter_Restos_APagar_Inscritos(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Conferencia_Servico.Obter_Restos_APagar_Inscritos
        Dim RetQuadro As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                    cntListaRelColComContaQuadroRestosAPagarInscritos,
                                                    cntDicLinhaQuadroRestosAPagarInscritos,
                                                    cntDicListaNaturezaQuadroRestosAPagarInscritos,
                                                    cntDicListaNaturezaQuadroRestosAPagarInscritos_Subtrair)
        Else
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                    cntListaRelColComContaQuadroRestosAPagarInscritos22,
                                                    cntDicLinhaQuadroRestosAPagarInscritos22,
                                                    cntDicListaNaturezaQuadroRestosAPagarInscritos22,
                                                    cntDicListaNaturezaQuadroRestosAPagarInscritos_Subtrair22)
        End If

        Return RetQuadro
    End Function

    ''' <summary>
    ''' From 2022 on, the table is the sum of three builds that share columns and lines but use
    ''' different rule sets: the base set, _Regra2 and _Regra3. Before 2022 a single build is
    ''' returned.
    ''' </summary>
    Public Function Obter_Receitas_Adicionais_Financiamento_Ensino(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Conferencia_Servico.Obter_Receitas_Adicionais_Financiamento_Ensino
        Dim RetQuadro As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                           cntListaRelColComContaQuadroReceitasAdicionaisFinanciamentoEnsino,
                                           cntDicLinhaQuadroReceitasAdicionaisFinanciamentoEnsino,
                                           cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino,
                                           cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino_Subtrair
                                           )
        Else
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                           cntListaRelColComContaQuadroReceitasAdicionaisFinanciamentoEnsino22,
                                           cntDicLinhaQuadroReceitasAdicionaisFinanciamentoEnsino22,
                                           cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino22,
                                           cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino_Subtrair22
                                           )
            ' Same line and column definitions as the base build, so this table has the same line
            ' rows in the same order; only the rule dictionaries differ.
            Dim RetQuadro2 As clsContainer = funConstroiQuadroNatureza(parListaValores,
                                   cntListaRelColComContaQuadroReceitasAdicionaisFinanciamentoEnsino22,
                                   cntDicLinhaQuadroReceitasAdicionaisFinanciamentoEnsino22,
                                   cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino22_Regra2,
                                   cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino_Subtrair22_Regra2
                                   )
            ' This is the third build, with the _Regra3 rule sets, over the same lines and
            ' columns.
            Dim RetQuadro3 As clsContainer = funConstroiQuadroNatureza(parListaValores,
                                   cntListaRelColComContaQuadroReceitasAdicionaisFinanciamentoEnsino22,
                                   cntDicLinhaQuadroReceitasAdicionaisFinanciamentoEnsino22,
                                   cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino22_Regra3,
                                   cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino_Subtrair22_Regra3
                                   )

            ' The Regra2 and Regra3 values are added into RetQuadro in place, so RetQuadro is
            ' returned holding the combined amounts.
            SomaValorContainers(RetQuadro, RetQuadro2, cntListaRelColComContaQuadroReceitasAdicionaisFinanciamentoEnsino22, RetQuadro3)

        End If
        Return RetQuadro
    End Function

    ''' <summary>
    ''' Adds the value columns of parContainerRegra2, and of parContainerRegra3 when given, into
    ''' parContainerBase. Rows are paired by position, not by nrLinha. For example, a base row of
    ''' 100 with Regra2 20 and Regra3 -5 becomes 115. Only the listed columns change; the other
    ''' fields of the base rows are kept.
    ''' </summary>
    Private Sub SomaValorContainers(parContainerBase As clsContainer, parContainerRegra2 As clsContainer, parListaColunas() As DetColQuadroNatureza_Siconfi_RREO_Anexo08, Optional parContainerRegra3 As clsContainer = Nothing)
        ' All cursors start at the first row, so the pairing begins at row one of each container.
        parContainerBase.MoveFirst()
        parContainerRegra2.MoveFirst()
        If Not IsNothing(parContainerRegra3) Then
            parContainerRegra3.MoveFirst()
        End If

        Do Until parContainerBase.EOF
            ' The walk stops as soon as Regra2 has no more rows. Base rows beyond that point keep
            ' their own values.
            If parContainerRegra2.EOF Then
                Exit Sub
            End If
            For Each locColuna In parListaColunas
                If Not IsNothing(parContainerRegra3) Then
                    ' The Value objects are added through late binding. On each side they are
                    ' double fields created by funCriaContainerParaQuadro.
                    parContainerBase.FieldByName(locColuna.Nome).Value = parContainerBase.FieldByName(locColuna.Nome).Value + parContainerRegra2.FieldByName(locColuna.Nome).Value + parContainerRegra3.FieldByName(locColuna.Nome).Value
                Else
                    parContainerBase.FieldByName(locColuna.Nome).Value = parContainerBase.FieldByName(locColuna.Nome).Value + parContainerRegra2.FieldByName(locColuna.Nome).Value
                End If
            Next
            parContainerBase.MoveNext()
            parContainerRegra2.MoveNext()
            If Not IsNothing(parContainerRegra3) Then
                parContainerRegra3.MoveNext()
            End If
        Loop

        ' After a full walk, all cursors are rewound to the first row for the caller.
        parContainerBase.MoveFirst()
        parContainerRegra2.MoveFirst()
        If Not IsNothing(parContainerRegra3) Then
            parContainerRegra3.MoveFirst()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the additional-receipts table, this is a single build in both year branches.
    ''' </summary>
    Public Function Obter_Despesas_Custeadas_Receitas_Adicionais(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Conferencia_Servico.Obter_Despesas_Custeadas_Receitas_Adicionais

        Dim RetQuadro As clsContainer
        If ParametrosSistema.Exercicio < 2022 Then
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                               cntListaRelColComContaQuadroDespesasCusteadasReceitasAdicionais,
                                               cntDicLinhaQuadroDespesasCusteadasReceitasAdicionais,
                                               cntDicListaNaturezaQuadroDespesasCusteadasReceitasAdicionais,
                                               cntDicListaNaturezaQuadroDespesasCusteadasReceitasAdicionais_Subtrair)
        Else
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                               cntListaRelColComContaQuadroDespesasCusteadasReceitasAdicionais22,
                                               cntDicLinhaQuadroDespesasCusteadasReceitasAdicionais22,
                                               cntDicListaNaturezaQuadroDespesasCusteadasReceitasAdicionais22,
                                               cntDicListaNaturezaQuadroDespesasCusteadasReceitasAdicionais_Subtrair22)
        End If

        Return RetQuadro

    End Function

    ''' <summary>
    ''' From 2022 on, the base build is summed with a _Regra2 build.
    ''' </summary>
    Public Function Obter_Total_Geral_Despesas_Educacao(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Conferencia_Servico.Obter_Total_Geral_Despesas_Educacao
        Dim RetQuadro As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                               cntListaRelColComContaQuadroTotalGeralDespesasEducacao,
                                               cntDicLinhaQuadroTotalGeralDespesasEducacao,
                                               cntDicListaNaturezaQuadroTotalGeralDespesasEducacao,
                                               cntDicListaNaturezaQuadroTotalGeralDespesasEducacao_Subtrair)
        Else
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                       cntListaRelColComContaQuadroTotalGeralDespesasEducacao22,
                                       cntDicLinhaQuadroTotalGeralDespesasEducacao22,
                                       cntDicListaNaturezaQuadroTotalGeralDespesasEducacao22,
                                       cntDicListaNaturezaQuadroTotalGeralDespesasEducacao_Subtrair22
                                       )
            Dim RetQuadro2 As clsContainer = funConstroiQuadroNatureza(parListaValores,
                                   cntListaRelColComContaQuadroTotalGeralDespesasEducacao22,
                                   cntDicLinhaQuadroTotalGeralDespesasEducacao22,
                                   cntDicListaNaturezaQuadroTotalGeralDespesasEducacao22_Regra2,
                                   cntDicListaNaturezaQuadroTotalGeralDespesasEducacao_Subtrair22_Regra2
                                   )
            ' Passing Nothing for Regra3 makes SomaValorContainers add only the two tables.
            SomaValorContainers(RetQuadro, RetQuadro2, cntListaRelColComContaQuadroTotalGeralDespesasEducacao22, Nothing)
        End If
        Return RetQuadro
    End Function
    ''' <summary>
    ''' Only the definition sets differ from Obter_Disponibilidade_Financeira; both follow the
    ''' single-build year split.
    ''' </summary>
    Public Function Obter_Disponibilidade_Financeira_Auxiliar(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Conferencia_Servico.Obter_Disponibilidade_Financeira_Auxiliar

        Dim RetQuadro As clsContainer
        If ParametrosSistema.Exercicio < 2022 Then
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                cntListaRelColComContaQuadroDisponibilidadeFinanceira_Auxiliar,
                                                cntDicLinhaQuadroDisponibilidadeFinanceira_Auxiliar,
                                                cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar,
                                                cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar_Subtrair)
        Else
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                 cntListaRelColComContaQuadroDisponibilidadeFinanceira_Auxiliar22,
                                                 cntDicLinhaQuadroDisponibilidadeFinanceira_Auxiliar22,
                                                 cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar22,
                                                 cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar_Subtrair22)
        End If
        Return RetQuadro

    End Function

    Public Function Obter_Disponibilidade_Financeira(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Conferencia_Servico.Obter_Disponibilidade_Financeira

        Dim RetQuadro As clsContainer
        If ParametrosSistema.Exercicio < 2022 Then
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                cntListaRelColComContaQuadroDisponibilidadeFinanceira,
                                                cntDicLinhaQuadroDisponibilidadeFinanceira,
                                                cntDicListaNaturezaQuadroDisponibilidadeFinanceira,
                                                cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Subtrair)
        Else
            RetQuadro = funConstroiQuadroNatureza(parListaValores,
                                                 cntListaRelColComContaQuadroDisponibilidadeFinanceira22,
                                                 cntDicLinhaQuadroDisponibilidadeFinanceira22,
                                                 cntDicListaNaturezaQuadroDisponibilidadeFinanceira22,
                                                 cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Subtrair22)
        End If
        Return RetQuadro

    End Function

    ''' <summary>
    ''' Walks every row and sets the formatting to Normal on each row whose nrLinha equals
    ''' parnrLinha. After the walk it sets NormalComBordaInferior on the row the cursor is left on,
    ''' then returns the same container it was given. nrLinha is read as text and converted with
    ''' CDbl before it is compared with the Short argument.
    ''' </summary>
    Public Function Ajustar_Linha(parnrLinha As Short, parcdLinha As String, parLinhas As clsContainer) As clsContainer Implements ISiconfi_RREO_Anexo08_Conferencia_Servico.Ajustar_Linha
        parLinhas.MoveFirst()
        While parLinhas.EOF = False
            ' A line row and its detail rows share nrLinha, so all of them are reset to Normal.
            If CDbl(parLinhas.FieldByName("nrLinha").AsString) = parnrLinha Then
                parLinhas.FieldByName("tipolinha").Value = FormatacaoLinha_Siconfi_RREO_Anexo08.Normal
            End If
            parLinhas.MoveNext()
        End While

        ' This is written once, after the walk, to the row the cursor points to once EOF has been
        ' reached.
        parLinhas.FieldByName("tipolinha").Value = FormatacaoLinha_Siconfi_RREO_Anexo08.NormalComBordaInferior

        Return parLinhas
    End Function

#End Region

End Class
