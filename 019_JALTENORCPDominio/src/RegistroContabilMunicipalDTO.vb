''' <summary>
''' Carries a single year-month value for a set of municipal accounting records, stored as a Short.
''' </summary>
Public Class RegistroContabilMunicipalDTO
    Public Property ANO_MES_REGISTROS As Short
    Public Sub New()

    End Sub
    Public Sub New(ByVal anoMes As Short)
        Me.ANO_MES_REGISTROS = anoMes
    End Sub

End Class
