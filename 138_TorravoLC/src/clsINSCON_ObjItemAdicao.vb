''' <summary>
''' Wraps one item together with the expenses recorded against it and works out a status by
''' comparing the expense total with the item's target. AtualizaStatusItem sums ListaDespesa by the
''' item's execution type and checks that sum against the item's quantity or value. The status is
''' not recomputed when Item or ListaDespesa are replaced, so callers must call AtualizaStatusItem
''' after changing them.
''' </summary>
Public Class clsINSCON_ObjItemAdicao
    Public Enum enuStatusItemAdicao
        ComDivergencia = 1
        OKGravacao = 2
        OkConsulta = 3
    End Enum

    Private glfItem As New clsINSCON_ObjItem
    Private glfListaDespesa As New clsINSCON_ListaObjDespesa
    ''' <summary>
    ''' Starts as ComDivergencia, so an item counts as divergent until AtualizaStatusItem runs;
    ''' OkConsulta is never assigned in this class.
    ''' </summary>
    Private _StatusItem As clsINSCON_ObjItemAdicao.enuStatusItemAdicao = clsINSCON_ObjItemAdicao.enuStatusItemAdicao.ComDivergencia
    Private _MarcaItem As String

    Public Property StatusItem() As clsINSCON_ObjItemAdicao.enuStatusItemAdicao
        Get
            Return Me._StatusItem
        End Get
        Set(ByVal value As clsINSCON_ObjItemAdicao.enuStatusItemAdicao)
            Me._StatusItem = value
        End Set
    End Property

    ''' <summary>
    ''' Stored only; it plays no part in the status check.
    ''' </summary>
    Public Property MarcaItem() As String
        Get
            Return Me._MarcaItem
        End Get
        Set(ByVal value As String)
            Me._MarcaItem = value
        End Set
    End Property

    Public Property Item() As clsINSCON_ObjItem
        Get
            Return Me.glfItem
        End Get
        Set(ByVal value As clsINSCON_ObjItem)
            Me.glfItem = value
        End Set
    End Property

    Public Property ListaDespesa() As clsINSCON_ListaObjDespesa
        Get
            Return Me.glfListaDespesa
        End Get
        Set(ByVal value As clsINSCON_ListaObjDespesa)
            Me.glfListaDespesa = value
        End Set
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' For example, an item of quantity type with Quantidade 10 and expenses of 4 and 6 sums to 10
    ''' and becomes OKGravacao; expenses of 4 and 5 sum to 9 and stay ComDivergencia.
    ''' </summary>
    Public Sub AtualizaStatusItem()

        Dim TotalExcutadoItem As Decimal = Me.glfListaDespesa.Soma(Me.glfItem.TipoExecucaoItem)
        If Me.glfItem.TipoExecucaoItem = enuTipoExecucaoItem.Quantidade Then
            Me._StatusItem = RetornaStatus(Me.glfItem.Quantidade, TotalExcutadoItem)

        Else
            Me._StatusItem = RetornaStatus(Me.glfItem.Valor, TotalExcutadoItem)
        End If

    End Sub

    ''' <summary>
    ''' Uses exact equality with no tolerance, so any difference, however small, gives
    ''' ComDivergencia; an empty expense list only matches a target of 0.
    ''' </summary>
    Private Function RetornaStatus(pQuantidadeValor As Decimal, pSoma As Decimal) As clsINSCON_ObjItemAdicao.enuStatusItemAdicao
        Dim retStatus As clsINSCON_ObjItemAdicao.enuStatusItemAdicao = clsINSCON_ObjItemAdicao.enuStatusItemAdicao.ComDivergencia
        If pQuantidadeValor = pSoma Then
            retStatus = clsINSCON_ObjItemAdicao.enuStatusItemAdicao.OKGravacao
        End If
        Return retStatus
    End Function

End Class
