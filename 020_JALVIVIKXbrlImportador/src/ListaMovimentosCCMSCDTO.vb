''' <summary>
''' Holds movement records keyed by string in Dicionario and exposes them as a list through
''' ListaMovimentos. The list is built from Dicionario.Values on the first read and then cached.
''' Entries added after that do not appear until Inicializar clears the dictionary and drops the
''' cache. MovimentoCCMSCDTO is the per-account record, with opening, movement and closing balances
''' split into debit and credit, plus classification codes and lookup ids.
''' </summary>
Public Class ListaMovimentosCCMSCDTO

    Public Dicionario As New System.Collections.Generic.Dictionary(Of String, MovimentoCCMSCDTO)
    Private _ListaMovimentos As System.Collections.Generic.List(Of MovimentoCCMSCDTO)
    Public MesImportado As Short

    ''' <summary>
    ''' Call this before refilling Dicionario, so the next ListaMovimentos read rebuilds from the
    ''' new contents.
    ''' </summary>
    Public Sub Inicializar
        Me.Dicionario.Clear()
        _ListaMovimentos = Nothing
    End Sub

    Public ReadOnly Property ListaMovimentos As System.Collections.Generic.List(Of MovimentoCCMSCDTO)
        Get
            If _ListaMovimentos Is Nothing Then
                ' ToList copies the current values, so entries later added to or removed from the
                ' dictionary are not reflected in this list.
                _ListaMovimentos = Me.Dicionario.Values.ToList()
            End If
            Return _ListaMovimentos
        End Get

    End Property

End Class

Public Class MovimentoCCMSCDTO
    Public Property NivelContabil As String
    Public Property cdContaCorrenteTCE As Integer
    Public Property SaldoInicialDeb As Decimal
    Public Property SaldoInicialCre As Decimal
    Public Property TotalCreditos As Decimal
    Public Property TotalDebitos As Decimal
    Public Property SaldoFinalDeb As Decimal
    Public Property SaldoFinalCre As Decimal
    Public Property PoderOrgao As Short
    Public Property AtributoFP As Char
    Public Property FonteDestinacao As Integer
    Public Property CD_Complemento_Fonte As Integer
    Public Property NaturezaReceita As String
    Public Property NaturezaDespesa As String
    Public Property Funcao As Short
    Public Property SubFuncao As Short
    Public Property DividaConsolidada As Char
    Public Property AnoInscricaoRestos As Short
    Public Property DespesaMDE_ASPS As Char

    Public Property IdPlanoConta As Integer
    Public Property IdFonteDestinacao As Integer
    Public Property IdNaturezaDespesa As Integer
    Public Property IdNaturezaReceita As Integer
    Public Property Id_Complemento_Fonte As Integer

    ''' <summary>
    ''' Char flags start as vbNullChar and numbers start at zero. The two complemento fields are not
    ''' assigned here, so they keep Integer's default of 0.
    ''' </summary>
    Sub New()
        Me.NivelContabil = String.Empty
        Me.cdContaCorrenteTCE = 0
        Me.SaldoInicialDeb = Decimal.Zero
        Me.SaldoInicialCre = Decimal.Zero
        Me.TotalCreditos = Decimal.Zero
        Me.TotalDebitos = Decimal.Zero
        Me.SaldoFinalDeb = Decimal.Zero
        Me.SaldoFinalCre = Decimal.Zero
        Me.PoderOrgao = 0
        Me.AtributoFP = vbNullChar
        Me.FonteDestinacao = 0
        Me.NaturezaReceita = String.Empty
        Me.NaturezaDespesa = String.Empty
        Me.Funcao = 0
        Me.SubFuncao = 0
        Me.IdPlanoConta = 0
        Me.IdFonteDestinacao = 0
        Me.IdNaturezaDespesa = 0
        Me.IdNaturezaReceita = 0
        Me.DividaConsolidada = vbNullChar
        Me.AnoInscricaoRestos = 0
        Me.DespesaMDE_ASPS = vbNullChar
    End Sub
End Class
