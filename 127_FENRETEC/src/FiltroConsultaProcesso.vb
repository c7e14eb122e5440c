''' <summary>
''' Bundles query criteria. UnidadeGestora is nullable, so it may stay unset, and ListaModalidades
''' stays Nothing until a caller assigns a list.
''' </summary>
Public Class FiltroConsultaProcesso

    Public Property UnidadeGestora As Nullable(Of Short)
    Public Property AnoExercicio As Short
    Public Property DataInicio As DateTime
    Public Property DataFim As DateTime
    Public Property ListaModalidades As List(Of ModalidadeFENRETEC)
    Public Property CodigoUsuario As Integer

    Public Property CodigoUnidadeGestoraTce As String
    Public Property GerarDispensaPorLimiteSemContrato As Boolean

End Class
