''' <summary>
''' Plain data holder for one pay item on a financial record: the item code, its TipoVerba
''' classification and a monthly Decimal amount, with no validation in any setter.
''' </summary>
Public Class VerbaFichaFinanceira

#Region "Propriedades"

    Private _Verba As Integer
    Public Property Verba As Integer
        Get
            Return _Verba
        End Get
        Set(value As Integer)
            _Verba = value
        End Set
    End Property

    Private _TipoVerba As Enums.TipoVerba
    Public Property TipoVerba As Enums.TipoVerba
        Get
            Return _TipoVerba
        End Get
        Set(value As Enums.TipoVerba)
            _TipoVerba = value
        End Set
    End Property

    Private _ValorMensal As Decimal
    Public Property ValorMensal As Decimal
        Get
            Return _ValorMensal
        End Get
        Set(value As Decimal)
            _ValorMensal = value
        End Set
    End Property

#End Region

End Class
