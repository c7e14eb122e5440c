' Builds report tables from a flat list of ledger records. A caller first fetches records for a
' month range through ObterValores_Siconfi_RREO_Anexo08_Sem_MSC, then passes that same list to the
' Obter_* methods. Each Obter_* method hands one set of constant column, line and rule definitions
' to funConstroiQuadroNatureza. That builder first gives each total line the merged rules of its
' child lines, then filters the records line by line and sums them per column into a clsContainer.
' Calcular_Disponibilidade_Financeira then fills the derived rows of one table in place from
' tables already built by the Obter_* methods.
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports AutoMapper
Imports GARMETIX.Financeira.CP.Dados
Imports VBLibrary

Partial Public Class Siconfi_RREO_Anexo08_Sem_MSC_Servico
    Implements ISiconfi_RREO_Anexo08_Sem_MSC_Servico

    ''' <summary>
    ''' Created once in the constructor for a fixed unit code, exercise and database, and used only
    ''' by ObterValores_Siconfi_RREO_Anexo08_Sem_MSC to load records.
    ''' </summary>
    Private locSiconfi_RREO_Anexo08_Sem_MSC_Dao As Siconfi_RREO_Anexo08_Sem_MSC_DAO


    ''' <summary>
    ''' The mapping setup comes before the DAO is created, so the map that
    ''' ObterValores_Siconfi_RREO_Anexo08_Sem_MSC uses is in place for the whole life of the
    ''' instance.
    ''' </summary>
    Public Sub New(parCdUnidadeGestora As String, parExercicio As Integer, parDatabase As DAODatabase)

        ' Registers the DTO to view model mapping that the static AutoMapper.Mapper.Map call in
        ' ObterValores_Siconfi_RREO_Anexo08_Sem_MSC relies on.
        AutoMapperConfig.InicializarAutoMapperSiconfi_RREO_Anexo08_Sem_MSC()

        locSiconfi_RREO_Anexo08_Sem_MSC_Dao = New Siconfi_RREO_Anexo08_Sem_MSC_DAO(parCdUnidadeGestora, parExercicio, parDatabase)

    End Sub
#Region "Métodos Privados"

    ''' <summary>
    ''' Builds one table from four constant definitions: the value columns, the lines keyed by line
    ''' number, and the add and subtract rule lists keyed by line number. Each line's row gets fixed
    ''' identity fields, and each column gets the net sum of the records matched by that line's
    ''' rules and that column's filters. Lines that have no rules of their own inherit rules from
    ''' their child lines through subPreencheLinhasAnaliticas before any row is written.
    ''' </summary>
    Private Function funConstroiQuadroNatureza(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel),
                                        parListalRelColComConta As ConstantesSiconfi_RREO_Anexo08_Sem_MSC.DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC(),
                                        parDicLinhaQuadro As Dictionary(Of Integer, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC),
                                        parDicListaNatureza As Dictionary(Of Integer, List(Of ConstantesSiconfi_RREO_Anexo08_Sem_MSC.DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)),
                                        parDicListaNatureza_Subtrair As Dictionary(Of Integer, List(Of ConstantesSiconfi_RREO_Anexo08_Sem_MSC.DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))) As clsContainer

        ' The add and subtract dictionaries are copied because subPreencheLinhasAnaliticas calls
        ' Add on them for every total line. Without the copies, the shared constant dictionaries
        ' would keep those computed entries into later calls. The copy is shallow, but that method
        ' only reads the existing rule lists and builds new lists for the keys it adds.
        Dim locDicListaNatureza As New Dictionary(Of Integer, List(Of ConstantesSiconfi_RREO_Anexo08_Sem_MSC.DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))(parDicListaNatureza)
        Dim locDicListaNatureza_Subtrair As New Dictionary(Of Integer, List(Of ConstantesSiconfi_RREO_Anexo08_Sem_MSC.DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))(parDicListaNatureza_Subtrair)

        ' After this call, every line number in parDicLinhaQuadro has an entry in
        ' locDicListaNatureza, so the loop below can treat total lines exactly like detail lines
        ' with no tree walk.
        subPreencheLinhasAnaliticas(parDicLinhaQuadro, locDicListaNatureza, locDicListaNatureza_Subtrair)

        ' The column Nome values become currency fields here, and subCalculaValoresColuna later
        ' writes into them with FieldByName using the same Nome.
        Dim locQuadro As clsContainer = funCriaContainerParaQuadro(parListalRelColComConta.Select(Function(a) a.Nome).ToList)

        ' Writes one row per line definition, in the dictionary's enumeration order, so the table
        ' rows follow the order in which the constant lines are enumerated.
        For Each locLinhaQuadro In parDicLinhaQuadro

            ' The field writes below and the column values set in subCalculaValoresColuna all go
            ' to this newly inserted row.
            locQuadro.Insert()
            locQuadro.FieldByName("nrLinha").Value = locLinhaQuadro.Key
            locQuadro.FieldByName("cdLinha").Value = locLinhaQuadro.Value.Codigo
            ' Indents the description by two spaces per level. For example, a line at level 2 with
            ' description "Total" is stored as four spaces followed by "Total".
            locQuadro.FieldByName("dsLinha").Value = Space(locLinhaQuadro.Value.NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC * 2) & locLinhaQuadro.Value.Descricao
            ' Stores the formatting enum as its integer value, so the Integer field tipoLinha can
            ' hold it.
            locQuadro.FieldByName("tipoLinha").Value = CInt(locLinhaQuadro.Value.FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC)

            Dim locListaValorLinhaAdicao As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)
            ' A line key with no add entry gets an empty list, so its columns can only come from
            ' subtraction.
            If locDicListaNatureza.ContainsKey(locLinhaQuadro.Key) Then
                ' A record matches a rule only when every test holds. NATUREZA must start with
                ' Inicio and end with Fim. Funcao and SubFuncao of 0 act as wildcards, as does an
                ' empty Fonte. The rateio test applies only when either rateio value differs from
                ' "0.00.00". For a 12-character source value "ABCDEFGHIJKL", Fonte is tested
                ' against the whole value, then "ABCDEFGH", "CDEFGH", "DEFGH" and "CDEFGHIJKL".
                ' Because OrElse stops early, a shorter source value raises
                ' ArgumentOutOfRangeException only when an earlier test has failed and a Substring
                ' beyond its length is reached.
                locListaValorLinhaAdicao = parListaValores.Where(Function(a) locDicListaNatureza(locLinhaQuadro.Key).Any(Function(b) a.NATUREZA.StartsWith(b.Inicio) AndAlso a.NATUREZA.EndsWith(b.Fim) AndAlso
                                                                                                                                           (If(b.Fonte.Length = 0, True, b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO) OrElse
                                                                                                                                                                        b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(0, 8)) OrElse
                                                                                                                                                                        b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(2, 6)) OrElse
                                                                                                                                                                        b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(3, 5)) OrElse
                                                                                                                                                                        b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(2, 10)))) AndAlso
                                                                                                                                           (If(b.Funcao = 0, True, a.FUNCAO = b.Funcao)) AndAlso
                                                                                                                                           (If(b.SubFuncao = 0, True, a.SUB_FUNCAO = b.SubFuncao)) AndAlso
                                                                                                                                           (If(b.RateioFNDERelacionamento <> "0.00.00" OrElse b.RateioFNDE <> "0.00.00",
                                                                                                                                               a.RATEIO_FNDE_RELACIONAMENTO = b.RateioFNDERelacionamento OrElse b.RateioFNDERelacionamento.Contains(a.RATEIO_FNDE_RELACIONAMENTO) OrElse
                                                                                                                                               a.RATEIO_FNDE = b.RateioFNDE OrElse b.RateioFNDE.Contains(a.RATEIO_FNDE), True)))).ToList
            Else
                ' An empty list makes subCalculaValoresColuna sum to 0 for the additive side of
                ' this line.
                locListaValorLinhaAdicao = New List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)
            End If

            ' Holds the records whose saldo is taken away from this line's columns. A negative
            ' child reference in subPreencheLinhasAnaliticas can also place rules in this list.
            Dim locListaValorLinhaSubtrair As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)
            ' The matching predicate is identical to the additive one, only with the subtract
            ' rules. A record that satisfies rules in both lists is counted on both sides and nets
            ' to zero in every column that accepts it.
            If locDicListaNatureza_Subtrair.ContainsKey(locLinhaQuadro.Key) Then
                locListaValorLinhaSubtrair = parListaValores.Where(Function(a) locDicListaNatureza_Subtrair(locLinhaQuadro.Key).Any(Function(b) a.NATUREZA.StartsWith(b.Inicio) AndAlso a.NATUREZA.EndsWith(b.Fim) AndAlso
                                                                                                                                           (If(b.Fonte.Length = 0, True, b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO) OrElse
                                                                                                                                                                        b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(0, 8)) OrElse
                                                                                                                                                                        b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(2, 6)) OrElse
                                                                                                                                                                        b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(3, 5)) OrElse
                                                                                                                                                                        b.Fonte.Contains(a.ES_ASPS_FONTE_RECURSO.Substring(2, 10)))) AndAlso
                                                                                                                                           (If(b.Funcao = 0, True, a.FUNCAO = b.Funcao)) AndAlso
                                                                                                                                           (If(b.SubFuncao = 0, True, a.SUB_FUNCAO = b.SubFuncao)) AndAlso
                                                                                                                                           (If(b.RateioFNDERelacionamento <> "0.00.00" OrElse b.RateioFNDE <> "0.00.00",
                                                                                                                                               a.RATEIO_FNDE_RELACIONAMENTO = b.RateioFNDERelacionamento OrElse b.RateioFNDERelacionamento.Contains(a.RATEIO_FNDE_RELACIONAMENTO) OrElse
                                                                                                                                               a.RATEIO_FNDE = b.RateioFNDE OrElse b.RateioFNDE.Contains(a.RATEIO_FNDE), True)))).ToList
            Else
                ' With no subtract rules the subtracted sum is 0, so each column is simply the
                ' signed additive total.
                locListaValorLinhaSubtrair = New List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)
            End If

            ' Fills every value column of the row inserted above from the two record lists
            ' filtered for this line.
            subCalculaValoresColuna(locQuadro, locListaValorLinhaAdicao, locListaValorLinhaSubtrair, parListalRelColComConta)

        Next

        ' The returned container holds one row per line definition, with the four identity fields
        ' and one currency field per column definition.
        Return locQuadro

    End Function

    ''' <summary>
    ''' For each column definition, sums SALDO over the add records and over the subtract records
    ''' that pass the column's own filters. It then stores their difference times Sinal in that
    ''' column of the current row. The same column filters apply to both lists, so the only
    ''' difference between the two sides is which line rules selected the records.
    ''' </summary>
    Private Sub subCalculaValoresColuna(parQuadro As clsContainer, parValorQuadro As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel), parValorSubtrairQuadro As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel), parListaRelColComContaQuadro As ConstantesSiconfi_RREO_Anexo08_Sem_MSC.DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC())

        ' Each definition is handled on its own, so the order of the definitions does not change
        ' any column's value.
        For Each locRelColComConta In parListaRelColComContaQuadro

            ' Nome must match a field created by funCriaContainerParaQuadro, because both are
            ' built from the same definition array.
            Dim locColuna As clsContainerField = parQuadro.FieldByName(locRelColComConta.Nome)

            ' A record counts toward a column when three tests hold. Its CODIGO_PLANO_CONTA must
            ' start with one of the ListaConta prefixes, and an empty ListaConta accepts any
            ' account. Disponibilidade must contain its DISPONIBILIDADE_FINANCEIRA. When
            ' MesInicial is not -1, MES must also fall between MesInicial and MesFinal, both
            ' inclusive. Sum over no records gives 0.
            Dim locValor As Double = parValorQuadro.Where(Function(a) If(locRelColComConta.ListaConta.Count = 0, True, locRelColComConta.ListaConta.Any(Function(b) a.CODIGO_PLANO_CONTA.StartsWith(b))) AndAlso
                                                                     locRelColComConta.Disponibilidade.Contains(a.DISPONIBILIDADE_FINANCEIRA) AndAlso
                                                                     (If(locRelColComConta.MesInicial = -1, True, a.MES >= locRelColComConta.MesInicial AndAlso a.MES <= locRelColComConta.MesFinal))).Sum(Function(a) a.SALDO)
            ' Applies the same account, availability and month filters to the subtract list, so a
            ' column's subtracted part covers the same accounts and months as its additive part.
            Dim locValorSubtrair As Double = parValorSubtrairQuadro.Where(Function(a) If(locRelColComConta.ListaConta.Count = 0, True, locRelColComConta.ListaConta.Any(Function(b) a.CODIGO_PLANO_CONTA.StartsWith(b))) AndAlso
                                                                                 locRelColComConta.Disponibilidade.Contains(a.DISPONIBILIDADE_FINANCEIRA) AndAlso
                                                                                 (If(locRelColComConta.MesInicial = -1, True, a.MES >= locRelColComConta.MesInicial AndAlso a.MES <= locRelColComConta.MesFinal))).Sum(Function(a) a.SALDO)

            ' For example, 1000 added, 200 subtracted and Sinal -1 store -800, while Sinal 1
            ' stores 800.
            locColuna.Value = (locValor - locValorSubtrair) * locRelColComConta.Sinal

        Next

    End Sub
    ''' <summary>
    ''' Gives every line that has no add entry yet the merged rules of its child lines, working
    ''' upward so that a parent is handled only after all of its children have entries.
    ''' ListaLinhaFilha holds child line numbers, and a negative number means the child enters the
    ''' parent with its sign flipped. Results are added straight into the two dictionaries passed
    ''' in, which is why the caller passes copies.
    ''' </summary>
    Private Shared Sub subPreencheLinhasAnaliticas(parDicLinhaQuadro As Dictionary(Of Integer, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC), locDicListaAtualizadaNatureza As Dictionary(Of Integer, List(Of ConstantesSiconfi_RREO_Anexo08_Sem_MSC.DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)), locDicListaAtualizadaNatureza_Subtrair As Dictionary(Of Integer, List(Of ConstantesSiconfi_RREO_Anexo08_Sem_MSC.DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)))
        Dim locListaNaturezaLinha As List(Of ConstantesSiconfi_RREO_Anexo08_Sem_MSC.DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)
        ' Stops once the add dictionary has as many entries as there are lines. Every child
        ' number's absolute value must name a line that is in parDicLinhaQuadro or already present
        ' in the add dictionary. Otherwise no line becomes ready in a pass and the loop keeps
        ' running.
        While parDicLinhaQuadro.Count > locDicListaAtualizadaNatureza.Count
            ' A line is ready when it has no add entry yet and every child, by absolute value,
            ' already has one. A line with an empty child list is ready at once and gets empty
            ' rules. The query is lazy, so a parent placed later in enumeration order can become
            ' ready within the same pass, after its children are added by the loop below.
            Dim locLinhaQuadro = parDicLinhaQuadro.Where(Function(a) Not locDicListaAtualizadaNatureza.ContainsKey(a.Key) AndAlso a.Value.ListaLinhaFilha.All(Function(b) locDicListaAtualizadaNatureza.ContainsKey(Math.Abs(b))))
            For Each locConteudoLinha In locLinhaQuadro
                ' New lists are built for each parent, so the constant rule lists of its children
                ' are only read and never changed.
                locListaNaturezaLinha = New List(Of ConstantesSiconfi_RREO_Anexo08_Sem_MSC.DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)
                Dim locListaNaturezaLinha_Subtrair As New List(Of ConstantesSiconfi_RREO_Anexo08_Sem_MSC.DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)

                ' Child contributions are concatenated, so a rule reached through two children
                ' appears twice. Duplicates are harmless when records are filtered, because Any
                ' only needs one matching rule.
                For Each locLinhas In locConteudoLinha.Value.ListaLinhaFilha
                    ' A positive child passes its add rules to the parent's add list and its
                    ' subtract rules to the parent's subtract list.
                    If locLinhas > 0 Then
                        If locDicListaAtualizadaNatureza.ContainsKey(locLinhas) Then
                            locListaNaturezaLinha.AddRange(locDicListaAtualizadaNatureza.Item(locLinhas))
                        End If
                        If locDicListaAtualizadaNatureza_Subtrair.ContainsKey(locLinhas) Then
                            locListaNaturezaLinha_Subtrair.AddRange(locDicListaAtualizadaNatureza_Subtrair.Item(locLinhas))
                        End If
                    Else
                        Dim locChave As Integer = Math.Abs(locLinhas)
                        If locDicListaAtualizadaNatureza_Subtrair.ContainsKey(locChave) Then
                            locListaNaturezaLinha.AddRange(locDicListaAtualizadaNatureza_Subtrair.Item(locChave))
                        End If
                        If locDicListaAtualizadaNatureza.ContainsKey(locChave) Then
                            locListaNaturezaLinha_Subtrair.AddRange(locDicListaAtualizadaNatureza.Item(locChave))
                        End If
                    End If
                Next

                ' Finds rules present on both sides, matched only by Inicio and Fim, so that they
                ' cancel before any record is filtered. Fonte, Funcao, SubFuncao and rateio are
                ' ignored in this comparison.
                Dim locListaNaturezasAdicionais As List(Of ConstantesSiconfi_RREO_Anexo08_Sem_MSC.DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC) = locListaNaturezaLinha.Where(Function(a) locListaNaturezaLinha_Subtrair.Any(Function(b) a.Inicio = b.Inicio AndAlso a.Fim = b.Fim)).ToList

                ' RemoveAll drops every copy from both lists. Two A rules in the add list and one
                ' A rule in the subtract list therefore leave no A on either side, rather than one
                ' left over.
                For Each locNaturezaAdicional In locListaNaturezasAdicionais
                    locListaNaturezaLinha.RemoveAll(Function(a) a.Inicio = locNaturezaAdicional.Inicio AndAlso a.Fim = locNaturezaAdicional.Fim)
                    locListaNaturezaLinha_Subtrair.RemoveAll(Function(a) a.Inicio = locNaturezaAdicional.Inicio AndAlso a.Fim = locNaturezaAdicional.Fim)
                Next

                ' The add entry is always stored, even when empty, because the loop condition and
                ' the readiness test count add entries. The subtract entry is stored only when it
                ' has rules, so funConstroiQuadroNatureza sees no subtract key for this line
                ' otherwise.
                locDicListaAtualizadaNatureza.Add(locConteudoLinha.Key, locListaNaturezaLinha)
                If locListaNaturezaLinha_Subtrair.Count > 0 Then
                    locDicListaAtualizadaNatureza_Subtrair.Add(locConteudoLinha.Key, locListaNaturezaLinha_Subtrair)
                End If
            Next
        End While
    End Sub

    ''' <summary>
    ''' Creates the empty table with the four identity fields used for every line, followed by one
    ''' currency field per value column, in the order of the given names.
    ''' </summary>
    Private Function funCriaContainerParaQuadro(parListaColunasDeValores As List(Of String)) As clsContainer

        Dim locRetorno As New clsContainer

        locRetorno.AddField("nrLinha", enuContainerDataType.Integer)
        locRetorno.AddField("cdLinha", enuContainerDataType.String)
        locRetorno.AddField("dsLinha", enuContainerDataType.String)
        locRetorno.AddField("tipoLinha", enuContainerDataType.Integer)

        ' These field names are the ones subCalculaValoresColuna looks up with FieldByName, and
        ' the ones that Calcular_Disponibilidade_Financeira reads and writes by name.
        For Each locColuna In parListaColunasDeValores
            locRetorno.AddField(locColuna, enuContainerDataType.Currence)
        Next

        Return locRetorno

    End Function

#End Region


#Region "Métodos Públicos"

    ''' <summary>
    ''' Loads the records for the inclusive month range from the DAO and maps each DTO to a view
    ''' model, keeping the DAO order. An empty DAO result gives an empty list. The returned list is
    ''' the input that every Obter_* method below expects.
    ''' </summary>
    Public Function ObterValores_Siconfi_RREO_Anexo08_Sem_MSC(parMesInicial As Short, parMesFinal As Short) As System.Collections.Generic.List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel) Implements GARMETIX.Financeira.CP.Aplicacao.ISiconfi_RREO_Anexo08_Sem_MSC_Servico.ObterValores_Siconfi_RREO_Anexo08_Sem_MSC

        Dim locLista As New List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)
        Dim locRetorno As List(Of Siconfi_RREO_Anexo08_Sem_MSC_DTO) = locSiconfi_RREO_Anexo08_Sem_MSC_Dao.ObterValoresSiconfi_RREO_Anexo08_Sem_MSC_DAO(parMesInicial, parMesFinal)

        For Each locItem In locRetorno
            ' Relies on the mapping registered in the constructor, and each DTO produces one new
            ' view model.
            Dim locRegra As Siconfi_RREO_Anexo08_Sem_MSC_ViewModel = AutoMapper.Mapper.Map(Of Siconfi_RREO_Anexo08_Sem_MSC_DTO, Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)(locItem)
            locLista.Add(locRegra)
        Next
        Return locLista

    End Function

    ''' <summary>
    ''' The rule set is chosen from the global ParametrosSistema.Exercicio, not from the exercise
    ''' given to the constructor. Years from 2022 on use the _2022 definitions, and earlier years
    ''' use the older ones.
    ''' </summary>
    Public Function Obter_Receita_Resultante_de_Impostos(parListaValores As System.Collections.Generic.List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer Implements GARMETIX.Financeira.CP.Aplicacao.ISiconfi_RREO_Anexo08_Sem_MSC_Servico.Obter_Receita_Resultante_de_Impostos

        Dim locReceitaResultanteImpostos As clsContainer
        ' For example, a system exercise of 2022 or 2023 takes the _2022 branch, and 2021 takes
        ' the else branch.
        If GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio >= 2022 Then
            locReceitaResultanteImpostos = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroReceitaResultanteImpostos_Sem_MSC_2022, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroReceitaResultanteImpostos_Sem_MSC_2022, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroReceitaResultanteImpostos_Sem_MSC_2022, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroReceitaResultanteImpostos_Subtrair_Sem_MSC_2022)
        Else
            locReceitaResultanteImpostos = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroReceitaResultanteImpostos_Sem_MSC, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroReceitaResultanteImpostos_Sem_MSC, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroReceitaResultanteImpostos_Sem_MSC, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroReceitaResultanteImpostos_Subtrair_Sem_MSC)
        End If
        Return locReceitaResultanteImpostos

    End Function

    ''' <summary>
    ''' Builds the table of FUNDEB receipts from its constant definitions.
    ''' Calcular_Disponibilidade_Financeira reads its vlReceitaArrecadadaLiquidaTotal column at
    ''' cdLinha 6.
    ''' </summary>
    Public Function Obter_Receita_Recebida_do_FUNDEB(parListaValores As System.Collections.Generic.List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer Implements GARMETIX.Financeira.CP.Aplicacao.ISiconfi_RREO_Anexo08_Sem_MSC_Servico.Obter_Receita_Recebida_do_FUNDEB

        Dim locReceitaRecebidaFUNDEB As clsContainer = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroReceitasRecebidasDoFUNDEB_Sem_MSC,
                                                                                                                                   ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroReceitasRecebidasDoFUNDEB_Sem_MSC,
                                                                                                                                   ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroReceitasRecebidasDoFUNDEB_Sem_MSC,
                                                                                                                                   ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroReceitasRecebidasDoFUNDEB_Subtrair_Sem_MSC)
        Return locReceitaRecebidaFUNDEB

    End Function

    ''' <summary>
    ''' Builds the table of resources received in earlier exercises from its own constant column,
    ''' line and rule sets.
    ''' </summary>
    Public Function Obter_Recursos_Recebidos_Exercicios_Anteriores(parListaValores As System.Collections.Generic.List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer Implements GARMETIX.Financeira.CP.Aplicacao.ISiconfi_RREO_Anexo08_Sem_MSC_Servico.Obter_Recursos_Recebidos_Exercicios_Anteriores

        Dim locRecursosRecebidosExerciciosAnteriores As clsContainer = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroRecursosRecebidosExerciciosAnteriores_Sem_MSC,
                                                                                                                                       ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroRecursosRecebidosExerciciosAnteriores_Sem_MSC,
                                                                                                                                       ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroRecursosRecebidosExerciciosAnteriores_Sem_MSC,
                                                                                                                                       ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroRecursosRecebidosExerciciosAnteriores_Subtrair_Sem_MSC)
        Return locRecursosRecebidosExerciciosAnteriores

    End Function

    ''' <summary>
    ''' Builds the table of FUNDEB expenses. Calcular_Disponibilidade_Financeira reads its
    ''' vlDespesasPagas column at cdLinha 12.
    ''' </summary>
    Public Function Obter_Despesas_Recursos_do_FUNDEB(parListaValores As System.Collections.Generic.List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer Implements GARMETIX.Financeira.CP.Aplicacao.ISiconfi_RREO_Anexo08_Sem_MSC_Servico.Obter_Despesas_Recursos_do_FUNDEB

        Dim locDespesasRecursosFUNDEB As clsContainer = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroDespesasRecursosFUNDEB_Sem_MSC,
                                                                                                                                  ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroDespesasRecursosFUNDEB_Sem_MSC,
                                                                                                                                  ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroDespesasRecursosFUNDEB_Sem_MSC,
                                                                                                                                  ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroDespesasRecursosFUNDEB_Subtrair_Sem_MSC)
        Return locDespesasRecursosFUNDEB

    End Function

    ''' <summary>
    ''' Builds the table of expenses paid for with FUNDEB resources from its constant definitions.
    ''' </summary>
    Public Function Obter_Despesas_Custeadas_Recursos_do_FUNDEB(parListaValores As System.Collections.Generic.List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer Implements GARMETIX.Financeira.CP.Aplicacao.ISiconfi_RREO_Anexo08_Sem_MSC_Servico.Obter_Despesas_Custeadas_Recursos_do_FUNDEB

        Dim locDespesasCusteadasRecursosFUNDEB As clsContainer = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroDespesasCusteadasRecursosFUNDEB_Sem_MSC,
                                                                                                                                          ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroDespesasCusteadasRecursosFUNDEB_Sem_MSC,
                                                                                                                                          ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroDespesasCusteadasRecursosFUNDEB_Sem_MSC,
                                                                                                                                          ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroDespesasCusteadasRecursosFUNDEB_Subtrair_Sem_MSC)
        Return locDespesasCusteadasRecursosFUNDEB

    End Function

    ''' <summary>
    ''' Builds the table of the constitutional indicator from its constant definitions.
    ''' </summary>
    Public Function Obter_Indicador_Constituicao_Federal(parListaValores As System.Collections.Generic.List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer Implements GARMETIX.Financeira.CP.Aplicacao.ISiconfi_RREO_Anexo08_Sem_MSC_Servico.Obter_Indicador_Constituicao_Federal

        Dim locIndicadorConstituicaoFederal As clsContainer = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroIndicadorConstituicaoFederal_Sem_MSC,
                                                                                                                                        ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroIndicadorConstituicaoFederal_Sem_MSC,
                                                                                                                                        ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroIndicadorConstituicaoFederal_Sem_MSC,
                                                                                                                                        ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroIndicadorConstituicaoFederal_Subtrair_Sem_MSC)
        Return locIndicadorConstituicaoFederal

    End Function

    ''' <summary>
    ''' Builds the table of the maximum indicator from its constant definitions.
    ''' </summary>
    Public Function Obter_Indicador_Maximo(parListaValores As System.Collections.Generic.List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer Implements GARMETIX.Financeira.CP.Aplicacao.ISiconfi_RREO_Anexo08_Sem_MSC_Servico.Obter_Indicador_Maximo

        Dim locIndicadorMaximo As clsContainer = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroIndicadorMaximo_Sem_MSC,
                                                                                                                       ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroIndicadorMaximo_Sem_MSC,
                                                                                                                       ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroIndicadorMaximo_Sem_MSC,
                                                                                                                       ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroIndicadorMaximo_Subtrair_Sem_MSC)
        Return locIndicadorMaximo

    End Function

    ''' <summary>
    ''' Builds the table of the surplus application indicator from its constant definitions.
    ''' </summary>
    Public Function Obter_Indicador_Aplicacao_Superavit(parListaValores As System.Collections.Generic.List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer Implements GARMETIX.Financeira.CP.Aplicacao.ISiconfi_RREO_Anexo08_Sem_MSC_Servico.Obter_Indicador_Aplicacao_Superavit

        Dim locIndicadorAplicacaoSuperavit As clsContainer = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroIndicadorAplicacaoSuperavit_Sem_MSC,
                                                                                                                                       ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroIndicadorAplicacaoSuperavit_Sem_MSC,
                                                                                                                                       ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroIndicadorAplicacaoSuperavit_Sem_MSC,
                                                                                                                                       ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroIndicadorAplicacaoSuperavit_Subtrair_Sem_MSC)
        Return locIndicadorAplicacaoSuperavit

    End Function

    ''' <summary>
    ''' Builds the table of typical action expenses that excludes FUNDEB, from its constant
    ''' definitions.
    ''' </summary>
    Public Function Obter_Despesas_Acoes_Tipicas_Exceto_FUNDEB(parListaValores As System.Collections.Generic.List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer Implements GARMETIX.Financeira.CP.Aplicacao.ISiconfi_RREO_Anexo08_Sem_MSC_Servico.Obter_Despesas_Acoes_Tipicas_Exceto_FUNDEB

        Dim locDespesasAcoesTipicasExcetoFUNDEB As clsContainer = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroDespesasAcoesTipicasExcetoFUNDEB_Sem_MSC,
                                                                                                                                            ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroDespesasAcoesTipicasExcetoFUNDEB_Sem_MSC,
                                                                                                                                            ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroDespesasAcoesTipicasExcetoFUNDEB_Sem_MSC,
                                                                                                                                            ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroDespesasAcoesTipicasExcetoFUNDEB_Subtrair_Sem_MSC)
        Return locDespesasAcoesTipicasExcetoFUNDEB

    End Function

    ''' <summary>
    ''' Builds the table of expenses counted toward the constitutional minimum limit from its
    ''' constant definitions.
    ''' </summary>
    Public Function Obter_Despesas_Limite_Minimo_Constitucional(parListaValores As System.Collections.Generic.List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer Implements GARMETIX.Financeira.CP.Aplicacao.ISiconfi_RREO_Anexo08_Sem_MSC_Servico.Obter_Despesas_Limite_Minimo_Constitucional

        Dim locDespesasLimiteMinimoConstitucional As clsContainer = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroDespesasLimiteMinimoConstitucional_Sem_MSC,
                                                                                                                                             ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroDespesasLimiteMinimoConstitucional_Sem_MSC,
                                                                                                                                             ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroDespesasLimiteMinimoConstitucional_Sem_MSC,
                                                                                                                                             ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroDespesasLimiteMinimoConstitucional_Subtrair_Sem_MSC)
        Return locDespesasLimiteMinimoConstitucional

    End Function

    ''' <summary>
    ''' Builds the table of the constitutional minimum limit from its constant definitions.
    ''' </summary>
    Public Function Obter_Limite_Minimo_Constitucional(parListaValores As System.Collections.Generic.List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer Implements GARMETIX.Financeira.CP.Aplicacao.ISiconfi_RREO_Anexo08_Sem_MSC_Servico.Obter_Limite_Minimo_Constitucional

        Dim locLimiteMinimoConstitucional As clsContainer = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroLimiteMinimoConstitucional_Sem_MSC,
                                                                                                                                       ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroLimiteMinimoConstitucional_Sem_MSC,
                                                                                                                                       ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroLimiteMinimoConstitucional_Sem_MSC,
                                                                                                                                       ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroLimiteMinimoConstitucional_Subtrair_Sem_MSC)
        Return locLimiteMinimoConstitucional

    End Function

    ''' <summary>
    ''' Builds the table of registered restos a pagar. Calcular_Disponibilidade_Financeira reads its
    ''' vlRPPagos column at cdLinhas 34.2 and 34.3.
    ''' </summary>
    Public Function Obter_Restos_APagar_Inscritos(parListaValores As System.Collections.Generic.List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer Implements GARMETIX.Financeira.CP.Aplicacao.ISiconfi_RREO_Anexo08_Sem_MSC_Servico.Obter_Restos_APagar_Inscritos

        Dim locRestosAPagarInscritos As clsContainer = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroRestosAPagarInscritos_Sem_MSC,
                                                                                                                               ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroRestosAPagarInscritos_Sem_MSC,
                                                                                                                               ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroRestosAPagarInscritos_Sem_MSC,
                                                                                                                               ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroRestosAPagarInscritos_Subtrair_Sem_MSC)
        Return locRestosAPagarInscritos

    End Function

    ''' <summary>
    ''' Builds the table of additional funding revenue. Calcular_Disponibilidade_Financeira reads
    ''' its vlReceitaArrecadadaLiquidaTotal column at cdLinha 35.1.
    ''' </summary>
    Public Function Obter_Receitas_Adicionais_Financiamento_Ensino(parListaValores As System.Collections.Generic.List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer Implements GARMETIX.Financeira.CP.Aplicacao.ISiconfi_RREO_Anexo08_Sem_MSC_Servico.Obter_Receitas_Adicionais_Financiamento_Ensino

        Dim locReceitasAdicionaisFinanciamentoEnsino As clsContainer = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroReceitasAdicionaisFinanciamentoEnsino_Sem_MSC,
                                                                                                                                                    ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroReceitasAdicionaisFinanciamentoEnsino_Sem_MSC,
                                                                                                                                                    ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino_Sem_MSC,
                                                                                                                                                    ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino_Subtrair_Sem_MSC)
        Return locReceitasAdicionaisFinanciamentoEnsino

    End Function

    ''' <summary>
    ''' Builds the table of expenses paid for with additional revenue from its constant definitions.
    ''' </summary>
    Public Function Obter_Despesas_Custeadas_Receitas_Adicionais(parListaValores As System.Collections.Generic.List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer Implements GARMETIX.Financeira.CP.Aplicacao.ISiconfi_RREO_Anexo08_Sem_MSC_Servico.Obter_Despesas_Custeadas_Receitas_Adicionais

        Dim locDespesasCusteadasReceitasAdicionais As clsContainer = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroDespesasCusteadasReceitasAdicionais_Sem_MSC,
                                                                                                                                                ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroDespesasCusteadasReceitasAdicionais_Sem_MSC,
                                                                                                                                                ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroDespesasCusteadasReceitasAdicionais_Sem_MSC,
                                                                                                                                                ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroDespesasCusteadasReceitasAdicionais_Subtrair_Sem_MSC)
        Return locDespesasCusteadasReceitasAdicionais

    End Function

    ''' <summary>
    ''' Builds the table of the general education expense total from its constant definitions.
    ''' </summary>
    Public Function Obter_Total_Geral_Despesas_Educacao(parListaValores As System.Collections.Generic.List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As SULibrary.clsContainer Implements GARMETIX.Financeira.CP.Aplicacao.ISiconfi_RREO_Anexo08_Sem_MSC_Servico.Obter_Total_Geral_Despesas_Educacao

        Dim locTotalGeralDespesasEducacao As clsContainer = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroTotalGeralDespesasEducacao_Sem_MSC,
                                                                                                                                         ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroTotalGeralDespesasEducacao_Sem_MSC,
                                                                                                                                         ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroTotalGeralDespesasEducacao_Sem_MSC,
                                                                                                                                         ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroTotalGeralDespesasEducacao_Subtrair_Sem_MSC)
        Return locTotalGeralDespesasEducacao

    End Function

    ''' <summary>
    ''' Builds the helper table whose FUNDEB and SE rows supply opening balances, payments and
    ''' adjustments to Calcular_Disponibilidade_Financeira. As with the tax revenue table, the
    ''' global exercise picks the _2022 definitions from 2022 on.
    ''' </summary>
    Public Function Obter_Disponibilidade_Financeira_Auxiliar(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Sem_MSC_Servico.Obter_Disponibilidade_Financeira_Auxiliar

        Dim locDisponibilidadeFinanceiraAuxiliar As clsContainer
        If GARMETIX.Financeira.Utils.ParametrosSistema.Exercicio >= 2022 Then
            locDisponibilidadeFinanceiraAuxiliar = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroDisponibilidadeFinanceira_Auxiliar_Sem_MSC_2022, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroDisponibilidadeFinanceira_Auxiliar_Sem_MSC_2022, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar_Sem_MSC_2022, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar_Subtrair_Sem_MSC_2022)
        Else
            locDisponibilidadeFinanceiraAuxiliar = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroDisponibilidadeFinanceira_Auxiliar_Sem_MSC, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroDisponibilidadeFinanceira_Auxiliar_Sem_MSC, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar_Sem_MSC, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar_Subtrair_Sem_MSC)
        End If
        Return locDisponibilidadeFinanceiraAuxiliar

    End Function

    ''' <summary>
    ''' Builds the availability table. Its rows with cdLinha 48 to 54 get their FUNDEB and salario
    ''' educacao values overwritten by Calcular_Disponibilidade_Financeira.
    ''' </summary>
    Public Function Obter_Disponibilidade_Financeira(parListaValores As List(Of Siconfi_RREO_Anexo08_Sem_MSC_ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08_Sem_MSC_Servico.Obter_Disponibilidade_Financeira

        Dim locDisponibilidadeFinanceira As clsContainer = funConstroiQuadroNatureza(parListaValores, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntListaRelColComContaQuadroDisponibilidadeFinanceira_Sem_MSC, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicLinhaQuadroDisponibilidadeFinanceira_Sem_MSC, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Sem_MSC, ConstantesSiconfi_RREO_Anexo08_Sem_MSC.cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Subtrair_Sem_MSC)
        Return locDisponibilidadeFinanceira

    End Function

    ''' <summary>
    ''' Fills the vlFUNDEB and vlSalarioEducacao columns of rows 48 to 54 in the availability table,
    ''' taking values from the other tables passed in, and returns that same container changed in
    ''' place. The blocks must stay in this order: row 51 reads rows 48, 49 and 50, and row 54 reads
    ''' rows 51, 52 and 53. A row that LocateWhere does not find is skipped and its fields are left
    ''' as built. Calling the method twice appends the year to row 48's description a second time.
    ''' </summary>
    Public Function Calcular_Disponibilidade_Financeira(parExercicio As Short, parDisponibilidadeFinanceira As clsContainer, parDisponibilidadeFinanceiraAuxiliar As clsContainer, parReceitaRecebidaFUNDEB As clsContainer, parReceitasAdicionaisFinanciamentoEnsino As clsContainer, parDespesasRecursosFUNDEB As clsContainer, parRestosAPagarInscritos As clsContainer) As clsContainer Implements ISiconfi_RREO_Anexo08_Sem_MSC_Servico.Calcular_Disponibilidade_Financeira

        ' Row 48 takes its opening values from the helper table. For parExercicio 2023, " 2022" is
        ' appended to its description.
        If parDisponibilidadeFinanceira.LocateWhere("cdLinha='48'", True) Then
            parDisponibilidadeFinanceira.Fields("dsLinha").AsString = parDisponibilidadeFinanceira.Fields("dsLinha").AsString & " " & (parExercicio - 1)
            parDisponibilidadeFinanceira.Fields("vlFUNDEB").AsCurrency = parDisponibilidadeFinanceiraAuxiliar.SumWhere("vlDisponibilidadeFinanceira", "cdLinha='FUNDEB'")
            parDisponibilidadeFinanceira.Fields("vlSalarioEducacao").AsCurrency = parDisponibilidadeFinanceiraAuxiliar.SumWhere("vlDisponibilidadeFinanceira", "cdLinha='SE'")
        End If

        ' Row 49 takes the FUNDEB receipt total from row 6 of the FUNDEB receipt table, and the
        ' salario educacao value from row 35.1 of the additional revenue table.
        If parDisponibilidadeFinanceira.LocateWhere("cdLinha='49'", True) Then
            parDisponibilidadeFinanceira.Fields("vlFUNDEB").AsCurrency = parReceitaRecebidaFUNDEB.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='6'")
            parDisponibilidadeFinanceira.Fields("vlSalarioEducacao").AsCurrency = parReceitasAdicionaisFinanciamentoEnsino.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='35.1'")
        End If

        ' Row 50 adds three amounts for FUNDEB: paid expenses from row 12, plus restos a pagar
        ' paid at rows 34.2 and 34.3. The salario educacao value comes from the helper table's SE
        ' payments.
        If parDisponibilidadeFinanceira.LocateWhere("cdLinha='50'", True) Then
            parDisponibilidadeFinanceira.Fields("vlFUNDEB").AsCurrency = parDespesasRecursosFUNDEB.SumWhere("vlDespesasPagas", "cdLinha='12'") +
                                                                         parRestosAPagarInscritos.SumWhere("vlRPPagos", "cdLinha='34.2'") +
                                                                         parRestosAPagarInscritos.SumWhere("vlRPPagos", "cdLinha='34.3'")

            parDisponibilidadeFinanceira.Fields("vlSalarioEducacao").AsCurrency = parDisponibilidadeFinanceiraAuxiliar.SumWhere("vlPagamentosEfetuados", "cdLinha='SE'")


        End If

        ' Row 51 is rows 48 plus 49 minus 50. For example, FUNDEB values of 100, 500 and 450 give
        ' 150.
        If parDisponibilidadeFinanceira.LocateWhere("cdLinha='51'", True) Then
            parDisponibilidadeFinanceira.Fields("vlFUNDEB").AsCurrency = parDisponibilidadeFinanceira.SumWhere("vlFUNDEB", "cdLinha='48' or cdLinha ='49'") - parDisponibilidadeFinanceira.SumWhere("vlFUNDEB", "cdLinha ='50'")
            parDisponibilidadeFinanceira.Fields("vlSalarioEducacao").AsCurrency = parDisponibilidadeFinanceira.SumWhere("vlSalarioEducacao", "cdLinha='48' or cdLinha='49'") - parDisponibilidadeFinanceira.SumWhere("vlSalarioEducacao", "cdLinha ='50'")
        End If

        ' Rows 52 and 53 copy the positive and negative adjustments from the helper table's FUNDEB
        ' and SE rows.
        If parDisponibilidadeFinanceira.LocateWhere("cdLinha='52'", True) Then
            parDisponibilidadeFinanceira.Fields("vlFUNDEB").AsCurrency = parDisponibilidadeFinanceiraAuxiliar.SumWhere("vlAjustesPositivos", "cdLinha='FUNDEB'")
            parDisponibilidadeFinanceira.Fields("vlSalarioEducacao").AsCurrency = parDisponibilidadeFinanceiraAuxiliar.SumWhere("vlAjustesPositivos", "cdLinha='SE'")
        End If

        If parDisponibilidadeFinanceira.LocateWhere("cdLinha='53'", True) Then
            parDisponibilidadeFinanceira.Fields("vlFUNDEB").AsCurrency = parDisponibilidadeFinanceiraAuxiliar.SumWhere("vlAjustesNegativos", "cdLinha='FUNDEB'")
            parDisponibilidadeFinanceira.Fields("vlSalarioEducacao").AsCurrency = parDisponibilidadeFinanceiraAuxiliar.SumWhere("vlAjustesNegativos", "cdLinha='SE'")
        End If

        ' Row 54 is rows 51 plus 52 minus 53. Continuing the example with 52 = 10 and 53 = 5,
        ' FUNDEB becomes 150 + 10 - 5 = 155.
        If parDisponibilidadeFinanceira.LocateWhere("cdLinha='54'", True) Then
            parDisponibilidadeFinanceira.Fields("vlFUNDEB").AsCurrency = parDisponibilidadeFinanceira.SumWhere("vlFUNDEB", "cdLinha='51' or cdLinha='52'") - parDisponibilidadeFinanceira.SumWhere("vlFUNDEB", "cdLinha='53'")
            parDisponibilidadeFinanceira.Fields("vlSalarioEducacao").AsCurrency = parDisponibilidadeFinanceira.SumWhere("vlSalarioEducacao", "cdLinha='51' or cdLinha='52'") - parDisponibilidadeFinanceira.SumWhere("vlSalarioEducacao", "cdLinha='53'")
        End If

        ' The caller receives the same instance that was passed in, now holding the computed rows.
        Return parDisponibilidadeFinanceira

    End Function
#End Region
End Class
