''' <summary>
'''  Visão do DTO Componente Fiscal
''' </summary>
Public Class ComponenteFiscalDTO

    Private _CODIGO_COMPONENTE As Integer
    Private _VALOR_COMPONENTE As Decimal


    Public Property CODIGO_COMPONENTE() As Integer
        Get
            Return Me._CODIGO_COMPONENTE
        End Get
        Set(value As Integer)
            Me._CODIGO_COMPONENTE = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as Decimal, so base-10 fractions are kept exactly.
    ''' </summary>
    Public Property VALOR_COMPONENTE() As Decimal
        Get
            Return Me._VALOR_COMPONENTE
        End Get
        Set(value As Decimal)
            Me._VALOR_COMPONENTE = value
        End Set
    End Property

    ''' <summary>
    ''' Construtor da Classe ComponenteFiscalDto.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The valor parameter is an Integer and is widened to Decimal on assignment, so this overload
    ''' can only set whole amounts. Set VALOR_COMPONENTE directly for fractional values.
    ''' </summary>
    Public Sub New(codigo As Integer, valor As Integer)
        Me.CODIGO_COMPONENTE = codigo
        Me.VALOR_COMPONENTE = valor
    End Sub
End Class
