' Plain data holder describing one database field: its code and description, where it lives
' (Banco, Tabela, Campo), its type, size and decimal places, a set of string flags, a validity
' date and a situation id. It has no behavior of its own.
Imports GARMETIX.Financeira.FM.Dominio

Public Class CampoBaseDadosViewModel

    Public Property Codigo As CamposFormatacaoOB
    Public Property Descricao As String
    Public Property Banco As String
    Public Property Tabela As String
    Public Property Campo As String
    Public Property Tipo As String
    Public Property Tamanho As Short
    Public Property NumeroDecimais As Short
    Public Property inEnvio As String
    Public Property inRetorno As String
    Public Property inHeaderArquivo As String
    Public Property inHeaderLote As String
    Public Property inDetalhe As String
    Public Property inSegmento As String
    Public Property inTrailerLote As String
    Public Property inTrailerArquivo As String
    Public Property Vigencia As Date
    Public Property idSituacao As Short

End Class
