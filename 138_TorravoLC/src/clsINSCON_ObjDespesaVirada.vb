''' <summary>
''' Pairs an integer ID with an expense record. Equals matches only on the expense's Ano,
''' CodigoUnidadeGestora, CodigoDespesa, CodigoFonteRecurso and CodigoAplicacao, combined with
''' non-short-circuit And so all five comparisons run; the ID and every other expense field are
''' ignored, and the expense must be set before Equals is called.
''' </summary>
Public Class clsINSCON_ObjDespesaVirada
    Private glfID As Integer
    Private glfObjDespesa As clsINSCON_ObjDespesa

    Public Sub New(pID As Integer, pObjDespesa As clsINSCON_ObjDespesa)
        glfID = pID
        glfObjDespesa = pObjDespesa
    End Sub

    Public Property ObjDespesa As clsINSCON_ObjDespesa
        Get
            Return glfObjDespesa
        End Get
        Set(value As clsINSCON_ObjDespesa)
            glfObjDespesa = value
        End Set
    End Property

    Public Property ID As Integer
        Get
            Return glfID
        End Get
        Set(value As Integer)
            glfID = value
        End Set
    End Property

    Public Function Equals(pAno As Short, _
                           pCodigoUnidadeGestora As Short, _
                           pCodigoDespesa As Integer, _
                           pCodigoFonteRecurso As Integer, _
                           pCodigoAplicacao As Integer) As Boolean
        Return (glfObjDespesa.Ano = pAno And _
                glfObjDespesa.CodigoUnidadeGestora = pCodigoUnidadeGestora And _
                glfObjDespesa.CodigoDespesa = pCodigoDespesa And _
                glfObjDespesa.CodigoFonteRecurso = pCodigoFonteRecurso And _
                glfObjDespesa.CodigoAplicacao = pCodigoAplicacao)
    End Function

End Class
