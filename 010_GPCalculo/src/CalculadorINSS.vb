' Computes the INSS deduction for a base value from a table of bands that all belong to one
' reference period. The table is either loaded through InssDAO for a given date or supplied by the
' caller. In both cases CalcularPropriedadesInss then fills each band's start, band deduction,
' span and cumulative deduction, which every later step reads. CalcularInss picks the progressive
' rule when the reference date is on or after DataInicioVigenciaRegraProgressiva and the flat rule
' otherwise. Both rules start from ObterObjetoPadraoInssCalculado, which finds the band containing
' the base and the bands below it.
Imports GP.DAO
Imports GP.Dominio.BusinessModels
Imports GP.Dominio.DataModels
Imports GP.Extensoes

Public Class CalculadorINSS
    Private ListaParametrosInss As List(Of InssModel)
    Private DataReferencia As Date

    ''' <summary>
    ''' UtilizarTabelaProgressiva compares the reference date with this value; dates on or after it
    ''' select the progressive calculation.
    ''' </summary>
    Public DataInicioVigenciaRegraProgressiva = New Date(2020, 3, 1)
    ''' <summary>
    ''' Percentage, divided by 100 where used; for individual contributors it replaces the band rate
    ''' and is applied to the whole base, capped at the top band's end.
    ''' </summary>
    Public AliquotaContribuinteIndividual As Decimal = 11

#Region "Construtores"

    Public Sub New(dataRef As Date)
        Inicializar(dataRef, Nothing)
    End Sub

    Public Sub New(listParametrosInss As List(Of InssModel))
        Inicializar(Nothing, listParametrosInss)
    End Sub

#End Region

