' Flat data holder with no logic or validation. Codes are Int32, VlPiso and VlTeto are Decimal,
' and the Tp fields are free strings with no enum restricting their values.
Namespace GP.Dominio
Public Class VinculoEmpregaticioModel
    Public Property CdVinculoEmpregaticio As Int32
    Public Property DsVinculoEmpregaticio As String
    Public Property InFGTS As Int32
    Public Property CdVinculoRais As Int32
    Public Property TpFGTS As String
    Public Property TpINSS As String
    Public Property CdCategoriaTrabalhador As Int32
    Public Property CdDirf As Int32
    Public Property VlPiso As Decimal
    Public Property VlTeto As Decimal
    Public Property TpRegimeContrato As String
    Public Property CdCategoriaTrabalhador_eSocial As Int32
End Class
End Namespace
