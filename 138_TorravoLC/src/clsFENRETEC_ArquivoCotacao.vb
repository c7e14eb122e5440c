' Models one quote line of a bid: winner flag, ranking order, item sequence number, quoted
' quantity and total quoted value. Each field's attribute gives its width and, for the numbers,
' its decimal places. Equals runs all five fields through PossuiDiferencaComum with the bid
' homologation subject and the quotation table, and the item number serves as the comparison key.
' The validation checks that the total value's text fits in 16 characters. It reads DadosValidacao
' for the lot, item and supplier in its message, so DadosValidacao must be set before validation
' whenever the value may be too long.
Imports Torravo.PC
Imports Torravo.ES

Public Class clsFENRETEC_ArquivoCotacao
    Inherits clsFENRETEC_ArquivoBase

    Private _indicativoVencedor As String
    Private _numeroOrdemClassificacao As Integer
    Private _numeroSequencialItem As Integer
    Private _quantidadeItemCotado As Double
    Private _valorTotalCotadoItem As Decimal

    ''' <summary>
    ''' Carries only the context for the validation message. None of its values take part in Equals
    ''' or in the file layout.
    ''' </summary>
    Public Class clsDadosValidacao
        Public Property NumeroLote As Integer
        Public Property NumeroItem As Integer
        Public Property Fornecedor As String
    End Class

    <PC_AttributeTexto(1)>
    Public Property indicativoVencedor() As String
        Get
            Return _indicativoVencedor
        End Get
        Set(ByVal value As String)
            _indicativoVencedor = value
        End Set
    End Property

    <PC_AttributeInteiro(6)>
    Public Property numeroOrdemClassificacao() As Integer
        Get
            Return _numeroOrdemClassificacao
        End Get
        Set(ByVal value As Integer)
            _numeroOrdemClassificacao = value
        End Set
    End Property

    <PC_AttributeInteiro(5)>
    Public Property numeroSequencialItem() As Integer
        Get
            Return _numeroSequencialItem
        End Get
        Set(ByVal value As Integer)
            _numeroSequencialItem = value
        End Set
    End Property

    <PC_AttributeValor(16, 4)>
    Public Property quantidadeItemCotado() As Double
        Get
            Return _quantidadeItemCotado
        End Get
        Set(ByVal value As Double)
            _quantidadeItemCotado = value
        End Set
    End Property

    <PC_AttributeValor(16, 2)>
    Public Property valorTotalCotadoItem() As Decimal
        Get
            Return _valorTotalCotadoItem
        End Get
        Set(ByVal value As Decimal)
            _valorTotalCotadoItem = value
        End Set
    End Property

    ''' <summary>
    ''' Read only by ValidaTamanhoValorCotacao, and only when the value is too long.
    ''' </summary>
    Public Property DadosValidacao As clsDadosValidacao

    Public Overrides ReadOnly Property ChaveComparacao As String
        Get
            ' Formats the integer as text, so item 7 gives the key "7".
            Return String.Format("{0}", numeroSequencialItem)
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Item 7 gives "Item:7".
        Return String.Format("Item:{0}", numeroSequencialItem)
    End Function

    Private Function PossuiDiferenca(ByVal nomeCampo As String, ByVal campoObjeto As Object, ByVal campoComparacao As Object) As Boolean
        Return PossuiDiferencaComum(clsESfingeEnumerator.enuAssuntoTCE.HOMOLOGACAO_LICITACAO, clsESfingeEnumerator.enuTabelaTCE.COTACAO, nomeCampo, campoObjeto, campoComparacao)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' obj must be a non-null clsFENRETEC_ArquivoCotacao, or the cast or the first field access
        ' throws.
        Dim objetoComparar As clsFENRETEC_ArquivoCotacao = DirectCast(obj, clsFENRETEC_ArquivoCotacao)
        ' Como o método PossuiDiferenca possui código de criticas, não colocar no IF
        If PossuiDiferenca("indicativoVencedor", indicativoVencedor, objetoComparar.indicativoVencedor) Or
            PossuiDiferenca("numeroOrdemClassificacao", numeroOrdemClassificacao, objetoComparar.numeroOrdemClassificacao) Or
            PossuiDiferenca("numeroSequencialItem", numeroSequencialItem, objetoComparar.numeroSequencialItem) Or
            PossuiDiferenca("quantidadeItemCotado", quantidadeItemCotado, objetoComparar.quantidadeItemCotado) Or
            PossuiDiferenca("valorTotalCotadoItem", valorTotalCotadoItem, objetoComparar.valorTotalCotadoItem) Then
            ' Or evaluates all five comparisons before the result is known, so every field is
            ' checked even after an earlier one differs.
            Return False
        End If

        Return True
    End Function

    <PC_AttributeValidacao()>
    Public Sub ValidaTamanhoValorCotacao()
        ' Counts the characters of the Decimal's text, including its separator, minus sign and any
        ' kept trailing scale digits. For example, 1234567890123.45 is 16 characters and passes,
        ' while one more integer digit makes 17 and fails.
        If Len(valorTotalCotadoItem.ToString()) > 16 Then
            ' If DadosValidacao is Nothing, building this message throws. That can happen only on
            ' this branch, once the length check has failed.
            AdicionaCritica(New clsFENRETEC_Critica(clsPC_CriticaBase.enuTipoOcorrencia.Erro,
                            String.Format("O Lote {0} Item {1} do Fornecedor {2} teve o valor da proposta superior ao limite máximo suportado pelo TCE/SC. Para a correta prestação de contas, é necessário ajustar o valor da proposta.",
                            DadosValidacao.NumeroLote, DadosValidacao.NumeroItem, DadosValidacao.Fornecedor)))
        End If
    End Sub

End Class
