''' <summary>
''' Associates an integer ID with an item-expense pair and tests that pair against the same
''' seven-part key as clsINSCON_ObjItemDespesa.Equals, reaching the fields through the pair's
''' Despesa and Item.
''' </summary>
Public Class clsINSCON_ObjItemDespesaVirada

    Private glfID As Integer
    Private glfObjItemDespesa As clsINSCON_ObjItemDespesa

    Public Sub New(pID As Integer, pObjItemDespesa As clsINSCON_ObjItemDespesa)
        glfID = pID
        glfObjItemDespesa = pObjItemDespesa
    End Sub

    Public Property ID As Integer
        Get
            Return glfID
        End Get
        Set(value As Integer)
            glfID = value
        End Set
    End Property

    Public Property ObjItemDespesa As clsINSCON_ObjItemDespesa
        Get
            Return glfObjItemDespesa
        End Get
        Set(value As clsINSCON_ObjItemDespesa)
            glfObjItemDespesa = value
        End Set
    End Property

    ''' <summary>
    ''' The ID takes no part in the match. The stored pair and both of its parts must be set,
    ''' because And runs all seven comparisons.
    ''' </summary>
    Public Function Equals(pAno As Short, _
                           pCodigoUnidadeGestora As Short, _
                           pCodigoDespesa As Integer, _
                           pCodigoFonteRecurso As Integer, _
                           pCodigoAplicacao As Integer, _
                           pNumeroLote As Integer, _
                           pNumeroItem As Integer) As Boolean
        Return (glfObjItemDespesa.Despesa.Ano = pAno And _
                glfObjItemDespesa.Despesa.CodigoUnidadeGestora = pCodigoUnidadeGestora And _
                glfObjItemDespesa.Despesa.CodigoDespesa = pCodigoDespesa And _
                glfObjItemDespesa.Despesa.CodigoFonteRecurso = pCodigoFonteRecurso And _
                glfObjItemDespesa.Despesa.CodigoAplicacao = pCodigoAplicacao And _
                glfObjItemDespesa.Item.NumeroLote = pNumeroLote And _
                glfObjItemDespesa.Item.NumeroItem = pNumeroItem)
    End Function

End Class
