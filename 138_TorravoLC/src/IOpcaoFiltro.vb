''' <summary>
''' Generic contract whose implementers take one item of type T through Adicionar.
''' </summary>
Public Interface IOpcaoFiltro(Of T)

    Sub Adicionar(pDado As T)

End Interface
