''' <summary>
''' Wraps a single PlanilhaSiope; the constructor creates one, so PlanilhaSiope.Naturezas can be
''' read before any instance is assigned.
''' </summary>
Public Class PlanilhaSiopeReceita
    Private _PlanilhaSiope As PlanilhaSiope

    Public Property PlanilhaSiope() As PlanilhaSiope
        Get
            Return _PlanilhaSiope
        End Get
        Set(ByVal value As PlanilhaSiope)
            _PlanilhaSiope = value
        End Set
    End Property

    Public Sub New()
        Me.PlanilhaSiope = New PlanilhaSiope
    End Sub

End Class