#Region "Propriedades"

    Public ReadOnly Property FaixasInss As List(Of InssModel)
        Get
            Return ListaParametrosInss
        End Get
    End Property

    ''' <summary>
    ''' Progressive: the sum of every band's truncated deduction, e.g. bands ending at 1000 (7.5%)
    ''' and 2000 (9%) give 75 + 90 = 165. Flat: the last band's end times its rate, which assumes
    ''' the list is ordered with the top band last.
    ''' </summary>
    Public ReadOnly Property ValorTetoInss As Decimal
        Get
            If UtilizarTabelaProgressiva() Then
                Return ListaParametrosInss.Sum(Function(s) s.vlDesconto)
            Else
                With ListaParametrosInss.Last
                    Return .vlFinalIntervalo * (.pcEmpregado / 100)
                End With
            End If
        End Get
    End Property

    Public ReadOnly Property AliquotaRealTetoInss As Decimal
        Get
            ' Expresses the ceiling deduction as a percentage of the top band's end, e.g. 165 /
            ' 2000 * 100 = 8.25.
            Return ValorTetoInss / ListaParametrosInss.Last.vlFinalIntervalo * 100
        End Get
    End Property

    Public ReadOnly Property AliquotaTetoInss As Decimal
        Get
            Return ListaParametrosInss.Last.pcEmpregado
        End Get
    End Property

#End Region

#Region "Metodos Privados"

    Private Sub Inicializar(dataRef As Date, listParametrosInss As List(Of InssModel))
        ' A date is only given by the date constructor; the list constructor passes Nothing, so it
        ' always takes the validation branch.
        If dataRef > Nothing Then
            DataReferencia = dataRef
            CarregarListaParametrosInss()
        Else
            If listParametrosInss Is Nothing Then Throw New ArgumentNullException("O parametro listParametrosInss não pode ser nulo.")
            If listParametrosInss.Count <= 0 Then Throw New ArgumentException("O parametro listParametrosInss deve conter pelo menos um registro.")

            ' More than one group means the records carry different dtReferencia values.
            If listParametrosInss.GroupBy(Function(item) item.dtReferencia, Function(dtReferencia, i) New With {.dtReferencia = dtReferencia, .Grupo = i}).Count > 1 Then
                Throw New ArgumentException("Os parametros de INSS não podem conter registros de diferentes competencias.")
            End If

            ' After the grouping check every record shares this date, so the first one stands for
            ' all.
            DataReferencia = listParametrosInss.First.dtReferencia
            ListaParametrosInss = listParametrosInss
            CalcularPropriedadesInss()
        End If
    End Sub

    Private Function CalcularUsandoRegraAntiga(valorBase As Decimal, contribuinteIndividual As Boolean) As InssCalculado
        Dim obj = ObterObjetoPadraoInssCalculado(valorBase)
        ' Above the ceiling, the base is capped at the top band's end before the rate is applied.
        If EhTetoInss(valorBase) Then valorBase = obj.FaixaInss.vlFinalIntervalo

        Dim auxDesconto As Decimal

        If contribuinteIndividual Then
            auxDesconto = valorBase * (AliquotaContribuinteIndividual / 100)
            obj.AliquotaEfetiva = AliquotaContribuinteIndividual
            obj.AliquotaEfetivaCompleta = AliquotaContribuinteIndividual
        Else
            auxDesconto = valorBase * (obj.FaixaInss.pcEmpregado / 100)
            obj.AliquotaEfetiva = obj.FaixaInss.pcEmpregado
            obj.AliquotaEfetivaCompleta = obj.AliquotaEfetiva
        End If

        ' Only the final amount is truncated; the product is kept at full precision until here.
        obj.ValorDesconto = auxDesconto.Truncar(2)

        Return obj
    End Function

    Private Function CalcularUsandoRegraProgressiva(valorBase As Decimal, contribuinteIndividual As Boolean, valorBaseOutraEmp As Decimal) As InssCalculado
        Dim obj = ObterObjetoPadraoInssCalculado(valorBase)
        obj.BaseOutraEmp = valorBaseOutraEmp

        ' At or above the ceiling, an employee pays the cumulative deduction of the top band and
        ' every band is recorded as complete.
        If EhTetoInss(valorBase) Then
            If contribuinteIndividual Then
                obj.ValorDesconto = (obj.FaixaInss.vlFinalIntervalo * (AliquotaContribuinteIndividual / 100)).Truncar(2)
                AdicionarHistoricoCalculo(obj, obj.FaixaInss.vlFinalIntervalo, AliquotaContribuinteIndividual, obj.ValorDesconto, True, True)
            Else
                obj.ValorDesconto = obj.FaixaInss.vlDescontoAcumulado
                ListaParametrosInss.ForEach(Sub(faixa) AdicionarHistoricoCalculo(obj, faixa))
            End If
        Else
            If contribuinteIndividual Then
                obj.ValorDesconto = (valorBase * (AliquotaContribuinteIndividual / 100)).Truncar(2)
                AdicionarHistoricoCalculo(obj, valorBase, AliquotaContribuinteIndividual, obj.ValorDesconto, False, True)
            Else
                ' Below the ceiling, the deduction is the full deductions of the lower bands plus
                ' the containing band's rate on the part above the previous band's end. With the
                ' bands above and a base of 1500: 75 + (1500 - 1000) * 9% = 75 + 45 = 120.
                Dim somaDescontoFaixasAnt = obj.FaixasAnterioresInss.Sum(Function(s) s.vlDesconto)

                obj.FaixasAnterioresInss.ForEach(Sub(faixa) AdicionarHistoricoCalculo(obj, faixa))

                ' When the base lies in the first band there are no lower bands, so the whole base
                ' is residual.
                Dim ultimoValor As Decimal = 0
                If obj.FaixasAnterioresInss.Any Then
                    ultimoValor = obj.FaixasAnterioresInss.Last.vlFinalIntervalo
                End If

                Dim valorResidual = valorBase - ultimoValor
                Dim valorDesconto = valorResidual * (obj.FaixaInss.pcEmpregado / 100)
                ' Passing the residual makes the memory entry record the partial amount and mark
                ' it as incomplete.
                AdicionarHistoricoCalculo(obj, obj.FaixaInss, valorResidual, valorDesconto)

                obj.ValorDesconto = (somaDescontoFaixasAnt + valorDesconto).Truncar(2)
            End If
        End If

        If contribuinteIndividual Then
            obj.AliquotaEfetivaCompleta = AliquotaContribuinteIndividual
            obj.AliquotaEfetiva = AliquotaContribuinteIndividual
        ElseIf EhTetoInss(valorBase) Then
            ' At the ceiling the divisor is the top band's end rather than the base, so the rate
            ' stays fixed at 165 / 2000 = 8.25% for any larger base.
            obj.AliquotaEfetivaCompleta = (obj.ValorDesconto / obj.FaixaInss.vlFinalIntervalo) * 100
            obj.AliquotaEfetiva = obj.AliquotaEfetivaCompleta.ArredondamentoUniversal(2)
        Else
            ' E.g. 120 / 1500 * 100 = 8; the unrounded value is kept in AliquotaEfetivaCompleta.
            obj.AliquotaEfetivaCompleta = (obj.ValorDesconto / valorBase) * 100
            obj.AliquotaEfetiva = obj.AliquotaEfetivaCompleta.ArredondamentoUniversal(2)
        End If

        Return obj
    End Function

    Private Sub CarregarListaParametrosInss()
        Dim daoInss As New InssDAO()
        ListaParametrosInss = daoInss.ObterPorDtReferencia(DataReferencia).ToList
        CalcularPropriedadesInss()
    End Sub

    ''' <summary>
    ''' Walks the bands in list order, so the list must be ascending by vlFinalIntervalo. With a
    ''' zero starting record: band ending at 1000 (7.5%) gets start 0.01, span 1000, deduction 75
    ''' and accumulated 75. The next band, ending at 2000 (9%), gets start 1000.01, span 1000,
    ''' deduction 90 and accumulated 165.
    ''' </summary>
    Private Sub CalcularPropriedadesInss()
        Dim auxFaixaAnterior = New InssModel
        Dim primeiraFaixa = True
        For Each faixa In ListaParametrosInss
            If primeiraFaixa Then
                faixa.vlInicioIntervalo = 0.01D
            Else
                ' Each band starts one cent above the previous end, which is what
                ' ObterFaixasINSSParaValorBase matches the base against.
                faixa.vlInicioIntervalo = auxFaixaAnterior.vlFinalIntervalo + 0.01
            End If
            faixa.vlDesconto = ((faixa.vlFinalIntervalo - auxFaixaAnterior.vlFinalIntervalo) * (faixa.pcEmpregado / 100)).Truncar(2)
            faixa.vlSaldoFaixa = faixa.vlFinalIntervalo - auxFaixaAnterior.vlFinalIntervalo
            faixa.vlDescontoAcumulado = faixa.vlDesconto + auxFaixaAnterior.vlDescontoAcumulado

            auxFaixaAnterior = faixa
            primeiraFaixa = False
        Next
    End Sub

    Private Function UtilizarTabelaProgressiva() As Boolean
        Return DataReferencia >= DataInicioVigenciaRegraProgressiva
    End Function

#End Region

#Region "Metodos Publicos"

    Public Function CalcularInss(valorBase As Decimal, contribuinteIndividual As Boolean, valorBaseOutraEmp As Decimal) As InssCalculado
        ' A zero or negative base returns an empty result with no band, no date and no deduction.
        If valorBase <= 0 Then
            Return ObterObjetoPadraoInssCalculado(valorBase)
        ElseIf UtilizarTabelaProgressiva() Then
            Return CalcularUsandoRegraProgressiva(valorBase, contribuinteIndividual, valorBaseOutraEmp)
        Else
            Return CalcularUsandoRegraAntiga(valorBase, contribuinteIndividual)
        End If
    End Function

    Private Function ObterObjetoPadraoInssCalculado(valorBase As Decimal) As InssCalculado
        Dim obj As New InssCalculado(valorBase)

        If valorBase <= 0 Then
            obj.DataReferencia = Nothing
            obj.ValorDesconto = 0
            obj.AliquotaEfetiva = 0
            obj.FaixaInss = New InssModel
            obj.FaixasAnterioresInss = New List(Of InssModel)
        Else
            Dim faixas = ObterFaixasINSSParaValorBase(valorBase)

            obj.FaixaInss = faixas.Last
            obj.DataReferencia = obj.FaixaInss.dtReferencia
            ' Lower bands are chosen by sequence number, not by value range.
            obj.FaixasAnterioresInss = faixas.Where(Function(i) i.sqIntervalo < obj.FaixaInss.sqIntervalo).ToList()
        End If

        Return obj
    End Function

    Private Function ObterFaixasINSSParaValorBase(valorBase As Decimal) As List(Of InssModel)
        ' Keeps every band whose start is at or below the base, ordered by sqIntervalo, so the
        ' last one is the containing band; a base of 1500 keeps both example bands.
        Return ListaParametrosInss.Where(Function(i) valorBase >= i.vlInicioIntervalo).OrderBy(Function(x) x.sqIntervalo).ToList
    End Function

    Private Function EhTetoInss(valorBase As Decimal) As Boolean
        ' The ceiling is the largest band end whatever the list order, and a base exactly equal to
        ' it counts as at the ceiling.
        Dim tetoInss = ListaParametrosInss.OrderBy(Function(x) x.vlFinalIntervalo).Last.vlFinalIntervalo
        Return valorBase >= tetoInss
    End Function

    Private Sub AdicionarHistoricoCalculo(inssCalculado As InssCalculado, faixaInss As InssModel, Optional valorBaseResidual As Decimal = 0, Optional valorDesconto As Decimal = 0)
        ' Without a residual the entry holds the band's full span and deduction and is marked
        ' complete; with one it holds the residual and its deduction.
        inssCalculado.MemoriaDeCalculo.Add(New MemoriaCalculoInss(IIf(valorBaseResidual > 0, valorBaseResidual, faixaInss.vlSaldoFaixa),
                                                                  faixaInss.pcEmpregado,
                                                                  IIf(valorBaseResidual > 0, valorDesconto, faixaInss.vlDesconto),
                                                                  (valorBaseResidual = 0)))
    End Sub

    ''' <summary>
    ''' Records the given values as they are; it is used for individual contributors.
    ''' </summary>
    Private Sub AdicionarHistoricoCalculo(inssCalculado As InssCalculado, valorBase As Decimal, aliquota As Decimal, desconto As Decimal, completa As Boolean, Optional contribuinteIndividual As Boolean = False)
        inssCalculado.MemoriaDeCalculo.Add(New MemoriaCalculoInss(valorBase, aliquota, desconto, completa, contribuinteIndividual))
    End Sub

#End Region

End Class
