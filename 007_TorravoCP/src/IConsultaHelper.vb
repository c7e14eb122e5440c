''' <summary>
''' Supplies a mask, a description field, a title and tree-view SQL; parId defaults to 0.
''' </summary>
Public Interface IConsultaHelper

    ReadOnly Property Mascara() As String

    ReadOnly Property CampoDescricao() As String

    ReadOnly Property Titulo() As String

    Function ObterConsultaSQLTreeView(Optional parId As Integer = 0) As String

End Interface
