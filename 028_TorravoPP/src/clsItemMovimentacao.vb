''' <summary>
''' Declares two plain data classes with no behaviour: a two-field item summary whose code and
''' description properties carry string attributes, and a wide item-movement record holding code,
''' description, location, condition, status, value and write-off fields. Neither class validates,
''' computes or shares state, so callers fill and read the properties directly.
''' </summary>
Public Class clsItemReduzido

    <Torravo.AS.clsASColuna("Código")> Property cdItem As Int32

    <Torravo.AS.clsASColuna("Descrição")> Property dsItem As String

    ''' <summary>
    ''' This is the only constructor, so Visual Basic supplies no parameterless one. Every instance
    ''' must be built with both values, and neither is checked, so a Nothing description is stored
    ''' as given.
    ''' </summary>
    Public Sub New(ByVal pCdItem As Int32, ByVal pDsItem As String)
        Me.cdItem = pCdItem
        Me.dsItem = pDsItem
    End Sub

End Class

Public Class clsItemMovimentacao

    ''' <summary>
    ''' These are auto-implemented properties with no constructor, so each starts at its type
    ''' default (0, Nothing, or Date.MinValue for DtAquisicao) until a caller assigns it.
    ''' </summary>
    Property cdInventario As Integer

    Property CdItem As Int32
    Property cdBemTCEPR As String
    Property dsItem As String
    Property cdLocalizacao As Int32
    Property cdLocalizacaoAtual As Int32
    Property cdComplLocal As String
    Property dsLocalizacao As String
    Property CdEstadoConser As Int32
    Property cdEstadoConserAtual As Int32
    Property dsEstadoConser As String
    Property cdSituacao As Int32
    Property cdSituacaoAtual As Int32
    Property dsSituacao As String
    Property tpItem As Int16
    Property nrPlaca As String
    Property DtAquisicao As Date
    Property vlAtual As Double
    Property vlAnterior As Double
    Property tpSituacaoItem As Int16
    Property dsObservacao As String
    Property cdMotivo As Int32
    Property cdAlteracao As String
    Property Bloqueado As String

    Property cdUnidadeGestora As Int32

    'baixa patrimonial
    Property ID_TIPOBAIXA As Int32
    Property CdTpBaixa As Int16
    Property NUMERO_FUNDAMENTO As Double
    Property TIPO_FUNDAMENTO As Int16
    Property ANO_FUNDAMENTO As Int16
    Property DESCRICAO_FUNDAMENTO As String
    Property OBSERVACAO_BAIXA As String
    Property CdContaContabil As Int32
    Property vlBaixa As Decimal

End Class
