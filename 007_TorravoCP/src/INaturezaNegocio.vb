''' <summary>
''' Wraps a Natureza with its parent and related entries, initialised for a validity date.
''' </summary>
Public Interface INaturezaNegocio

    Function Inicializar(ByVal parDataVigencia As Date) As Boolean

    ReadOnly Property NaturezaPai() As INaturezaNegocio
    ReadOnly Property Natureza() As Natureza
    ReadOnly Property NaturezasRelacionadas() As Collection

End Interface
