' Search input contract: initialise it from filters and configuration, then build SQL and display
' text for each control.
Imports SULibrary

Public Interface IPesquisaInput
    Sub Inicializa(parPesquisaFiltros As clsPesquisaFiltros, parInputConfig As clsContainer)
    Function ReturnSQL(parItem As System.Windows.Forms.Control) As String
    Function GetFilterText(ByVal parItem As System.Windows.Forms.Control) As String
    Sub Limpa()
End Interface
