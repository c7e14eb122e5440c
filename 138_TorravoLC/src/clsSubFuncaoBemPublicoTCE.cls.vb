''' <summary>
''' Read-only holder for Id, Descricao and CodigoSubfuncaoTCE, assigned once by the constructor
''' through the backing fields of the read-only properties.
''' </summary>
Public Class clsSubFuncaoBemPublicoTCE

    Public ReadOnly Property Id As Integer
    Public ReadOnly Property Descricao As String
    Public ReadOnly Property CodigoSubfuncaoTCE As Short

    Public Sub New(parId As Integer, parDescricao As String, parCodigoSubfuncaoTCE As Short)
        _Id = parId
        _Descricao = parDescricao
        _CodigoSubfuncaoTCE = parCodigoSubfuncaoTCE
    End Sub

End Class
