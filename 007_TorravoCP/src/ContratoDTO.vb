''' <summary>
''' Holds one contract's funding source, application code and revenue-link flag, which defaults to
''' False.
''' </summary>
Public Class ContratoDTO

    Public cdFonteRecurso As Short
    Public cdAplicacao As Integer

    Private _VinculoArrecadaoReceita As Boolean = False
    Public Property VinculoArrecadaoReceita() As Boolean
        Get
            Return _VinculoArrecadaoReceita
        End Get
        Set(Value As Boolean)
            _VinculoArrecadaoReceita = Value
        End Set
    End Property
End Class
