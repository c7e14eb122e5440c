''' <summary>
''' Holds one spreadsheet line of a contract breakdown: the reference source, the material, the
''' quantity, the unit price, the reference date and the BDI percentage, plus a TCE submission code
''' and an amendment operation type. The operation type sets the sign of ValorTotalItem. It also
''' decides which of the two quantity functions returns text, so a decrease item shows a negative
''' total and fills only the decrease column.
''' </summary>
Public Class clsItemDetalhamentoContrato
    Public Property ID As Integer
    Public Property IdDetalhamento As Integer
    Public Property NrSequenciaPlanilha As Long
    Public Property IdFonteReferencia As Integer
    Public Property DescricaoFonteReferencia As String
    Public Property CodigoMaterial As String
    Public Property DescricaoMaterial As String
    Public Property Quantidade As Decimal
    Public Property ValorUnitario As Decimal
    Public Property DataReferencia As Date
    Public Property PercentualBDI As Decimal

    Public ReadOnly Property ValorTotalItem As Decimal
        Get
            ' Quantity times unit price is rounded to two decimals before any sign change, and
            ' PercentualBDI is not applied. For example, 2.5 × 10.333 = 25.8325, which rounds to
            ' 25.83, and a Decrescimo item returns -25.83.
            Dim valorTotal As Decimal = Global.[AS].Comum.clsFormataNumero.Round(Me.Quantidade * Me.ValorUnitario, 2)
            If Me.TipoOperacaoTermoAditivo = clsTipoOperacaoItemDetalhamentoTermoAditivo.enuTipoOperacao.Decrescimo Then
                valorTotal = valorTotal * (-1)
            End If
            Return valorTotal
        End Get
    End Property

    Public Property CodigoEnvioTCE As String
    Public Property TipoOperacaoTermoAditivo As clsTipoOperacaoItemDetalhamentoTermoAditivo.enuTipoOperacao

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The optional arguments default to ID 0, an empty TCE code and operation Nenhum, which keeps
    ''' the total positive and leaves both quantity columns blank.
    ''' </summary>
    Public Sub New(parIdDetalhamento As Integer, parNrSequencialPlanilha As Long, parIdFonteReferencia As Integer, parDescricaoFonteReferencia As String, parCodigoMaterial As String, parDescricaoMaterial As String, _
                   parQuantidade As Decimal, parValorUnitario As Decimal, parDataReferencia As Date, parPercentualBDI As Decimal, Optional parID As Integer = 0, Optional parCodigoEnvioTCE As String = "", Optional parTipoOperacaoTermoAditivo As clsTipoOperacaoItemDetalhamentoTermoAditivo.enuTipoOperacao = clsTipoOperacaoItemDetalhamentoTermoAditivo.enuTipoOperacao.Nenhum)
        Me.IdDetalhamento = parIdDetalhamento
        Me.NrSequenciaPlanilha = parNrSequencialPlanilha
        Me.IdFonteReferencia = parIdFonteReferencia
        Me.DescricaoFonteReferencia = parDescricaoFonteReferencia
        Me.CodigoMaterial = parCodigoMaterial
        Me.DescricaoMaterial = parDescricaoMaterial
        Me.Quantidade = parQuantidade
        Me.ValorUnitario = parValorUnitario
        Me.DataReferencia = parDataReferencia
        Me.PercentualBDI = parPercentualBDI
        Me.ID = parID
        Me.CodigoEnvioTCE = parCodigoEnvioTCE
        Me.TipoOperacaoTermoAditivo = parTipoOperacaoTermoAditivo
    End Sub

    ''' <summary>
    ''' Returns the quantity with two decimals for Acrescimo items only, otherwise an empty string;
    ''' the quantity stays unsigned because only ValorTotalItem carries the sign.
    ''' </summary>
    Public Function RetornaQuantidadeAcrescimo() As String
        If Me.TipoOperacaoTermoAditivo = clsTipoOperacaoItemDetalhamentoTermoAditivo.enuTipoOperacao.Acrescimo Then
            Return Global.[AS].Comum.clsString.FmtMoeda(Me.Quantidade, 2)
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' This is the Decrescimo counterpart of the function above, so at most one of the two returns
    ''' text for any item.
    ''' </summary>
    Public Function RetornaQuantidadeDecrescimo() As String
        If Me.TipoOperacaoTermoAditivo = clsTipoOperacaoItemDetalhamentoTermoAditivo.enuTipoOperacao.Decrescimo Then
            Return Global.[AS].Comum.clsString.FmtMoeda(Me.Quantidade, 2)
        End If
        Return String.Empty
    End Function
End Class
