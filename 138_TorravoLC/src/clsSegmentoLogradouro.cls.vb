''' <summary>
''' Read-only holder for Numero, Descricao and Cep, set once by the constructor through the backing
''' fields of its read-only auto-properties.
''' </summary>
Public Class clsSegmentoLogradouro

    Public ReadOnly Property Numero As Short
    Public ReadOnly Property Descricao As String
    Public ReadOnly Property Cep As String

    Public Sub New(parNumero As Short, parDescricao As String, parCep As String)
        _Numero = parNumero
        _Descricao = parDescricao
        _Cep = parCep
    End Sub

End Class
