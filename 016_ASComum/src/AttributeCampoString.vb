''' <summary>
''' Attribute carrying one Boolean flag, GravaValorNulo, which is fixed when the attribute is
''' applied and read back through reflection.
''' </summary>
Public Class AttributeCampoString
    Inherits Attribute

    Private _GravaValorNulo As Boolean

    Public Sub New(gravaValorNulo As Boolean)
        _GravaValorNulo = gravaValorNulo
    End Sub

    Public ReadOnly Property GravaValorNulo As Boolean
        Get
            Return _GravaValorNulo
        End Get
    End Property

End Class
