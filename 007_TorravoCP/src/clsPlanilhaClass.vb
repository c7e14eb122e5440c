' Implements the clsPlanilha contract for spreadsheet access: loading a file, counting and naming
' sheets, reading orientation, selecting a sheet by index or name, reading cell text and font
' size, and finishing. As written, the members contain no statements.
Option Strict Off
Option Explicit On

Public Class clsPlanilhaClass
	Implements clsPlanilha
	
	Public Sub Carrega(ByVal parArquivo As String) Implements clsPlanilha.Carrega
		
	End Sub
	
	Public Function TotalPlanilhas() As Short Implements clsPlanilha.TotalPlanilhas
		
	End Function
	
	Public Function NomePlanilha(ByVal parIndice As Short) As String Implements clsPlanilha.NomePlanilha
		
	End Function
	
	Public Function OrientacaoPlanilha(ByVal parIndice As Short) As Short Implements clsPlanilha.OrientacaoPlanilha
		
	End Function
	
	Public Sub SelecionaPlanilha(ByVal parIndice As Short) Implements clsPlanilha.SelecionaPlanilha
		
	End Sub
	
	Public Sub SelecionaPlanilhaPorNome(ByVal parNome As String) Implements clsPlanilha.SelecionaPlanilhaPorNome
		
	End Sub
	
	''' <summary>
	''' With an empty body, this returns Nothing for every row and column pair.
	''' </summary>
	Public Function ValorCelula(ByVal parLinha As Short, ByVal parColuna As Short) As String Implements clsPlanilha.ValorCelula
		
	End Function
	
	Public Function TamanhoFonteCelula(ByVal parLinha As Short, ByVal parColuna As Short) As Short Implements clsPlanilha.TamanhoFonteCelula
		
	End Function
	
	Public Sub Finaliza() Implements clsPlanilha.Finaliza
		
	End Sub
End Class
