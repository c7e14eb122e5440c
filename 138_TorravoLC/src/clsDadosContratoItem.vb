''' <summary>
''' Holds unit, year and number as public fields, with display formatting and field-by-field
''' comparison.
''' </summary>
Public Class clsDadosContratoItem

	Public cdUG As Integer

	Public Ano As Integer

	Public Numero As Integer

    Public Sub New()
    End Sub

    Public Function GetDisplayText() As String
		' Numero 7, Ano 3 and cdUG 2 give "7/3 (UG 2)".
		Return String.Format("{0}/{1} (UG {2})", Numero, Ano, cdUG)
	End Function

	Public Function IsEquals(obj As clsDadosContratoItem) As Boolean
        Return obj.cdUG = cdUG AndAlso obj.Ano = Ano AndAlso obj.Numero = Numero
    End Function

End Class
