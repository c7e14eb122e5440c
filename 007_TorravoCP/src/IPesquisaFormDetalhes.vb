''' <summary>
''' Detail panel contract: clear the panel, or refresh it from a data container.
''' </summary>
Public Interface IPesquisaFormDetalhes

    Sub Limpa()

    Sub AtualizaDados(parContainerDados As SULibrary.clsContainer, isMultiSelect As Boolean, Optional parTotalizar As Boolean = True)


End Interface
