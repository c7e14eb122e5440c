''' <summary>
''' Version step whose two update hooks, AtualizarGPG and AtualizarBaseEmpresa, do nothing.
''' </summary>
Public Class V5200118009
	Inherits clsVersaoBase

	Public Sub New()
		MyBase.New()

	End Sub

	Public Overrides Sub AtualizarGPG()
	End Sub

	Public Overrides Sub AtualizarBaseEmpresa()
	End Sub

End Class
