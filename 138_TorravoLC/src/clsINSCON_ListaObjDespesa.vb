' Typed list of expense objects with a default sort by expense code and a total over either
' quantity or value.
Imports [AS].Comum

Public Class clsINSCON_ListaObjDespesa
    Inherits clsListaObj(Of clsINSCON_ObjDespesa)

    Public Sub New()
        MyBase.New(New List(Of clsINSCON_ObjDespesa))
    End Sub

    Public Overrides Sub OrdenaPadrao()
        MyBase.glpLista = (From x As clsINSCON_ObjDespesa In MyBase.glpLista _
                           Order By x.CodigoDespesa).ToList
    End Sub

    ''' <summary>
    ''' Picks the field to add from the execution type: Quantidade sums quantities, and any other
    ''' type sums values; an empty list returns 0.
    ''' </summary>
    Public Function Soma(pTipoExecucao As enuTipoExecucaoItem) As Decimal
        If pTipoExecucao = enuTipoExecucaoItem.Quantidade Then
            Return (From X In MyBase.glpLista Select X.Quantidade).Sum
        Else
            Return (From X In MyBase.glpLista Select X.Valor).Sum
        End If
    End Function
End Class
