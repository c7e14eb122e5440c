''' <summary>
''' Pairs one RequisicaoContratacao with one Reserva; the constructor takes both, and either
''' property can replace them later. It holds references rather than copies, so changes made through
''' ObjReserva affect the same Reserva instance the caller passed in.
''' </summary>
Public Class clsINSCON_objReservaRequisicaoContratacao

    Private glfObjRequisicaoContratacao As clsINSCON_ObjRequisicaoContratacao
    Private glfObjReserva As clsINSCON_ObjReserva

    Public Property ObjRequisicaoContratacao() As clsINSCON_ObjRequisicaoContratacao
        Set(ByVal value As clsINSCON_ObjRequisicaoContratacao)
            glfObjRequisicaoContratacao = value
        End Set
        Get
            ObjRequisicaoContratacao = glfObjRequisicaoContratacao
        End Get

    End Property

    Public Property ObjReserva() As clsINSCON_ObjReserva
        Get
            Return glfObjReserva
        End Get
        Set(ByVal value As clsINSCON_ObjReserva)
            glfObjReserva = value
        End Set
    End Property

    Public Sub New(ByVal pRequisicaoContratacao As clsINSCON_ObjRequisicaoContratacao, ByVal pReservaRecurso As clsINSCON_ObjReserva)
        MyBase.New()

        glfObjRequisicaoContratacao = pRequisicaoContratacao
        glfObjReserva = pReservaRecurso
    End Sub

End Class
