''' <summary>
''' Pairs an exercise with its valorRCL amount. Each is kept in a private field behind a property
''' that reads and writes it with no checks.
''' </summary>
Public Class clsMG_EvolucaoRCL

    Private _Exercicio As Integer
    Public Property Exercicio() As Integer
        Get
            Return _Exercicio
        End Get
        Set(ByVal value As Integer)
            _Exercicio = value
        End Set
    End Property


    Private _valorRCL As Decimal
    Public Property valorRCL() As Decimal
        Get
            Return _valorRCL
        End Get
        Set(ByVal value As Decimal)
            _valorRCL = value
        End Set
    End Property

End Class
