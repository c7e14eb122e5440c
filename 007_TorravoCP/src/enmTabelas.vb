''' <summary>
''' Os campos da lista de tabelas da exportação/importação (glfListaTabelas de clsAtualizaInformacoes,
''' que modExportaDados percorre), pelos nomes com que as rotinas os leem.
''' </summary>
Public NotInheritable Class enmTabelas
    Public Const nmTabela As String = "nmTabela"
    Public Const idDataBase As String = "idDataBase"
End Class
