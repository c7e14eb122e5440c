''' <summary>
''' Groups the physical targets achieved in one year of a plan cycle, and each MetaFisicaDTO gives
''' an action code, action type, unit description and Decimal quantity.
''' </summary>
Public Class MetafisicaRealizadaDTO

    Public Sub New()

    End Sub

    Public Property anoInicioPPA As Integer
    Public Property anoRealizacao As Integer
    ''' <summary>
    ''' The constructor does not create this list, so it is Nothing until assigned.
    ''' </summary>
    Public Property metasFisicas As List(Of MetaFisicaDTO)

End Class

Public Class MetaFisicaDTO

    Public Sub New()

    End Sub

    Public Property codigoAcao As Integer
    Public Property descricaoUnidadeMedida As String
    Public Property quantidadeUnidadeMedida As Decimal
    Public Property tipoAcao As Integer

End Class
