''' <summary>
''' Lookup items are read-only pairs of code and description, so implementations expose no
''' setters.
''' </summary>
Public Interface IConsultaLC


    ''' <summary>
    ''' Código do item da tabela
    ''' </summary>
    ReadOnly Property Codigo() As String

    ''' <summary>
    ''' Descrição do item de código que contém o código
    ''' </summary>
    ReadOnly Property Descricao() As String
End Interface
