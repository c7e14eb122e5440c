' Declares this controller part's constructor, which passes the form to the base controller, along
' with a selection object, four empty-initialized strings and an event-bound button bar.
Option Strict Off
Option Explicit On

Imports GP.Comum


Imports SULibrary
Imports SUControls

Partial Public Class clrImprimeEntidadeExternaA
	Inherits SUControlador
	
	Public Sub New(ByVal parForm As ISUForm)
		MyBase.New(parForm)
	End Sub
	
	Dim dadosSelecaoFuncionario As Seleciona = New Seleciona
	
	Dim glfMascara As String = ""
	Dim glfLocal As String = ""
	Dim glfLotacaoAnterior As String = ""
	Dim glfLinha As String = ""

	''' <summary>
	''' WithEvents lets Handles clauses bind to this bar's events.
	''' </summary>
	Public WithEvents sbbButtonBar As ISUButtonBar
End Class
