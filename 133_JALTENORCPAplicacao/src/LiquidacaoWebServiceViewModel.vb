' LiquidacaoWebServiceViewModel holds one record and its DocumentoComprobatorioViewModel entries;
' both classes are plain properties with no logic.
Imports System.Collections.Generic
Public Class LiquidacaoWebServiceViewModel

    Public Property UNIDADE_ORCAMENTARIA As String
    Public Property NUMERO_EMPENHO As Long
    Public Property NUMERO_SUBEMPENHO As Long
    Public Property DATA_LIQUIDACAO As Date
    Public Property VALOR_LIQUIDACAO As Double
    ''' <summary>
    ''' The list is created empty for each instance, so adding entries needs no check for Nothing
    ''' unless the list is reassigned.
    ''' </summary>
    Public Property LISTA_DOCUMENTO_COMPROBATORIO As New List(Of DocumentoComprobatorioViewModel)

End Class

Public Class DocumentoComprobatorioViewModel

    Public Property TIPO_DOCUMENTO As Short
    Public Property NUMERO_DOCUMENTO As String
    Public Property CHAVE_ACESSO As String
    Public Property DATA_DCUMENTO As Date
    Public Property VALOR_DOCUMENTO As Double

End Class
