' Makes the object description mandatory for every process type and keeps the base validation
' unchanged.
Imports [AS].Comum

Public Class clsDescricaoObjetoSPService
    Inherits clsDescricaoObjetoBaseService

    Protected Overrides Function CampoObrigatorio(tipoProcesso As modEnuProcessoLC.enuTipoProcesso) As Boolean
        Return True
    End Function
End Class
