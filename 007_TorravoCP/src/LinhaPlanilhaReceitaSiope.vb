''' <summary>
''' Holds one revenue line of a planilha: its natureza, the planilha id and three Decimal amounts,
''' each property passing straight through to its private field. Because it has no access modifier,
''' the class is Friend and visible only inside its own assembly.
''' </summary>
Class LinhaPlanilhaReceitaSiope
	''' <summary>
	''' This field starts as a new NaturezaReceitaSiope, so the getter returns an instance even
	''' before any assignment.
	''' </summary>
	Private glfNaturezaReceitaSiope As New NaturezaReceitaSiope
	Private glfIdPlanilha As Integer
	Private glfValorPrevisaoAtualizada As Decimal
	Private glfValorReceitasRealizadas As Decimal
	Private glfValorReceitasOrcadas As Decimal
	Public Property NaturezaReceitaSiope As NaturezaReceitaSiope
		Set(value As NaturezaReceitaSiope)
			glfNaturezaReceitaSiope = value
		End Set
		Get
			Return glfNaturezaReceitaSiope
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
	Public Property ValorPrevisaoAtualizada As Decimal
		Set(value As Decimal)
			glfValorPrevisaoAtualizada = value
		End Set
		Get
			Return glfValorPrevisaoAtualizada
		End Get
	End Property
	Public Property ValorReceitasRealizadas As Decimal
		Set(value As Decimal)
			glfValorReceitasRealizadas = value
		End Set
		Get
			Return glfValorReceitasRealizadas
		End Get
	End Property
	Public Property ValorReceitasOrcadas As Decimal
		Set(value As Decimal)
			glfValorReceitasOrcadas = value
		End Set
		Get
			Return glfValorReceitasOrcadas
		End Get
	End Property
End Class
