''' <summary>
''' This class is not marked Serializable, so it cannot sit inside a binary-serialized contract
''' model.
''' </summary>
Public Class TipoDocumentoFinanceiroViewModel
    Public Property Id As Integer 'Código de Entidade
    Public Property Codigo As Integer 'Código de Tipo de Documento Financeiro
    Public Property Descricao As String
End Class
