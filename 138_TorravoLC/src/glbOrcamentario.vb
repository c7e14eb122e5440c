' One budget line of an item: its expense, source and application codes, the quantities and values
' already authorized and still to authorize, commitment data and price-table fields. The Imports
' supplies MarshalAs for idAlterarValor. dtMovimento and dtSolicitacao are strings, whereas the
' price-table validity dates are Date.
Imports System.Runtime.InteropServices

Public Structure glbOrcamentario
    Dim cdDespesaAnterior As String
    Dim dtAnoExercicio As Short
    Dim Lote As Integer
    Dim nrItem As Integer
    Dim cdProduto As Integer
    Dim cdDespesa As String
    Dim dsDespesa As String
    Dim dsComposicaoDespesa As String
    Dim qtdeItem As Decimal
    Dim vlDespesa As Decimal
    Dim nrReservaSaldoCP As Short
    Dim dtMovimento As String
    Dim vlMovimento As Decimal
    '<FINAN-CD-1118> - Forçar a entrga>
    Dim inEntrega As Short

    Dim cdFonteRecurso As String
    Dim cdAplicacao As String
    Dim nrEmpenho As Integer
    Dim idTipoEmpenho As Short
    Dim dtAnoEmpenho As Short
    Dim qtdeComplementar As Decimal
    Dim cdOrgao As String
    Dim qtdeAutorizado As Decimal
    Dim qtdeAutorizar As Decimal
    Dim vlrAutorizado As Decimal
    Dim vlrAutorizar As Decimal

    Dim dsMaterial As String
    Dim dsUnidade As String
    Dim vlrComplementar As Decimal
    Dim vlrUnitario As Decimal

    Dim CdUG As String
    Dim cdConta As Integer

    Dim inselecionado As Short


    Dim nrReserva As Integer
    Dim dtSolicitacao As String


    ''' <summary>
    ''' When marshaled, this flag travels as a two-byte VARIANT_BOOL, with True as -1 and False as
    ''' 0; managed code still sees an ordinary Boolean.
    ''' </summary>
    <MarshalAs(UnmanagedType.VariantBool)> Dim idAlterarValor As Boolean

    'Campo para apresentar mesagem de existência de ACOs
    Dim dsObservacao As String

    'Tipo de Pedido de empenho
    Dim TipoPedidoEmpenho As String

    'Tribunal de contas RS
    Dim cdDetFonteRecurso As String
    Dim cdFornecedor As Integer

    'BD
    Dim PKID_TABELA_PRECO_ITEM As Integer
    Dim PKID_TABELA_PRECO_PROCESSO As Integer
    Dim PKID_TABELA_PRECO As Integer
    Dim CD_TABELA As Integer
    Dim DS_TABELA As String
    Dim DT_INICIO_VIGENCIA As Date
    Dim DT_FINAL_VIGENCIA As Date
    Dim VL_UNITARIO As Decimal
    Dim VL_PERCENTUAL_PROPOSTA As Decimal
    ''' <summary>
    ''' Until it is set, TP_EXECUCAO stays 0, which matches no enuTipoExecucaoItem member.
    ''' </summary>
    Dim TP_EXECUCAO As enuTipoExecucaoItem
    Dim VL_ESTIMADO As Decimal
End Structure
