' Partial controller class, derived from SUControlador, holding one-character fixed-length state
' fields, a routine that zeroes negative monthly amounts, and a day/month/hours structure.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports GP
Partial Public Class clrAtualizacaoRotinas
	Inherits SUControlador
Private dadosSelecaoFuncionario As Seleciona = New Seleciona()
Private locOperacao As VB6FixedString = New VB6FixedString(1)
Private LocInTransfer As VB6FixedString = New VB6FixedString(1)

Private locTpCategoria As VB6FixedString = New VB6FixedString(1)

    Public WithEvents cmdCancela As SUControls.ISUCommandButton

Private Function funAjustaValorRemuneracaoRais() As Object 'Caso seja valor negativo(referente ao processo de cálculo) gravado de base para a Rais
		' Months 1 to 12 are changed in place; a value of -150 becomes 0, while zero or positive
		' values stay as they are.
		For i As Short = 1 To 12
			If LocVlVerbaMes(i) < 0 Then
				LocVlVerbaMes(i) = 0
			End If
		Next

	End Function
Friend Structure locTipoEscalas
	Dim Dia As Short
	Dim mes As Short
	Dim qtHorasDia As Double
End Structure
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub
End Class
