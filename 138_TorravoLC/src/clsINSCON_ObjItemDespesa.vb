''' <summary>
''' Pairs an item with an expense record and matches the pair against a seven-part key taken from
''' both.
''' </summary>
Public Class clsINSCON_ObjItemDespesa

    Private glfItem As clsINSCON_ObjItem
    Private glfDespesa As clsINSCON_ObjDespesa

    Public Sub New(pItem As clsINSCON_ObjItem, pDespesa As clsINSCON_ObjDespesa)
        glfItem = pItem
        glfDespesa = pDespesa
    End Sub

    Public ReadOnly Property Item As clsINSCON_ObjItem
        Get
            Return glfItem
        End Get
    End Property

    Public ReadOnly Property Despesa As clsINSCON_ObjDespesa
        Get
            Return glfDespesa
        End Get
    End Property

    ''' <summary>
    ''' Compares the expense's Ano, CodigoUnidadeGestora, CodigoDespesa, CodigoFonteRecurso and
    ''' CodigoAplicacao plus the item's NumeroLote and NumeroItem. Because And evaluates every
    ''' comparison, both the item and the expense must be set.
    ''' </summary>
    Public Function Equals(pAno As Short, _
                           pCodigoUnidadeGestora As Short, _
                           pCodigoDespesa As Integer, _
                           pCodigoFonteRecurso As Integer, _
                           pCodigoAplicacao As Integer, _
                           pNumeroLote As Integer, _
                           pNumeroItem As Integer) As Boolean
        Return (glfDespesa.Ano = pAno And _
                glfDespesa.CodigoUnidadeGestora = pCodigoUnidadeGestora And _
                glfDespesa.CodigoDespesa = pCodigoDespesa And _
                glfDespesa.CodigoFonteRecurso = pCodigoFonteRecurso And _
                glfDespesa.CodigoAplicacao = pCodigoAplicacao And _
                glfItem.NumeroLote = pNumeroLote And _
                glfItem.NumeroItem = pNumeroItem)
    End Function

End Class
