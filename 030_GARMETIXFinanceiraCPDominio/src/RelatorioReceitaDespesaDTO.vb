' Data-transfer classes that carry rows for financial reports on revenue, expenditure, floating
' debt and resource-source checks. They hold values and compute nothing except the two ToString
' overrides. Callers fill each class through auto-properties. The two annex-12 row types give most
' properties a DataMember name, such as vlOrcadoAno, that differs from the property name, and they
' offer a short constructor for rows that carry only a label and a description. Instances share no
' state, and no call order is required.
Imports System.Runtime.Serialization
''' <summary>
''' An expenditure row: eight Nivel integers, a SubFuncao integer, a description and five Decimal
''' amounts, plus Saldo and Negrito, which have no DataMember name.
''' </summary>
Public Class RelAnexo12DespesaDTO

    ''' <summary>
    ''' Linha has no DataMember name and is left out of ToString, so it is visible only where
    ''' callers read it directly.
    ''' </summary>
    Public Property Linha As String
    <DataMember(Name:="Nivel1")> Public Property Nivel1 As Integer
    <DataMember(Name:="Nivel2")> Public Property Nivel2 As Integer
    <DataMember(Name:="Nivel3")> Public Property Nivel3 As Integer
    <DataMember(Name:="Nivel4")> Public Property Nivel4 As Integer
    <DataMember(Name:="Nivel5")> Public Property Nivel5 As Integer
    <DataMember(Name:="Nivel6")> Public Property Nivel6 As Integer
    <DataMember(Name:="Nivel7")> Public Property Nivel7 As Integer
    <DataMember(Name:="Nivel8")> Public Property Nivel8 As Integer
    <DataMember(Name:="cdSubFuncao")> Public Property SubFuncao As Integer
    <DataMember(Name:="dsCatEconomica")> Public Property DescricaoCategoria As String
    <DataMember(Name:="vlOrcadoInicial")> Public Property DotacaoInicial As Decimal
    <DataMember(Name:="vlOrcadoAno")> Public Property DotacaoAtualizada As Decimal
    <DataMember(Name:="vlEmpenhadoAno")> Public Property DespesasEmpenhadas As Decimal
    <DataMember(Name:="vlLiquidadoAno")> Public Property DespesasLiquidadas As Decimal
    <DataMember(Name:="vlDespesaPagaAno")> Public Property DespesasPagas As Decimal
    ''' <summary>
    ''' Saldo is never computed here; it stays zero unless a caller assigns it.
    ''' </summary>
    Public Property Saldo As Decimal
    Public Property Negrito As Boolean


    ''' <summary>
    ''' Leaves every Integer and Decimal at zero, the strings at Nothing and Negrito at False.
    ''' </summary>
    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' Sets only the label, the description and Negrito, so every Nivel, SubFuncao and amount stays
    ''' zero; for example, New("1", "Despesas", True) prints zeros for all its values.
    ''' </summary>
    Public Sub New(ByVal Linha As String, ByVal DescricaoCategoria As String, Optional ByVal Negrito As Boolean = False)
        Me.Linha = Linha
        Me.DescricaoCategoria = DescricaoCategoria
        Me.Negrito = Negrito
    End Sub

    ''' <summary>
    ''' Lists seventeen values in declaration order, skipping Linha; the label CatEconomica prints
    ''' DescricaoCategoria. Any edit must keep each placeholder index matched to its argument
    ''' position.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("Nivel1: {0},  Nivel2: {1}, Nivel3: {2}, Nivel4: {3}, Nivel5: {4}, Nivel6: {5}, Nivel7: {6}, Nivel8: {7}, SubFuncao: {8}, CatEconomica: {9}, DotacaoInicial: {10}, DotacaoAtualizada: {11}, DespesasEmpenhadas: {12}, DespesasLiquidadas: {13}, DespesasPagas: {14}, Saldo: {15}, Negrito: {16} ", Nivel1, Nivel2, Nivel3, Nivel4, Nivel5, Nivel6, Nivel7, Nivel8, SubFuncao, DescricaoCategoria, DotacaoInicial, DotacaoAtualizada, DespesasEmpenhadas, DespesasLiquidadas, DespesasPagas, Saldo, Negrito)
    End Function

End Class

