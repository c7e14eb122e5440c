''' <summary>
''' Plain data holder made only of auto-implemented properties, so values are carried exactly as
''' assigned and nothing is checked or derived here. Every VL_ field is Decimal, the CD_MUNICIPIO_
''' fields and CD_CNAE are Double, ID_CPRB and ID_CONSTCIVIL are Byte, and the DT_ fields are
''' DateTime. NR_RPS and NR_RPS_SUBS are Double while NR_NFSE and NR_NFSE_SUBS are String, so these
''' number fields cannot be compared directly without conversion. A property that is never set keeps
''' its type default: zero for numbers, Nothing for strings and DateTime.MinValue for dates. As a
''' result, an unset amount cannot be told apart from a real zero.
''' </summary>
Public Class NotaFiscalServicoViewModel

    Public Property ID() As Int32
    Public Property CD_UNIDADE_GESTORA() As Int32
    Public Property CD_FORNECEDOR() As Int32
    Public Property NR_RPS() As Double
    Public Property SERIE_RPS() As String
    Public Property TIPO_RPS() As Int32
    Public Property DT_EMISSAO_RPS() As DateTime
    Public Property STATUS_RPS() As Int32
    Public Property NR_RPS_SUBS() As Double
    Public Property SERIE_RPS_SUBS() As String
    Public Property TIPO_RPS_SUBS() As Int32
    Public Property NR_NFSE() As String
    Public Property CD_VERIFICACAO() As String
    Public Property DT_EMISSAO_NFSE() As DateTime
    Public Property NR_NFSE_SUBS() As String
    Public Property VL_BASE_CALCULO() As Decimal
    Public Property VL_ALIQUOTA() As Decimal
    Public Property VL_ISS_NFSE() As Decimal
    Public Property VL_LIQUIDO_NFSE() As Decimal
    Public Property VL_CREDITO() As Decimal
    Public Property CD_MUNICIPIO_PRESTADOR() As Double
    Public Property CD_MUNICIPIO_GERADOR() As Double
    Public Property CD_TIPO_SERVICO() As String
    Public Property DS_SERVICO() As String
    Public Property VL_BRUTO() As Decimal
    Public Property DT_COMPETENCIA() As DateTime
    Public Property VL_DEDUCOES() As Decimal
    Public Property VL_PIS() As Decimal
    Public Property VL_COFINS() As Decimal
    Public Property VL_INSS() As Decimal
    Public Property VL_IR() As Decimal
    Public Property VL_CSLL() As Decimal
    Public Property VL_OUTRAS_DEDUCOES() As Decimal
    Public Property VL_ISS_SERVICO() As Decimal
    Public Property VL_ALIQUOTA_SERVICO() As Decimal
    Public Property VL_DESC_INCONDICIONADO() As Decimal
    Public Property VL_DESC_CONDICIONADO() As Decimal
    Public Property CD_ITEM_SERVICO() As String
    Public Property CD_CNAE() As Double
    Public Property CD_MUNICIPIO_PRESTSERV() As Double
    Public Property CD_MUNICIPIO_INCIDENCIA() As Double
    Public Property ID_CPRB() As Byte
    Public Property SERIE_NFSE() As String
    Public Property ID_CONSTCIVIL() As Byte
    Public Property nmFornecedor() As String
    Public Property ID_CNO() As Double

End Class
