' Wraps one expense record (clsINSCON_ObjDespesa) with the figures a maintenance screen edits for
' it: the committed and contracted amounts, a working balance with a backup copy, a chosen action,
' and a reservation built from the constructor's arguments. The constructor and
' CalculaSaldoInicial both copy the balance into the backup, so AlterouSaldo and RestauraSaldoBkp
' compare against, or return to, the value as last loaded or computed. Balance transfers link
' records in two directions. An origin points at a single destination through
' AdicionaDespesaSubsDestino, while a destination collects its origins through
' AdicionaDespesaSubsOrigem, and retornaDescricaoAcao reads those links to describe the pending
' action. Equality and text come only from the wrapped expense, so two wrappers around equal
' expenses compare equal whatever their balances or actions.
Imports VBLibrary

Public Class clsINSCON_ObjDespesaManutencao

    ''' <summary>
    ''' Expense data that identity, text, quantity and unit value all come from; Equals and ToString
    ''' compare or print only this object.
    ''' </summary>
    Private glfObjdespesa As clsINSCON_ObjDespesa
    Private glfSelecionado As Boolean
    Private glfAcao As enuAcaoDespesaManutencao
    Private glfEmpenhado As Decimal
    Private glfContratado As Decimal
    Private glfSaldo As Decimal
    ''' <summary>
    ''' Snapshot of glfSaldo taken in the constructor and in CalculaSaldoInicial. AlterouSaldo
    ''' compares the balance against it, and RestauraSaldoBkp copies it back.
    ''' </summary>
    Private glfSaldoBkp As Decimal
    Private glfObjReserva As clsINSCON_ObjReserva
    ''' <summary>
    ''' Created on first read of ListaItem; LimpaListaItem does nothing while it is still Nothing.
    ''' </summary>
    Private glfListaItem As clsINSCON_ListaObjItemManutencao
    ''' <summary>
    ''' The one record this record's balance is transferred to when it acts as an origin; Nothing
    ''' when no transfer target is set.
    ''' </summary>
    Private glfDespesaSubsDestino As clsINSCON_ObjDespesaManutencao = Nothing
    ''' <summary>
    ''' Records whose balances flow into this one. It is filled only by AdicionaDespesaSubsOrigem
    ''' and is read only to build the description text.
    ''' </summary>
    Private glfListaDespesaSubsOrigem As List(Of clsINSCON_ObjDespesaManutencao)

    ''' <summary>
    ''' Values 6 to 9 are the blocked states that Bloqueado tests. retornaDescricaoAcao has no text
    ''' for TransferirDestino and returns Nothing for it.
    ''' </summary>
    Public Enum enuAcaoDespesaManutencao
        Nenhuma = 0
        Adicionar = 1
        ZerarSaldo = 2
        TransferirOrigem = 3
        TransferirDestinoNovo = 4
        TransferirDestino = 5
        BloqueadoPermissaoUG = 6
        BloqueadoPermissaoOrgao = 7
        BloqueadoSemSaldo = 8
        BloqueadoEmpenhoMaiorSaldo = 9
    End Enum

    ''' <summary>
    ''' Sets no fields. The expense, the reservation and the origin list stay Nothing, so members
    ''' that read them fail until those values exist; only ObjDespesa has a setter.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal pAno As Short, _
                   ByVal pCodigoDespesa As Integer, _
                   ByVal pUnidadeGestora As Short, _
                   ByVal pCodigoOrgaoReduzido As Integer, _
                   ByVal pDescricaoDespesa As String, _
                   ByVal pCodigoAplicacao As Integer, _
                   ByVal pNomeAplicacao As String, _
                   ByVal pCodigoFonteRecurso As Integer, _
                   ByVal pDescricaoFonteRecurso As String, _
                   ByVal pQuantidade As Decimal, _
                   ByVal pValor As Decimal, _
                   ByVal pEmpenhado As Decimal, _
                   ByVal pContratado As Decimal, _
                   ByVal pSaldo As Decimal, _
                   ByVal pAcao As enuAcaoDespesaManutencao, _
                   ByVal pNumeroReserva As Integer, _
                   ByVal pNumeroSolicitacao As Integer, _
                   ByVal pDataReserva As Date, _
                   ByVal pValorReserva As Decimal, _
                   Optional ByVal pDespesaSubsDestino As clsINSCON_ObjDespesaManutencao = Nothing)
        ' The expense is built first because the reservation below is constructed with it.
        glfObjdespesa = New clsINSCON_ObjDespesa(pAno, _
                                                 pCodigoDespesa, _
                                                 pUnidadeGestora, _
                                                 pCodigoOrgaoReduzido, _
                                                 pDescricaoDespesa, _
                                                 pCodigoAplicacao, _
                                                 pNomeAplicacao, _
                                                 pCodigoFonteRecurso, _
                                                 pDescricaoFonteRecurso, _
                                                 pQuantidade, _
                                                 pValor)
        ' A new record starts unselected, whatever action it carries.
        glfSelecionado = False
        glfAcao = pAcao
        glfEmpenhado = pEmpenhado
        glfContratado = pContratado
        glfSaldo = pSaldo
        ' The backup starts equal to the passed balance, so AlterouSaldo is False right after
        ' construction.
        glfSaldoBkp = glfSaldo
        ' Starts at the OLE Automation zero date. The caller's date replaces it unless that date
        ' equals VB6VariantMethods.Empty6.
        Dim lDataReserva As Date = #12/30/1899#
        If Not pDataReserva.Equals(VB6VariantMethods.Empty6) Then
            lDataReserva = pDataReserva
        End If
        glfObjReserva = New clsINSCON_ObjReserva(glfObjdespesa, _
                                                 pNumeroSolicitacao, _
                                                 pNumeroReserva, _
                                                 lDataReserva, _
                                                 pValorReserva)
        ' The origin list is always created empty here, even when a destination is passed in.
        glfListaDespesaSubsOrigem = New List(Of clsINSCON_ObjDespesaManutencao)
        ' Optional transfer target; leaving it out keeps the record without a destination.
        glfDespesaSubsDestino = pDespesaSubsDestino
    End Sub

    Public Property ObjDespesa As clsINSCON_ObjDespesa
        Get
            Return glfObjdespesa
        End Get
        Set(value As clsINSCON_ObjDespesa)
            glfObjdespesa = value
        End Set
    End Property

    Public Property Selecionado As Boolean
        Get
            Return glfSelecionado
        End Get
        Set(value As Boolean)
            glfSelecionado = value
        End Set
    End Property

    Public Property Acao As enuAcaoDespesaManutencao
        Get
            Return glfAcao
        End Get
        Set(value As enuAcaoDespesaManutencao)
            glfAcao = value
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
    ''' Returns the larger of the contracted and committed amounts. For example, contracted 300 and
    ''' committed 250 gives 300; on a tie the committed amount is returned, which is the same
    ''' number.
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

    ''' <summary>
    ''' In quantity mode the balance counts units, so it is multiplied by the expense's unit value:
    ''' a balance of 4 at value 25 gives 100. In any other mode the balance is already money and is
    ''' returned unchanged.
    ''' </summary>
    Public Function ValorTotal(pTipoExecucaoItem As enuTipoExecucaoItem) As Decimal
        If pTipoExecucaoItem = enuTipoExecucaoItem.Quantidade Then
            Return glfSaldo * glfObjdespesa.valor
        Else
            Return glfSaldo
        End If
    End Function

    Public Property Saldo As Decimal
        Get
            Return glfSaldo
        End Get
        Set(value As Decimal)
            glfSaldo = value
        End Set
    End Property

    Public Property SaldoBkp As Decimal
        Get
            Return glfSaldoBkp
        End Get
        Set(value As Decimal)
            glfSaldoBkp = value
        End Set
    End Property

    ''' <summary>
    ''' Uses NumeroReservaCP when it is positive and otherwise falls back to the request number. For
    ''' example, NumeroReservaCP 0 with NumeroSolicitacao 57 yields 57.
    ''' </summary>
    Public ReadOnly Property NumeroReserva As Integer
        Get
            If glfObjReserva.NumeroReservaCP > 0 Then
                Return glfObjReserva.NumeroReservaCP
            Else
                Return glfObjReserva.NumeroSolicitacao
            End If
        End Get
    End Property

    Public ReadOnly Property DataReserva As Date
        Get
            Return glfObjReserva.Data
        End Get
    End Property

    Public ReadOnly Property ValorMovimento As Decimal
        Get
            Return glfObjReserva.ValorMovimento
        End Get
    End Property

    Public ReadOnly Property ObjReserva As clsINSCON_ObjReserva
        Get
            Return glfObjReserva
        End Get
    End Property

    ''' <summary>
    ''' Creates the list on first read, so callers never receive Nothing. LimpaListaItem reads the
    ''' field directly instead, so clearing never creates a list.
    ''' </summary>
    Public ReadOnly Property ListaItem As clsINSCON_ListaObjItemManutencao
        Get
            If glfListaItem Is Nothing Then
                glfListaItem = New clsINSCON_ListaObjItemManutencao
            End If
            Return glfListaItem
        End Get
    End Property

    ''' <summary>
    ''' Replaces any previous destination, since only one is kept. It does not add this record to
    ''' the destination's origin list; callers link that side with AdicionaDespesaSubsOrigem.
    ''' </summary>
    Public Sub AdicionaDespesaSubsDestino(pDespesaDestino As clsINSCON_ObjDespesaManutencao)
        glfDespesaSubsDestino = pDespesaDestino
    End Sub

    Public Sub RemoveDespesaSubsDestino()
        glfDespesaSubsDestino = Nothing
    End Sub

    ''' <summary>
    ''' No duplicate check is made, so adding the same origin twice lists it twice in
    ''' RetornaDescricaoDespesasOrigem.
    ''' </summary>
    Public Sub AdicionaDespesaSubsOrigem(pDespesaOrigem As clsINSCON_ObjDespesaManutencao)
        glfListaDespesaSubsOrigem.Add(pDespesaOrigem)
    End Sub

    Public Sub LimpaListaDespesaSubsOrigem()
        glfListaDespesaSubsOrigem.Clear()
    End Sub

    ''' <summary>
    ''' True when the passed record wraps an expense equal to this record's destination, and False
    ''' while no destination is set. The argument must not be Nothing, because Equals is called on
    ''' it.
    ''' </summary>
    Public Function EhDespesaDestino(pDespesaComparacao As clsINSCON_ObjDespesaManutencao) As Boolean
        If glfDespesaSubsDestino Is Nothing Then
            Return False
        Else
            Return pDespesaComparacao.Equals(glfDespesaSubsDestino)
        End If
    End Function

    ''' <summary>
    ''' Runs the same test as EhDespesaDestino with the operands swapped: it asks whether this
    ''' record's destination equals the passed record, that is, whether this record feeds that one.
    ''' </summary>
    Public Function EhDespesaOrigem(pDespesaDestino As clsINSCON_ObjDespesaManutencao) As Boolean
        If glfDespesaSubsDestino Is Nothing Then
            Return False
        Else
            Return glfDespesaSubsDestino.Equals(pDespesaDestino)
        End If
    End Function

    Public Function RetornaDespesaSubsDestino() As clsINSCON_ObjDespesaManutencao
        Return glfDespesaSubsDestino
    End Function

    ''' <summary>
    ''' Each origin's text is followed by two line breaks, so a non-empty result ends with a blank
    ''' line. With no origins the result is an empty string.
    ''' </summary>
    Public Function RetornaDescricaoDespesasOrigem() As String
        Dim lRetorno As String = String.Empty
        For Each lDespesa As clsINSCON_ObjDespesaManutencao In glfListaDespesaSubsOrigem
            lRetorno = lRetorno & lDespesa.ToString & vbNewLine & vbNewLine
        Next
        Return lRetorno
    End Function

    ''' <summary>
    ''' Quantity mode subtracts the committed amount from the expense quantity and may go negative
    ''' (10 - 12 gives -2). Value mode subtracts it from the expense value and clamps at zero (100 -
    ''' 120 gives 0). The backup is reset to the new balance either way, so AlterouSaldo becomes
    ''' False.
    ''' </summary>
    Public Sub CalculaSaldoInicial(pTipoExecucao As enuTipoExecucaoItem)
        If pTipoExecucao = enuTipoExecucaoItem.Quantidade Then
            glfSaldo = ObjDespesa.Quantidade - glfEmpenhado
        Else
            glfSaldo = ObjDespesa.valor - glfEmpenhado
            If glfSaldo < 0 Then
                glfSaldo = 0
            End If
        End If
        glfSaldoBkp = glfSaldo
    End Sub

    Public Sub LimpaListaItem()
        If glfListaItem IsNot Nothing Then glfListaItem.LimpaLista()
    End Sub

    ''' <summary>
    ''' Rebuilds the record through the full constructor, so the copy gets new expense and
    ''' reservation objects carrying the same data, action and balance. Its backup equals the
    ''' current balance rather than the old backup. Selection, the item list and the origin list
    ''' start fresh.
    ''' </summary>
    Public Function Clone() As clsINSCON_ObjDespesaManutencao
        Dim lRetorno As New clsINSCON_ObjDespesaManutencao(ObjDespesa.Ano, _
                                                           ObjDespesa.CodigoDespesa, _
                                                           ObjDespesa.CodigoUnidadeGestora, _
                                                           ObjDespesa.Orgao.CodigoReduzido, _
                                                           ObjDespesa.DescricaoDespesa, _
                                                           ObjDespesa.CodigoAplicacao, _
                                                           ObjDespesa.NomeAplicacao, _
                                                           ObjDespesa.CodigoFonteRecurso, _
                                                           ObjDespesa.DescricaoFonteRecurso, _
                                                           ObjDespesa.Quantidade, _
                                                           ObjDespesa.valor, _
                                                           glfEmpenhado, _
                                                           glfContratado, _
                                                           glfSaldo, _
                                                           glfAcao, _
                                                           glfObjReserva.NumeroReservaCP, _
                                                           glfObjReserva.NumeroSolicitacao, _
                                                           glfObjReserva.Data, _
                                                           glfObjReserva.ValorMovimento)
        ' The destination is cloned, not shared, and the clone itself clones its own destination
        ' in turn. The copy's link therefore points at a separate object that still compares equal
        ' through its expense.
        If glfDespesaSubsDestino IsNot Nothing Then
            lRetorno.AdicionaDespesaSubsDestino(glfDespesaSubsDestino.Clone)
        End If
        Return lRetorno
    End Function

    Public Sub RestauraSaldoBkp()
        glfSaldo = glfSaldoBkp
    End Sub

    ''' <summary>
    ''' Identity is the wrapped expense alone; balance, action and transfer links are ignored. obj
    ''' must not be Nothing.
    ''' </summary>
    Public Overloads Function Equals(obj As clsINSCON_ObjDespesaManutencao) As Boolean
        Return obj.ObjDespesa.Equals(glfObjdespesa)
    End Function

    ''' <summary>
    ''' True once Saldo has been set to anything other than the snapshot. RestauraSaldoBkp or
    ''' CalculaSaldoInicial makes it False again.
    ''' </summary>
    Public Function AlterouSaldo() As Boolean
        Return glfSaldo <> glfSaldoBkp
    End Function

    Public Overrides Function ToString() As String
        Return glfObjdespesa.ToString
    End Function

    ''' <summary>
    ''' The argument must be a clsINSCON_ObjDespesaManutencao, because CType throws
    ''' InvalidCastException for other types. Like the typed overload, it compares only the wrapped
    ''' expenses.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Return CType(obj, clsINSCON_ObjDespesaManutencao).ObjDespesa.Equals(glfObjdespesa)
    End Function

    ''' <summary>
    ''' True only for the four blocked actions, values 6 to 9. Every other action, including both
    ''' transfer-destination values, counts as not blocked.
    ''' </summary>
    Public Function Bloqueado() As Boolean
        Return (glfAcao = enuAcaoDespesaManutencao.BloqueadoPermissaoOrgao _
            Or glfAcao = enuAcaoDespesaManutencao.BloqueadoPermissaoUG _
            Or glfAcao = enuAcaoDespesaManutencao.BloqueadoSemSaldo _
            Or glfAcao = enuAcaoDespesaManutencao.BloqueadoEmpenhoMaiorSaldo)
    End Function

    ''' <summary>
    ''' Builds the user-facing text for the current action. The transfer texts pull in the
    ''' destination's or the origins' descriptions, and TransferirDestino or any unlisted value
    ''' returns Nothing rather than an empty string.
    ''' </summary>
    Public Function retornaDescricaoAcao() As String
        Select Case glfAcao
            Case enuAcaoDespesaManutencao.Nenhuma
                Return String.Empty
            Case enuAcaoDespesaManutencao.Adicionar
                Return "Adicionará a Despesa permitindo que seja atribuído saldo a ela"
            Case enuAcaoDespesaManutencao.ZerarSaldo
                Return "Zerará o saldo da Despesa"
            Case enuAcaoDespesaManutencao.TransferirOrigem
                ' Requires a destination to be set, because RetornaDespesaSubsDestino is
                ' dereferenced for its text.
                Return String.Format("Zerará o saldo da Despesa, que será transferido à seguinte Despesa:{0}{1}", vbNewLine, RetornaDespesaSubsDestino.ToString)
            Case enuAcaoDespesaManutencao.TransferirDestinoNovo
                Return String.Format("Adicionará a Despesa e atribuirá a ela o saldo das seguintes Despesas:{0}{1}", vbNewLine, RetornaDescricaoDespesasOrigem)
            Case enuAcaoDespesaManutencao.BloqueadoPermissaoOrgao
                Return "O Usuário não possui permissão de acesso ao Órgão"
            Case enuAcaoDespesaManutencao.BloqueadoPermissaoUG
                Return "O Usuário não possui permissão de acesso à Unidade Gestora"
            Case enuAcaoDespesaManutencao.BloqueadoSemSaldo
                Return "Despesa sem saldo para emissão de Pedido de Empenho"
            Case enuAcaoDespesaManutencao.BloqueadoEmpenhoMaiorSaldo
                Return "Despesa possui item com valor empenhado maior que o saldo adjudicado"
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Clears the action, then marks the record BloqueadoSemSaldo when the expense value is exactly
    ''' zero. The balance is not examined, and any earlier blocked state or transfer action is lost.
    ''' </summary>
    Public Sub ResetaAcao()
        Acao = enuAcaoDespesaManutencao.Nenhuma

        If (ObjDespesa.valor = 0) Then
            Acao = enuAcaoDespesaManutencao.BloqueadoSemSaldo
        End If
    End Sub

End Class
