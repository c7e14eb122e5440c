''' <summary>
''' Holds an Integer id, a description and a Short code, all read-only and fixed by the constructor.
''' </summary>
Public Class clsFuncaoBemPublicoTCE
	Public ReadOnly Property Id() As Integer
		Get
			Return _Id
		End Get
	End Property
	Private _Id As Integer

	Public ReadOnly Property Descricao() As String
		Get
			Return _Descricao
		End Get
	End Property
	Private _Descricao As String

	Public ReadOnly Property CodigoFuncaoTCE() As Short
		Get
			Return _CodigoFuncaoTCE
		End Get
	End Property
	Private _CodigoFuncaoTCE As Short

	''' <summary>
	''' Writes the backing fields directly, because the properties have no setters.
	''' </summary>
	Public Sub New(ByVal parId As Integer, ByVal parDescricao As String, ByVal parCodigoFuncaoTCE As Short)
        _Id = parId
        _Descricao = parDescricao
        _CodigoFuncaoTCE = parCodigoFuncaoTCE
	End Sub

End Class
