''' <summary>
''' Attribute that carries one Boolean flag, CampoChave, set through its constructor.
''' </summary>
Public Class AttributeCampoCombo
	Inherits Attribute

	Public Sub New(campoChave As Boolean)
		Me.CampoChave = campoChave
	End Sub

	Public CampoChave As Boolean
End Class
