' Disposable import contract over clsContainer data; the table adjustment takes its container
' ByRef, so the caller's reference may be replaced.
Imports VBLibrary
Imports SULibrary

Public Interface IOrdemCronologicaImportacaoServico
    Inherits IDisposable

    Function CarregarIdOrdemCronologica(ByVal parDadosArquivo As clsContainer, ByVal parDataBasePPA As DAODatabase) As Boolean
    Function AjustarIdOrdemCronologicaTabelasAuxiliares(ByVal parTabela As String, ByRef parContainer As clsContainer) As Boolean
End Interface
