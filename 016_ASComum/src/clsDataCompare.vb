''' <summary>
''' Compares two ordered lists of label/value pairs position by position. clsDataCompare_Campos
''' collects the pairs, and clsDataCompare's constructor records each position whose values differ;
''' IsIgual is True when nothing was recorded. Both lists must be filled with the same labels in the
''' same order, or the constructor throws.
''' </summary>
Public Class clsDataCompare_Campos

	Public LstData As New List(Of KeyValuePair(Of String, Object))

	Public Sub Add(label As String, data As Object)
		If String.IsNullOrEmpty(label) Then
			Throw New Exception("Label em branco")
		End If
		LstData.Add(New KeyValuePair(Of String, Object)(label, data))
	End Sub

End Class
Public Class clsDataCompare

	Public Class clsItemDif
		Public Nome As String
		Public Valor1 As Object
		Public Valor2 As Object
	End Class

	Public ItensDiferentes As New List(Of clsItemDif)
	Public ReadOnly Property IsIgual As Boolean
		Get
			Return Not ItensDiferentes.Any
		End Get
	End Property

	Public Sub New(d1 As clsDataCompare_Campos, d2 As clsDataCompare_Campos)
		Dim campoD1 As KeyValuePair(Of String, Object)
		Dim campoD2 As KeyValuePair(Of String, Object)
		' Positions are matched by index, not by label, so a length mismatch cannot be lined up
		' and is rejected before anything is compared.
		If d1.LstData.Count <> d2.LstData.Count Then
			Throw New Exception("As listas de dados não contém o mesmo número de elementos")
		End If
		'Compara linear pois suportamos dois dados com a mesma label
		For i As Integer = 0 To d1.LstData.Count - 1
			campoD1 = d1.LstData(i)
			campoD2 = d2.LstData(i)
			If campoD1.Key <> campoD2.Key Then
				Throw New Exception("Comparação de dados com campos não sincronizados")
			Else
				' Object.Equals treats two Nothing values as equal and compares boxed values by
				' both type and value, so Integer 1 against Long 1 counts as a difference.
				If Not Object.Equals(campoD1.Value, campoD2.Value) Then
					Dim itemDif As New clsItemDif
					itemDif.Nome = campoD1.Key
					itemDif.Valor1 = campoD1.Value
					itemDif.Valor2 = campoD2.Value
					ItensDiferentes.Add(itemDif)
				End If
			End If
		Next
	End Sub


End Class
