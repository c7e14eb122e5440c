' Tests for CalculadorINSS using two band tables built by Faixas. Under the progressive table,
' each band's rate applies only to the slice of salary inside it. Under the older table, one
' band's rate applies to the whole salary up to the last band's end. Each case checks the total
' discount, the per-band memory, the effective rate or the ceiling, and the constructor's checks
' on the list.
Imports GP.Calculo
Imports GP.Dominio.DataModels
Imports GP.Extensoes
Imports Xunit

Namespace Testes.GPCalculo

    ''' <summary>The INSS contribution on a salary, with the month's bands given as the rows of the
    ''' INSS table come (in sqIntervalo order, each with its end and the employee's rate).</summary>
    Public Class CalculadorINSSTestes

        ''' <summary>The progressive table of May 2023.</summary>
        Private Shared Function Faixas2023() As List(Of InssModel)
            Return Faixas(#5/1/2023#, {1320D, 7.5D}, {2571.29D, 9D}, {3856.94D, 12D}, {7507.49D, 14D})
        End Function

        ''' <summary>The table of 2019, before the progressive rule (March 2020).</summary>
        Private Shared Function Faixas2019() As List(Of InssModel)
            Return Faixas(#1/1/2019#, {1751.81D, 8D}, {2919.72D, 9D}, {5839.45D, 11D})
        End Function

        Private Shared Function Faixas(mes As Date, ParamArray faixa As Decimal()()) As List(Of InssModel)
            ' Each inner array is {band end, employee rate}. The array position i becomes
            ' sqIntervalo i + 1, and every band gets the same reference month.
            Return faixa.Select(Function(f, i) New InssModel With {.dtReferencia = mes, .sqIntervalo = i + 1, .vlFinalIntervalo = f(0), .pcEmpregado = f(1)}).ToList()
        End Function

        <Theory>
        <InlineData(1000, 75, 1)>
        <InlineData(3000, 263.05, 3)>
        <InlineData(7507.49, 876.95, 4)>
        <InlineData(10000, 876.95, 4)>
        Public Sub RegraProgressivaCobraCadaFaixaSobreSuaParteAteOTeto(salario As Decimal, desconto As Decimal, faixasUsadas As Integer)
            ' 3000: 99.00 + 112.61 (the full bands) + (3000 - 2571.29) x 12% = 263.0552, truncated.
            Dim inss = New CalculadorINSS(Faixas2023()).CalcularInss(salario, False, 0)
            ' 7507.49 and 10000 give the same discount, so nothing is charged above the last band.
            Assert.Equal(desconto, inss.ValorDesconto)
            Assert.Equal(faixasUsadas, inss.MemoriaDeCalculo.Count)
            ' The band discounts are summed and then truncated to 2 decimals, which must equal the
            ' total.
            Assert.Equal(inss.ValorDesconto, inss.MemoriaDeCalculo.Sum(Function(m) m.Desconto).Truncar(2))
        End Sub

        <Fact>
        Public Sub RegraProgressivaMostraAMemoriaEAAliquotaEfetiva()
            Dim inss = New CalculadorINSS(Faixas2023()).CalcularInss(3000, False, 0)
            ' 263.05/3000 = 8.768%, shown as 8.77. The last band is partial, with a base of 3000 −
            ' 2571.29 = 428.71.
            Assert.Equal(8.77D, inss.AliquotaEfetiva)
            Assert.Equal({True, True, False}, inss.MemoriaDeCalculo.Select(Function(m) m.Completa))
            Assert.Equal(428.71D, inss.MemoriaDeCalculo.Last.Base)
            Assert.EndsWith("R$  263,05", inss.MemoriaDeCalculoStr)
        End Sub

        <Theory>
        <InlineData(1500, 120)>
        <InlineData(2000, 180)>
        <InlineData(7000, 642.33)>
        Public Sub RegraAntigaCobraAAliquotaDaFaixaSobreTodoOSalario(salario As Decimal, desconto As Decimal)
            ' Above the ceiling, the base is the last band's end: 5839.45 x 11%.
            Dim inss = New CalculadorINSS(Faixas2019()).CalcularInss(salario, False, 0)
            ' 1500 falls in the first band, giving 1500 × 8% = 120. 2000 falls in the second,
            ' giving 2000 × 9% = 180.
            Assert.Equal(desconto, inss.ValorDesconto)
        End Sub

        <Theory>
        <InlineData(True, 3000, 330)>
        <InlineData(True, 9000, 825.82)>
        <InlineData(False, 3000, 330)>
        Public Sub ContribuinteIndividualPagaOnzePorCentoAteOTeto(progressiva As Boolean, salario As Decimal, desconto As Decimal)
            Dim calculador = New CalculadorINSS(If(progressiva, Faixas2023(), Faixas2019()))
            ' The True argument applies a flat 11% up to the ceiling. 9000 on the progressive
            ' table gives 7507.49 × 11% = 825.8239, which shows as 825.82.
            Dim inss = calculador.CalcularInss(salario, True, 0)
            Assert.Equal(desconto, inss.ValorDesconto)
            Assert.Equal(11D, inss.AliquotaEfetiva)
        End Sub

        <Fact>
        Public Sub TetoDeCadaRegra()
            Assert.Equal(876.95D, New CalculadorINSS(Faixas2023()).ValorTetoInss)
            ' Under the older rule the ceiling stays unrounded at 5839.45 × 11%, while the
            ' discount for 7000 shows 642.33.
            Assert.Equal(642.3395D, New CalculadorINSS(Faixas2019()).ValorTetoInss)
        End Sub

        <Fact>
        Public Sub SalarioZeroNaoTemDesconto()
            Dim inss = New CalculadorINSS(Faixas2023()).CalcularInss(0, False, 0)
            Assert.Equal(0D, inss.ValorDesconto)
            Assert.Empty(inss.MemoriaDeCalculo)
        End Sub

        <Fact>
        Public Sub ListaDeFaixasInvalidaERecusada()
            Dim misturada = Faixas2023()
            ' A band from another month makes the constructor fail with this message. An empty
            ' list gives ArgumentException and Nothing gives ArgumentNullException.
            misturada(3).dtReferencia = #6/1/2023#
            Assert.Equal("Os parametros de INSS não podem conter registros de diferentes competencias.",
                         Assert.Throws(Of ArgumentException)(Function() New CalculadorINSS(misturada)).Message)
            Assert.Throws(Of ArgumentException)(Function() New CalculadorINSS(New List(Of InssModel)))
            Assert.Throws(Of ArgumentNullException)(Function() New CalculadorINSS(CType(Nothing, List(Of InssModel))))
        End Sub

    End Class

End Namespace
