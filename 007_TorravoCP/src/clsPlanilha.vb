' Spreadsheet reader contract over Excel interop: load a file, count and select sheets by index or
' name, read a cell's text and font size, and finish through Finaliza.
Imports Microsoft.Office.Interop.Excel

<VBLibrary.VB6Annotation(UseClassSuffix:=True)>
Public Interface clsPlanilha

    Sub Carrega(ByVal parArquivo As String)

    Function TotalPlanilhas() As Short

    Function NomePlanilha(ByVal parIndice As Short) As String

    Function OrientacaoPlanilha(ByVal parIndice As Short) As Short

    Sub SelecionaPlanilha(ByVal parIndice As Short)

    Sub SelecionaPlanilhaPorNome(ByVal parNome As String)

    Function ValorCelula(ByVal parLinha As Short, ByVal parColuna As Short) As String

    Function TamanhoFonteCelula(ByVal parLinha As Short, ByVal parColuna As Short) As Short

    Sub Finaliza()

End Interface
