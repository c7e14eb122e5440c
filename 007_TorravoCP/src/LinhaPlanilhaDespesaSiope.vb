''' <summary>
''' Holds one expense line of a planilha: its natureza, the planilha id, five Decimal amounts, the
''' ensino or Fundeb flag and an ensino subgroup id. Every property reads and writes its private
''' field directly, with no validation or derived value.
''' </summary>
Public Class LinhaPlanilhaDespesaSiope

	''' <summary>
	''' This field starts as a new NaturezaDespesaSiope, so the getter returns an instance before
	''' any assignment unless Nothing is set.
	''' </summary>
	Private glfNaturezaDespesaSiope As New NaturezaDespesaSiope
	Private glfIdPlanilha As Integer
	''' <summary>
	''' Decimal fields default to 0, so any amount never assigned reads as zero.
	''' </summary>
	Private glfValorDotacaoAtualizada As Decimal
	Private glfValorDespesasEmpenhadas As Decimal
	Private glfValorDespesasLiquidadas As Decimal
	Private glfValorDespesasPagas As Decimal
    Private glfValorDespesasOrcadas As Decimal

    Private glfTipoEnsinoFundeb As Boolean
    ''' <summary>
    ''' This id defaults to 0 when never set, and nothing in this class ties it to TipoEnsinoFundeb.
    ''' </summary>
    Private glfidTipoEnsinoSubgrupo As Integer

    Public Property NaturezaDespesaSiope As NaturezaDespesaSiope
		Set(value As NaturezaDespesaSiope)
			glfNaturezaDespesaSiope = value
		End Set
		Get
			Return glfNaturezaDespesaSiope
		End Get
	End Property

    ''' <summary>
    ''' Define se a despesa é do tipo ensino ou Fundeb
    ''' </summary>
    Public Property TipoEnsinoFundeb As Boolean
        Set(value As Boolean)
            glfTipoEnsinoFundeb = value
        End Set
        Get
            Return glfTipoEnsinoFundeb
        End Get
    End Property
    Public Property ValorDotacaoAtualizada As Decimal
		Set(value As Decimal)
			glfValorDotacaoAtualizada = value
		End Set
		Get
			Return glfValorDotacaoAtualizada
		End Get
	End Property
	Public Property ValorDespesasEmpenhadas As Decimal
		Set(value As Decimal)
			glfValorDespesasEmpenhadas = value
		End Set
		Get
			Return glfValorDespesasEmpenhadas
		End Get
    End Property
    Public Property ValorDespesasOrcadas As Decimal
        Set(value As Decimal)
            glfValorDespesasOrcadas = value
        End Set
        Get
            Return glfValorDespesasOrcadas
        End Get
    End Property
    Public Property ValorDespesasLiquidadas As Decimal
		Set(value As Decimal)
			glfValorDespesasLiquidadas = value
		End Set
		Get
			Return glfValorDespesasLiquidadas
		End Get
	End Property
	Public Property ValorDespesasPagas As Decimal
		Set(value As Decimal)
			glfValorDespesasPagas = value
		End Set
		Get
			Return glfValorDespesasPagas
		End Get
	End Property
	Public Property IdPlanilha As Integer
		Set(value As Integer)
			glfIdPlanilha = value
		End Set
		Get
			Return glfIdPlanilha
		End Get
    End Property
    Public Property idTipoEnsinoSubgrupo As Integer
        Set(value As Integer)
            glfidTipoEnsinoSubgrupo = value
        End Set
        Get
            Return glfidTipoEnsinoSubgrupo
        End Get
    End Property
End Class
