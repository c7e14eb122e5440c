''' <summary>
''' Read-only pairing of a maintenance item with a maintenance expense record, set once in the
''' constructor with no checks or matching logic of its own.
''' </summary>
Public Class clsINSCON_ObjItemDespesaManutencao

    Private glfItem As clsINSCON_ObjItemManutencao
    Private glfDespesa As clsINSCON_ObjDespesaManutencao

    Public Sub New(pItem As clsINSCON_ObjItemManutencao, pDespesa As clsINSCON_ObjDespesaManutencao)
        glfItem = pItem
        glfDespesa = pDespesa
    End Sub

    Public ReadOnly Property Item As clsINSCON_ObjItemManutencao
        Get
            Return glfItem
        End Get
    End Property

    Public ReadOnly Property Despesa As clsINSCON_ObjDespesaManutencao
        Get
            Return glfDespesa
        End Get
    End Property

End Class
