''' <summary>
''' Wraps an item with the figures a maintenance screen edits for it: the committed and contracted
''' amounts, a working balance and a status, plus a lazily created list of the maintenance expense
''' records linked to it. The constructor builds the item first and then derives the balance from it
''' through CalculaSaldoInicial, so that order must be kept. The item's execution type decides
''' whether the balance counts units or money, which both ValorTotal and CalculaSaldoInicial rely
''' on. Equality is delegated to the item, so it comes down to lot and item numbers.
''' </summary>
Public Class clsINSCON_ObjItemManutencao

    ''' <summary>
    ''' StringStatus maps each value to its display text. Every new instance, including clones,
    ''' starts at OK.
    ''' </summary>
    Enum enuStatusItemManutDespesa
        OK = 1
        AjustePendente = 2
        GravacaoPendenete = 3
    End Enum

    Private glfObjItem As clsINSCON_ObjItem
    Private glfStatus As enuStatusItemManutDespesa
    Private glfEmpenhado As Decimal
    Private glfContratado As Decimal
    Private glfSaldo As Decimal
    ''' <summary>
    ''' Created on first use by ListaDespesa or AdicionaDespesaLista; Clone does not copy it.
    ''' </summary>
    Private glfListaDespesa As clsINSCON_ListaObjDespesaManutencao

    Public Sub New(pNumeroLote As Integer, _
                   pDescricaoLote As String, _
                   pDescricaoItem As String, _
                   pDescricaoAbreviadaItem As String, _
                   pNumeroItem As Integer, _
                   pCodigoMaterial As Integer, _
                   pDescricaoMaterial As String, _
                   pSiglaUnidadeMedida As String, _
                   pTipoExecucaoItem As enuTipoExecucaoItem, _
                   pDescricaoTipoExecucao As String, _
                   pQuantidade As Decimal, _
                   pValor As Decimal, _
                   pEmpenhado As Decimal, _
                   pContratado As Decimal)
        glfObjItem = New clsINSCON_ObjItem(pNumeroLote, _
                                           pDescricaoLote, _
                                           pDescricaoItem, _
                                           pDescricaoAbreviadaItem, _
                                           pNumeroItem, _
                                           pCodigoMaterial, _
                                           pDescricaoMaterial, _
                                           pSiglaUnidadeMedida, _
                                           pTipoExecucaoItem, _
                                           pDescricaoTipoExecucao, _
                                           pQuantidade, _
                                           pValor)
        glfStatus = enuStatusItemManutDespesa.OK
        glfEmpenhado = pEmpenhado
        glfContratado = pContratado
        ' Runs last because the balance is derived from the item and the committed amount set just
        ' above.
        CalculaSaldoInicial()
    End Sub

    Public Property ObjItem As clsINSCON_ObjItem
        Get
            Return glfObjItem
        End Get
        Set(value As clsINSCON_ObjItem)
            glfObjItem = value
        End Set
    End Property

    Public Property Status As enuStatusItemManutDespesa
        Get
            Return glfStatus
        End Get
        Set(value As enuStatusItemManutDespesa)
            glfStatus = value
        End Set
    End Property

    Public Property Empenhado As Decimal
        Get
            Return glfEmpenhado
        End Get
        Set(value As Decimal)
            glfEmpenhado = value
        End Set
    End Property

    Public Property Contratado As Decimal
        Get
            Return glfContratado
        End Get
        Set(value As Decimal)
            glfContratado = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the larger of the contracted and committed amounts; for example, contracted 80 and
    ''' committed 95 gives 95.
    ''' </summary>
    Public ReadOnly Property Utilizado As Decimal
        Get
            If glfContratado > glfEmpenhado Then
                Return glfContratado
            Else
                Return glfEmpenhado
            End If
        End Get
    End Property

    Public ReadOnly Property TipoExecucaoItem As enuTipoExecucaoItem
        Get
            Return ObjItem.TipoExecucaoItem
        End Get
    End Property

    ''' <summary>
    ''' Quantity mode multiplies the units in the balance by the item's unit value, so a balance of
    ''' 3 at value 40 gives 120. Other modes return the balance itself.
    ''' </summary>
    Public ReadOnly Property ValorTotal As Decimal
        Get
            If TipoExecucaoItem = enuTipoExecucaoItem.Quantidade Then
                Return glfSaldo * ObjItem.Valor
            Else
                Return glfSaldo
            End If
        End Get
    End Property

    Public Property Saldo As Decimal
        Get
            Return glfSaldo
        End Get
        Set(value As Decimal)
            glfSaldo = value
        End Set
    End Property

    Public ReadOnly Property ListaDespesa As clsINSCON_ListaObjDespesaManutencao
        Get
            If glfListaDespesa Is Nothing Then
                glfListaDespesa = New clsINSCON_ListaObjDespesaManutencao
            End If
            Return glfListaDespesa
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing for any value outside the three defined statuses.
    ''' </summary>
    Public ReadOnly Property StringStatus As String
        Get
            Select Case glfStatus
                Case enuStatusItemManutDespesa.OK
                    Return "Nâo alterado"
                Case enuStatusItemManutDespesa.AjustePendente
                    Return "Totais divergentes"
                Case enuStatusItemManutDespesa.GravacaoPendenete
                    Return "Pronto para gravação"
            End Select
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Quantity mode can leave a negative balance (quantity 5, committed 7 gives -2). Value mode
    ''' clamps at zero (value 80, committed 100 gives 0). There is no backup balance here, so any
    ''' edited Saldo is simply overwritten.
    ''' </summary>
    Public Sub CalculaSaldoInicial()
        If TipoExecucaoItem = enuTipoExecucaoItem.Quantidade Then
            glfSaldo = ObjItem.Quantidade - glfEmpenhado
        Else
            glfSaldo = ObjItem.Valor - glfEmpenhado
            If glfSaldo < 0 Then
                glfSaldo = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates the list the same lazy way ListaDespesa does before adding the record.
    ''' </summary>
    Public Sub AdicionaDespesaLista(pDespesa As clsINSCON_ObjDespesaManutencao)
        If glfListaDespesa Is Nothing Then glfListaDespesa = New clsINSCON_ListaObjDespesaManutencao
        glfListaDespesa.Adiciona(pDespesa)
    End Sub

    ''' <summary>
    ''' The copy gets a new item, a balance recomputed from the committed amount, OK status and no
    ''' expense list. A balance edited through Saldo is not carried over, and the item's optional
    ''' quantity limits are dropped.
    ''' </summary>
    Public Function Clone() As clsINSCON_ObjItemManutencao
        Return New clsINSCON_ObjItemManutencao(ObjItem.NumeroLote, _
                                               ObjItem.DescricaoLote, _
                                               ObjItem.DescricaoItem, _
                                               ObjItem.DescricaoAbreviadaItem, _
                                               ObjItem.NumeroItem, _
                                               ObjItem.CodigoMaterial, _
                                               ObjItem.DescricaoMaterial, _
                                               ObjItem.SiglaUnidadeMedida, _
                                               ObjItem.TipoExecucaoItem, _
                                               ObjItem.DescricaoTipoExecucao, _
                                               ObjItem.Quantidade, _
                                               ObjItem.Valor, _
                                               glfEmpenhado, _
                                               glfContratado)
    End Function

    ''' <summary>
    ''' Delegates to the item's lot and item comparison. obj must be a clsINSCON_ObjItemManutencao,
    ''' because CType throws InvalidCastException for other types.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Return CType(obj, clsINSCON_ObjItemManutencao).ObjItem.Equals(glfObjItem)
    End Function

End Class
