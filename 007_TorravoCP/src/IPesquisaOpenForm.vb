''' <summary>
''' Lets a form receive the search object and its arguments.
''' </summary>
Public Interface IPesquisaOpenForm

    Sub SetParams(parPesquisa As clsPesquisa, parArgs As Object)
End Interface
