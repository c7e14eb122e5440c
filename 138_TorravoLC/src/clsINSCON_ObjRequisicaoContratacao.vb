''' <summary>
''' Holds the year and number of one RequisicaoContratacao as plain read-write properties; both
''' start at zero and nothing validates them.
''' </summary>
Public Class clsINSCON_ObjRequisicaoContratacao

    Private glfAno As Int16
    Private glfNumero As Integer

    Public Property Numero() As Integer
        Get
            Numero = glfNumero
        End Get
        Set(ByVal value As Integer)
            glfNumero = value
        End Set
    End Property

    Public Property Ano() As Int16
        Get
            Ano = glfAno
        End Get
        Set(ByVal value As Int16)
            glfAno = value
        End Set
    End Property

End Class
