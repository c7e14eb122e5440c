' Subclass that keeps every repository entry, including Chamamento Público, through an empty
' TrataLista, and answers the code-based Chamamento check by comparing both codes.
Imports [AS].GridPaginada


Public Class clsTipoProcessoRSService

    Inherits clsTipoProcessoBaseService

    Protected Overrides Sub TrataLista(ByRef pLista As System.Collections.Generic.List(Of clsTipoProcessoObject))

    End Sub
    Public Overloads Overrides Function IsChamamentoPublicoCredenciamento(ByVal pCodigoTipoProcesso As Short, ByVal pCodigoTipoModalidade As Short) As Boolean
        Return pCodigoTipoProcesso = enuTipoProcesso.Inexigibilidade And pCodigoTipoModalidade = enuTipoModalidade.ChamamentoPublico
    End Function

End Class
