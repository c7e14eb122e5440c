' Builds the annual-goals report tables for one exercise year as clsContainer objects. There are
' four of them: revenue ("R"), expense ("D"), the "M" block and a combined total (empty type). The
' constructor picks the per-row formula, description, bold and shading tables for the year.
' ProcessarDados must run before ObterContainer, because it fills the four lists that
' ObterContainer converts. For each type, GerarDados loads goal values for the three years before
' and after the exercise plus the line layout, PreencheLinhas turns them into one DTO per row, and
' ProcessarLinhasSinteticas adds or subtracts rows into summary rows. The total list is built last
' from the other three lists through signed line-number formulas.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Keeps the generated lists between ProcessarDados and ObterContainer, so one instance serves a
''' single exercise year.
''' </summary>
Public Class Anexo06MetasAnuaisRelServico
    Implements IAnexo06MetasAnuaisRelServico

    '#Region "Implementando IDispose"
    Public Exercicio As Integer
    ''' <summary>
    ''' These four lists are filled by ProcessarDados. They stay Nothing until then, which is what
    ''' ObterContainer tests before converting.
    ''' </summary>
    Dim _listaReceita As List(Of Anexo06MetasAnuaisDTO)
    Dim _listaDespesa As List(Of Anexo06MetasAnuaisDTO)
    Dim _listaTotal As List(Of Anexo06MetasAnuaisDTO)
    Dim _listaRestos As List(Of Anexo06MetasAnuaisDTO)
    ''' <summary>
    ''' Row number to fixed description, used for the "M" and total lists instead of database lines.
    ''' </summary>
    Private dicioRestosDescricao As Dictionary(Of Integer, String)
    Private dicioTotalDescricao As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Key is a summary row number; the value lists source row numbers whose sign says add
    ''' (positive) or subtract (negative).
    ''' </summary>
    Private dicioReceitaFormulas As Dictionary(Of Integer, Integer())
    Private dicioDespesaFormulas As Dictionary(Of Integer, Integer())
    ''' <summary>
    ''' Keyed by list type ("R", "D", "M"), resolved through ObterLista; each value holds signed row
    ''' numbers from that list.
    ''' </summary>
    Private dicioTotalFormulas As Dictionary(Of String, Integer())
    ''' <summary>
    ''' Row numbers shown bold or shaded per list type, read by VerificaLinhaEmNegrito and
    ''' VerificaLinhaPintada.
    ''' </summary>
    Private listReceitaNegrito As Integer()
    Private listDespesaNegrito As Integer()
    Private listRestosNegrito As Integer()
    Private listTotalNegrito As Integer()
    Private listReceitaPintada As Integer()
    Private listDespesaPintada As Integer()
    Private listRestosPintada As Integer()
    Private listTotalPintada As Integer()
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub

    ' Esse sub foi adicionado para permitir implementar uma função Dispose
    Sub Dispose() Implements IAnexo06MetasAnuaisRelServico.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    '#End Region

    Sub New(parExercicio As Integer)
        Exercicio = parExercicio
        ' CarregarDicionarios reads Exercicio, so it must run after the assignment above.
        CarregarDicionarios()

    End Sub

    Public Sub ProcessarDados(parUnidadesGestoras As String,
                              parClsDespesa As clsContainer,
                               parClsReceita As clsContainer, parDataBasePPA As DAODatabase,
                              parDatabaseMVto As DAODatabase) Implements IAnexo06MetasAnuaisRelServico.ProcessarDados
        ' Order matters: ProcessarResultadoTotal reads these three lists through ObterLista, so
        ' they must be filled first. The "M" call passes the expense container, but PreencheLinhas
        ' does not read it for that type.
        _listaReceita = GerarDados(parUnidadesGestoras, parDataBasePPA:=parDataBasePPA, parDatabaseMVto:=parDatabaseMVto,
                                   parContainerExercicio:=parClsReceita, parTipo:="R")
        _listaDespesa = GerarDados(parUnidadesGestoras, parDataBasePPA:=parDataBasePPA, parDatabaseMVto:=parDatabaseMVto,
                                   parContainerExercicio:=parClsDespesa, parTipo:="D")
        _listaRestos = GerarDados(parUnidadesGestoras, parDataBasePPA:=parDataBasePPA, parDatabaseMVto:=parDatabaseMVto,
                                   parContainerExercicio:=parClsDespesa, parTipo:="M")
        _listaTotal = ProcessarResultadoTotal()
    End Sub

    Public Function ObterContainer(parTipo As String) As clsContainer Implements IAnexo06MetasAnuaisRelServico.ObterContainer
        ' A type is served only once its list exists; before ProcessarDados, or for an
        ' unrecognized type, Nothing is returned. The empty string selects the total list.
        If parTipo = "R" AndAlso _listaReceita IsNot Nothing Then
            Return ConverteListaParaContainer(parTipo, _listaReceita)
        ElseIf parTipo = "D" AndAlso _listaDespesa IsNot Nothing Then
            Return ConverteListaParaContainer(parTipo, _listaDespesa)
        ElseIf parTipo = "M" AndAlso _listaRestos IsNot Nothing Then
            Return ConverteListaParaContainer(parTipo, _listaRestos)
        ElseIf parTipo = "" AndAlso _listaTotal IsNot Nothing Then
            Return ConverteListaParaContainer(parTipo, _listaTotal)
        End If

        Return Nothing
    End Function

    Private Sub CarregarDicionarios()

        ' Tables are assigned only from 2021 onward; for earlier years every formula, description
        ' and style field stays Nothing.
        If Exercicio >= 2021 Then
            dicioReceitaFormulas = ConstantesAnexo06MetasAnuais.cntsLinhasReceitaFormula2021
            listReceitaNegrito = ConstantesAnexo06MetasAnuais.cntsLinhasReceitaNegrito2021
            listReceitaPintada = ConstantesAnexo06MetasAnuais.cntsLinhasReceitaPintada2021
            dicioDespesaFormulas = ConstantesAnexo06MetasAnuais.cntsLinhasDespesaFormula2021
            listDespesaNegrito = ConstantesAnexo06MetasAnuais.cntsLinhasDespesasNegrito2021
            listDespesaPintada = ConstantesAnexo06MetasAnuais.cntsLinhasDespesaPintada2021
            dicioRestosDescricao = ConstantesAnexo06MetasAnuais.cntsLinhasRestosDescricao2021
            listRestosNegrito = ConstantesAnexo06MetasAnuais.cntsLinhasRestosNegrito2021
            listRestosPintada = ConstantesAnexo06MetasAnuais.cntsLinhasRestosPintada2021
            dicioTotalDescricao = ConstantesAnexo06MetasAnuais.cntsLinhasTotalDescricao2021
            dicioTotalFormulas = ConstantesAnexo06MetasAnuais.cntsLinhasTotalFormula2021
            listTotalNegrito = ConstantesAnexo06MetasAnuais.cntsLinhasTotalNegrito2021
            listTotalPintada = ConstantesAnexo06MetasAnuais.cntsLinhasTotalPintada2021
        End If
    End Sub

    Private Function ProcessarLinhasSinteticas(ByVal parLinhasRelatorio As List(Of Anexo06MetasAnuaisDTO),
                                               ByVal parDicionario As Dictionary(Of Integer, Integer())) As List(Of Anexo06MetasAnuaisDTO)

        Dim linhaClone As Anexo06MetasAnuaisDTO
        Dim linhaReceita As Anexo06MetasAnuaisDTO
        Dim index As Integer
        ' resultado is the same list instance as the parameter, so rows are updated in place and
        ' the caller's list changes too.
        Dim resultado As List(Of Anexo06MetasAnuaisDTO) = parLinhasRelatorio


        If parDicionario IsNot Nothing Then

            ' Entries are applied in dictionary order, so a summary row computed earlier can feed
            ' a later one. Amounts accumulate onto whatever the target row already holds from
            ' PreencheLinhas.
            For Each item In parDicionario

                linhaReceita = resultado _
                                    .Where(Function(x) x.NumeroLinha = item.Key) _
                                    .FirstOrDefault()

                ' IndexOf gives -1 when no row carries the key, and the index check below then
                ' skips every source for that entry.
                index = resultado.IndexOf(linhaReceita)

                ' Example: key 10 with {3, -4} makes row 10 equal to row 10 plus row 3 minus row 4
                ' in each of the six offset columns. vlExercicio is not changed here.
                For Each originalSinal In item.Value

                    ' Math.Abs strips the sign so the number can be matched against NumeroLinha;
                    ' the sign is checked separately below.
                    linhaClone = resultado _
                                    .Where(Function(x) x.NumeroLinha = Math.Abs(originalSinal)) _
                                    .FirstOrDefault()


                    If index >= 0 Then
                        If originalSinal > 0 Then

                            resultado(index).vlExercicioMais1 += linhaClone.vlExercicioMais1
                            resultado(index).vlExercicioMais2 += linhaClone.vlExercicioMais2
                            resultado(index).vlExercicioMais3 += linhaClone.vlExercicioMais3
                            resultado(index).vlExercicioMenos1 += linhaClone.vlExercicioMenos1
                            resultado(index).vlExercicioMenos2 += linhaClone.vlExercicioMenos2
                            resultado(index).vlExercicioMenos3 += linhaClone.vlExercicioMenos3
                        Else
                            resultado(index).vlExercicioMais1 -= linhaClone.vlExercicioMais1
                            resultado(index).vlExercicioMais2 -= linhaClone.vlExercicioMais2
                            resultado(index).vlExercicioMais3 -= linhaClone.vlExercicioMais3
                            resultado(index).vlExercicioMenos1 -= linhaClone.vlExercicioMenos1
                            resultado(index).vlExercicioMenos2 -= linhaClone.vlExercicioMenos2
                            resultado(index).vlExercicioMenos3 -= linhaClone.vlExercicioMenos3
                        End If

                    End If

                Next

            Next


        End If
        Return resultado
    End Function


    Public Function GerarDados(parUnidadesGestoras As String, parDataBasePPA As DAODatabase,
                               parDatabaseMVto As DAODatabase,
                               parContainerExercicio As clsContainer, parTipo As String) As List(Of Anexo06MetasAnuaisDTO)
        Dim serMeta As Anexo06MetaServico = New Anexo06MetaServico(False)
        Dim serLinha As Anexo06LinhaServico = New Anexo06LinhaServico(False)
        ' The range Exercicio - 3 to Exercicio + 3 covers all six offset columns that
        ' PreencheLinhas fills.
        Dim listMetas As ICollection(Of Anexo06MetaViewModel) = serMeta.ObterTodos(parUnidadesGestoras, Exercicio - 3, Exercicio + 3, parDatabaseMVto)
        Dim listLinhas As ICollection(Of Anexo06LinhaViewModel) = serLinha.ObterTodos(Exercicio, parTipo, False, parDataBasePPA)
        Dim listPreenchido As List(Of Anexo06MetasAnuaisDTO) = PreencheLinhas(parTipo, listLinhas, listMetas, parContainerExercicio, parUnidadesGestoras, parDatabaseMVto)
        ' Only "R" and "D" have formula tables. For "M", ObterDicionarioFormula returns Nothing
        ' and the list comes back unchanged.
        Return ProcessarLinhasSinteticas(listPreenchido, ObterDicionarioFormula(parTipo))

    End Function

    Private Function ConverteListaParaContainer(ByVal parTipo As String, ByVal parLista As List(Of Anexo06MetasAnuaisDTO)) As clsContainer
        Dim clsLista As clsContainer = New clsContainer
        ' Value columns are text because they hold a formatted currency string or a dash, not
        ' numbers.
        clsLista.AddField("num_linha", enuContainerDataType.Integer64)
        clsLista.AddField("exercicio", enuContainerDataType.Integer64)
        clsLista.AddField("descricao", enuContainerDataType.Chars)
        clsLista.AddField("tipo", enuContainerDataType.Chars)
        clsLista.AddField("analitica", enuContainerDataType.Boolean)
        clsLista.AddField("negrito", enuContainerDataType.Boolean)
        clsLista.AddField("pintado", enuContainerDataType.Boolean)
        clsLista.AddField("vlExercicio", enuContainerDataType.Chars)
        clsLista.AddField("vlExercicioMais1", enuContainerDataType.Chars)
        clsLista.AddField("vlExercicioMais2", enuContainerDataType.Chars)
        clsLista.AddField("vlExercicioMais3", enuContainerDataType.Chars)
        clsLista.AddField("vlExercicioMenos3", enuContainerDataType.Chars)
        clsLista.AddField("vlExercicioMenos2", enuContainerDataType.Chars)
        clsLista.AddField("vlExercicioMenos1", enuContainerDataType.Chars)

        For Each item As Anexo06MetasAnuaisDTO In parLista
            clsLista.Insert()
            clsLista.FieldByName("num_linha").AsInteger = item.NumeroLinha
            clsLista.FieldByName("exercicio").AsInteger = item.Exercicio
            clsLista.FieldByName("descricao").AsString = item.Descricao
            clsLista.FieldByName("tipo").AsString = item.TipoLinha
            ' analitica is always written as False for every row.
            clsLista.FieldByName("analitica").AsBoolean = False
            clsLista.FieldByName("negrito").AsBoolean = VerificaLinhaEmNegrito(parTipo, item.NumeroLinha)
            clsLista.FieldByName("pintado").AsBoolean = VerificaLinhaPintada(parTipo, item.NumeroLinha)

            ' Rows with an empty description leave every value column unset, which gives blank
            ' spacer rows.
            If item.Descricao <> "" Then
                ' C2 formats as currency with two decimals in the current culture, and a zero
                ' shows as "-". Example: 1234.5 becomes that culture's currency form of 1,234.50.
                clsLista.FieldByName("vlExercicio").AsString = IIf(item.vlExercicio <> 0, String.Format("{0:C2}", item.vlExercicio), "-")
                clsLista.FieldByName("vlExercicioMais1").AsString = IIf(item.vlExercicioMais1 <> 0, String.Format("{0:C2}", item.vlExercicioMais1), "-")
                clsLista.FieldByName("vlExercicioMais2").AsString = IIf(item.vlExercicioMais2 <> 0, String.Format("{0:C2}", item.vlExercicioMais2), "-")
                clsLista.FieldByName("vlExercicioMais3").AsString = IIf(item.vlExercicioMais3 <> 0, String.Format("{0:C2}", item.vlExercicioMais3), "-")
                clsLista.FieldByName("vlExercicioMenos3").AsString = IIf(item.vlExercicioMenos3 <> 0, String.Format("{0:C2}", item.vlExercicioMenos3), "-")
                clsLista.FieldByName("vlExercicioMenos2").AsString = IIf(item.vlExercicioMenos2 <> 0, String.Format("{0:C2}", item.vlExercicioMenos2), "-")
                clsLista.FieldByName("vlExercicioMenos1").AsString = IIf(item.vlExercicioMenos1 <> 0, String.Format("{0:C2}", item.vlExercicioMenos1), "-")
            End If

        Next

        ' Sorting by num_linha makes the output order independent of dictionary insertion order.
        clsLista.OrderBy("num_linha")

        Return clsLista
    End Function

    Private Function ProcessarResultadoTotal() As List(Of Anexo06MetasAnuaisDTO)
        ' A single DTO is created before the loop. Each pass sets its number and description, runs
        ' every formula in dicioTotalFormulas against it, then adds it.
        Dim totalObj As New Anexo06MetasAnuaisDTO()
        Dim resultado As New List(Of Anexo06MetasAnuaisDTO)
        For Each item As KeyValuePair(Of Integer, String) In dicioTotalDescricao
            totalObj.NumeroLinha = item.Key
            totalObj.Descricao = item.Value
            For Each itemFormula As KeyValuePair(Of String, Integer()) In dicioTotalFormulas
                ' The formula key picks the source list (for example "R" gives _listaReceita), and
                ' the value lists its signed rows.
                totalObj = CalcularTotal(itemFormula.Value, totalObj, ObterLista(itemFormula.Key))
            Next
            resultado.Add(totalObj)
        Next

        Return resultado
    End Function

    Private Function CalcularTotal(parListaIndexLinha() As Integer, ByVal parTotal As Anexo06MetasAnuaisDTO,
                                   ByVal parLista As List(Of Anexo06MetasAnuaisDTO)) As Anexo06MetasAnuaisDTO
        Dim resItem As Anexo06MetasAnuaisDTO

        ' Example: {5, -7} against the revenue list adds row 5 and subtracts row 7 from the
        ' running total in all seven columns, including vlExercicio.
        For Each sinalizadoLinha As Integer In parListaIndexLinha
            resItem = parLista _
                            .Where(Function(x) x.NumeroLinha = Math.Abs(sinalizadoLinha)) _
                            .FirstOrDefault()

            ' Row numbers absent from the list are skipped silently, so a formula may name rows a
            ' given year's layout lacks.
            If resItem IsNot Nothing Then
                If sinalizadoLinha > 0 Then
                    parTotal.vlExercicio += resItem.vlExercicio
                    parTotal.vlExercicioMenos3 += resItem.vlExercicioMenos3
                    parTotal.vlExercicioMenos2 += resItem.vlExercicioMenos2
                    parTotal.vlExercicioMenos1 += resItem.vlExercicioMenos1
                    parTotal.vlExercicioMais3 += resItem.vlExercicioMais3
                    parTotal.vlExercicioMais2 += resItem.vlExercicioMais2
                    parTotal.vlExercicioMais1 += resItem.vlExercicioMais1
                Else
                    parTotal.vlExercicio -= resItem.vlExercicio
                    parTotal.vlExercicioMenos3 -= resItem.vlExercicioMenos3
                    parTotal.vlExercicioMenos2 -= resItem.vlExercicioMenos2
                    parTotal.vlExercicioMenos1 -= resItem.vlExercicioMenos1
                    parTotal.vlExercicioMais3 -= resItem.vlExercicioMais3
                    parTotal.vlExercicioMais2 -= resItem.vlExercicioMais2
                    parTotal.vlExercicioMais1 -= resItem.vlExercicioMais1
                End If
            End If

        Next

        Return parTotal
    End Function

    Private Function PreencheLinhas(ByVal parTipo As String, ByVal parLinhas As ICollection(Of Anexo06LinhaViewModel),
                                    ByVal parMetas As ICollection(Of Anexo06MetaViewModel),
    ByVal parContainerExercicio As clsContainer, parUnidadesGestoras As String, parDatabaseMvto As DAODatabase) As List(Of Anexo06MetasAnuaisDTO)
        Dim itemRel As Anexo06MetasAnuaisDTO
        Dim listRelatorio As List(Of Anexo06MetasAnuaisDTO) = New List(Of Anexo06MetasAnuaisDTO)
        ' Row numbers and descriptions drive the loop: they come from the database lines for "R"
        ' and "D", and from constant tables otherwise.
        Dim dicioDescricao As Dictionary(Of Integer, String) = ObterDicionarioDescricao(parTipo, parLinhas)
        Dim anexo06MetasAnuaisRelDAO As New Anexo06MetasAnuaisRelDAO()

        For Each itemDicio As KeyValuePair(Of Integer, String) In dicioDescricao
            itemRel = New Anexo06MetasAnuaisDTO() With {.Descricao = itemDicio.Value, .NumeroLinha = itemDicio.Key}
            ' Each offset column sums the goal values for that year, row and type across all
            ' selected units.
            itemRel.vlExercicioMais1 = CalcularValoresExercicio(Exercicio + 1, parTipo, itemDicio.Key, parMetas, parUnidadesGestoras)
            itemRel.vlExercicioMais2 = CalcularValoresExercicio(Exercicio + 2, parTipo, itemDicio.Key, parMetas, parUnidadesGestoras)
            itemRel.vlExercicioMais3 = CalcularValoresExercicio(Exercicio + 3, parTipo, itemDicio.Key, parMetas, parUnidadesGestoras)
            itemRel.vlExercicioMenos1 = CalcularValoresExercicio(Exercicio - 1, parTipo, itemDicio.Key, parMetas, parUnidadesGestoras)
            itemRel.vlExercicioMenos2 = CalcularValoresExercicio(Exercicio - 2, parTipo, itemDicio.Key, parMetas, parUnidadesGestoras)
            itemRel.vlExercicioMenos3 = CalcularValoresExercicio(Exercicio - 3, parTipo, itemDicio.Key, parMetas, parUnidadesGestoras)

            ' Current-year column: "R" uses realized revenue and "D" uses paid expense, each
            ' summed over container rows whose chave equals the row number. Without a container it
            ' stays at Decimal's default of 0.
            If parTipo = "R" Then
                If parContainerExercicio IsNot Nothing Then
                    itemRel.vlExercicio = parContainerExercicio.SumWhere("vlReceitaRealizadaAteBimestreAnoCorrente", $"chave = {itemDicio.Key}")
                End If
            ElseIf parTipo = "D" Then
                If parContainerExercicio IsNot Nothing Then
                    itemRel.vlExercicio = parContainerExercicio.SumWhere("vlDespesaPagaAteBimestreAnoCorrente", $"chave = {itemDicio.Key}")
                End If
            Else
                ' Any other type takes the value from the DAO. The call does not depend on the
                ' row, so every row receives the same figure.
                itemRel.vlExercicio = anexo06MetasAnuaisRelDAO.ObterValorRestos(parUnidadesGestoras, parDatabaseMvto)
            End If

            listRelatorio.Add(itemRel)

        Next

        Return listRelatorio

    End Function
    Private Function PreencheDicionarioDescricaoLinha(ByVal parColecaoLinhas As IEnumerable(Of Anexo06LinhaViewModel)) As Dictionary(Of Integer, String)
        Dim dicioRetorno As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)

        For Each linha In parColecaoLinhas
            ' Dictionary.Add throws on a duplicate key, so row numbers must be unique for each
            ' exercise and type.
            dicioRetorno.Add(linha.NumeroLinha, linha.Descricao)
        Next
        Return dicioRetorno
    End Function
    Private Function CalcularValoresExercicio(
   ByVal parExercicio As Integer,
    ByVal parTipo As String,
   ByVal parNumeroLinha As Integer,
    ByVal parValoresMeta As ICollection(Of Anexo06MetaViewModel), parUnidadesGestoras As String) As Decimal
        Dim resultado As Decimal
        Dim colecaoValores As IEnumerable(Of Decimal)

        ' The units string is expected in a form like "(1,2,3)": parentheses are removed, it is
        ' split on commas, and each part goes through Convert.ToInt32, which throws on non-numeric
        ' text. A unit listed twice is summed twice.
        For Each item As String In parUnidadesGestoras.Replace("(", "").Replace(")", "").Split(",")
            colecaoValores = parValoresMeta _
                                           .Where(Function(valor) valor.Exercicio = parExercicio) _
                                           .Where(Function(valor) valor.NumeroLinha = parNumeroLinha) _
                                           .Where(Function(valor) valor.Tipo = parTipo) _
                                           .Where(Function(x) x.UnidadeGestora = Convert.ToInt32(item)) _
                                           .Select(Function(valor) valor.Valor)
            If colecaoValores IsNot Nothing Then
                ' Sum of an empty sequence is 0, so a unit with no matching goals adds nothing.
                resultado += colecaoValores.Sum
            End If
        Next

        Return resultado
    End Function
    Private Function VerificaLinhaEmNegrito(parTipo As String, parNrLinha As Integer) As Boolean

        ' Any type other than "R", "D" or "M", including the empty total type, falls to the total
        ' table.
        Select Case parTipo
            Case "R"
                Return listReceitaNegrito.Contains(parNrLinha)
            Case "D"
                Return listDespesaNegrito.Contains(parNrLinha)
            Case "M"
                Return listRestosNegrito.Contains(parNrLinha)
            Case Else
                Return listTotalNegrito.Contains(parNrLinha)

        End Select
    End Function

    Private Function VerificaLinhaPintada(parTipo As String, parNrLinha As Integer) As Boolean

        ' Same type mapping as VerificaLinhaEmNegrito, applied to the shading tables.
        Select Case parTipo
            Case "R"
                Return listReceitaPintada.Contains(parNrLinha)
            Case "D"
                Return listDespesaPintada.Contains(parNrLinha)
            Case "M"
                Return listRestosPintada.Contains(parNrLinha)
            Case Else
                Return listTotalPintada.Contains(parNrLinha)

        End Select
    End Function

    Private Function ObterDicionarioDescricao(parTipo As String, ByVal parCollection As ICollection(Of Anexo06LinhaViewModel)) As Dictionary(Of Integer, String)
        ' "R" and "D" both build descriptions from the supplied database lines; the parCollection
        ' argument is ignored for the other types.
        If parTipo = "R" Then Return PreencheDicionarioDescricaoLinha(parCollection)
        If parTipo = "D" Then Return PreencheDicionarioDescricaoLinha(parCollection)
        If parTipo = "M" Then Return dicioRestosDescricao
        Return dicioTotalDescricao
    End Function

    Private Function ObterDicionarioFormula(parTipo As String) As Dictionary(Of Integer, Integer())
        ' Only revenue and expense have in-list summary formulas; the "M" and total types get
        ' Nothing.
        If parTipo = "R" Then Return dicioReceitaFormulas
        If parTipo = "D" Then Return dicioDespesaFormulas
        Return Nothing
    End Function

    ''' <summary>
    ''' Called by ProcessarResultadoTotal with the formula keys; any key other than "R", "D" or "M"
    ''' returns _listaTotal.
    ''' </summary>
    Private Function ObterLista(parTipo As String) As List(Of Anexo06MetasAnuaisDTO)
        If parTipo = "R" Then Return _listaReceita
        If parTipo = "D" Then Return _listaDespesa
        If parTipo = "M" Then Return _listaRestos
        Return _listaTotal
    End Function
End Class
