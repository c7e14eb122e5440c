''' <summary>
''' The kind of institution of a managing unit (UNIDADEGESTORA.idTipoInstituicao) that
''' funRetornaTipoUG reads: 1 the one whose expenses may be of any of the user's permitted units.
''' </summary>
Public Enum TipoInstituicao
    ComUnidasdeGestora = 1
End Enum