''' <summary>
''' Revenue counterpart of the expenditure row, with forecast, collected and correction amounts in
''' place of the expenditure amounts, and without SubFuncao.
''' </summary>
Public Class RelAnexo12ReceitaDTO

    Public Property Linha As String
    <DataMember(Name:="Nivel1")> Public Property Nivel1 As Integer
    <DataMember(Name:="Nivel2")> Public Property Nivel2 As Integer
    <DataMember(Name:="Nivel3")> Public Property Nivel3 As Integer
    <DataMember(Name:="Nivel4")> Public Property Nivel4 As Integer
    <DataMember(Name:="Nivel5")> Public Property Nivel5 As Integer
    <DataMember(Name:="Nivel6")> Public Property Nivel6 As Integer
    <DataMember(Name:="Nivel7")> Public Property Nivel7 As Integer
    <DataMember(Name:="Nivel8")> Public Property Nivel8 As Integer
    <DataMember(Name:="dsCatEconomica")> Public Property DescricaoCategoria As String
    <DataMember(Name:="vlPrevisaoInicial")> Public Property PrevisaoInicial As Decimal
    <DataMember(Name:="vlPrevistaAno")> Public Property PrevisaoAtualizada As Decimal
    <DataMember(Name:="vlArrecadadoBim")> Public Property ArrecadadoBim As Decimal
    <DataMember(Name:="vlArrecadadoAno")> Public Property ReceitaRealizada As Decimal
    <DataMember(Name:="vlCorrecao")> Public Property Correcao As Decimal
    Public Property Saldo As Decimal
    Public Property Negrito As Boolean


    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' As in the expenditure row, only the label, the description and Negrito are set, and all
    ''' numbers stay zero.
    ''' </summary>
    Public Sub New(ByVal Linha As String, ByVal DescricaoCategoria As String, Optional ByVal Negrito As Boolean = False)
        Me.Linha = Linha
        Me.DescricaoCategoria = DescricaoCategoria
        Me.Negrito = Negrito
    End Sub

    ''' <summary>
    ''' Arguments do not follow declaration order: ReceitaRealizada prints before ArrecadadoBim, and
    ''' Saldo before Correcao. The labels PrevistaAno and ValorCorrecao print PrevisaoAtualizada and
    ''' Correcao, so a change must keep each {n} matched to its argument.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("Nivel1: {0},  Nivel2: {1}, Nivel3: {2}, Nivel4: {3}, Nivel5: {4}, Nivel6: {5}, Nivel7: {6}, Nivel8: {7}, CatEconomica: {8}, PrevisaoInicial: {9}, PrevistaAno: {10}, ReceitaRealizada: {11}, ArrecadadoBim: {12}, Saldo: {13}, ValorCorrecao: {14}, Negrito: {15} ", Nivel1, Nivel2, Nivel3, Nivel4, Nivel5, Nivel6, Nivel7, Nivel8, DescricaoCategoria, PrevisaoInicial, PrevisaoAtualizada, ReceitaRealizada, ArrecadadoBim, Saldo, Correcao, Negrito)
    End Function

End Class

'Modulos Patrimonio Contabil-->Relatorios Extra-Contabeis
Public Class RelatorioReceitaDespesaDTO

    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' A flat row keyed by the unidade gestora, fonte de recurso and complemento fields, holding
    ''' Decimal receipt and expenditure amounts; no serialization names are set.
    ''' </summary>
    Public Property cdUnidadeGestora() As Integer
    Public Property dsUnidadeGestora() As String
    Public Property cdFonteRecurso() As Integer
    Public Property idComplemento() As Integer
    Public Property cdComplemento() As Integer
    Public Property dsComplemento() As String
    Public Property vlPrevisaoAtualizadaReceita() As Decimal
    Public Property vlArrecadacaoReceitaBruta() As Decimal
    Public Property vlDeducaoReceita() As Decimal
    Public Property vlDotacaoAtualizada() As Decimal
    Public Property vlEmpenhadoLiquido() As Decimal
    Public Property vlLiquidadoLiquido() As Decimal
    Public Property vlTotalPago() As Decimal

End Class

Public Class RelatorioDividaFlutuanteDTO

    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' inTipoRegistro is a plain Integer, and nothing here restricts which values it may take.
    ''' </summary>
    Public Property inTipoRegistro() As Integer
    Public Property dsTitulos() As String
    Public Property vlSaldoAnterior() As Decimal
    Public Property vlInscricao() As Decimal
    Public Property vlBaixaPagamento() As Decimal
    Public Property vlBaixaCancelamento() As Decimal
    Public Property vlTransfInscricao() As Decimal
    Public Property vlTransfBaixa() As Decimal
    Public Property vlSaldoExercicioSeguinte() As Decimal

End Class

Public Class RelConferenciaFonteRecursosRSDTO

    Public Sub New()
        MyBase.new()
    End Sub

    Public Property cdUnidadeGestora() As Integer
    ''' <summary>
    ''' dtAnoEmissao is a Short, unlike the Integer fields around it.
    ''' </summary>
    Public Property dtAnoEmissao() As Short
    Public Property nrEmpenho() As Integer
    Public Property cdFonteRecurso() As Integer
    ''' <summary>
    ''' The amounts in this class are Double rather than the Decimal used by the other report rows,
    ''' so sums built from them are subject to binary rounding.
    ''' </summary>
    Public Property vlBancoCaixa_A() As Double
    Public Property vlDemaisAtivos_B() As Double
    Public Property vlTotalAtivoFinanceiro_C() As Double
    Public Property vlALiquidar_D() As Double
    Public Property vlAPagar_E() As Double
    Public Property vlConsignacao_F() As Double
    Public Property vlDemaisPassivos_G() As Double
    Public Property vlTotalPassivoFinanceiro_H() As Double
    Public Property vlSuperavitDeficitFinanceiro_I() As Double
    Public Property vlEmLiquidacao() As Double
    Public Property vlAPagar() As Double

End Class
