' Plain data classes with no behavior describe a multiyear plan as a tree: the root holds the
' legal text, the year range, legislative dates and four child lists, each program holds its
' actions, and each action holds its physical goals. Every list property starts as an empty list
' for each instance, so a new object can be filled without checking for Nothing.
Imports System.Net.Mail
Imports AutoMapper
Imports JALTENOR.CP.Dominio
Imports GARMETIX.Financeira.Dominio

Public Class PlanoPluriAnualWebServiceViewModel

    Public Property NUMERO_TEXTO_JURIDICO As String
    ''' <summary>
    ''' The start and end years are independent integers, and nothing here checks that the start
    ''' comes before the end.
    ''' </summary>
    Public Property ANO_INICIO_PPA As Integer
    Public Property ANO_FIM_PPA As Integer
    Public Property DESCRICAO_EMENTA As String
    ''' <summary>
    ''' Date is a value type, so an unset date here or in DATA_DEVOLUCAO_EXECUTIVO reads as
    ''' Date.MinValue, not Nothing.
    ''' </summary>
    Public Property DATA_ENVIO_LEGISLATIVO As Date
    Public Property NUMERO_PROTOCOLO_LEGISLATIVO As String
    Public Property DATA_DEVOLUCAO_EXECUTIVO As Date
    Public Property AUDIENCIA_PPA As New List(Of AudienciaPPAViewModel)
    Public Property DOCUMENTO_PPA As New List(Of DocumentoPPAViewModel)
    Public Property PROGRAMA_PPA As New List(Of ProgramaPPAViewModel)
    Public Property PUBLICIDADE_PPA As New List(Of PublicidadePPAViewModel)
End Class


Public Class AudienciaPPAViewModel

    Public Property DATA_PRIMEIRA_CONVOCACAO As Date
    Public Property DATA_AUDIENCIA As Date
    Public Property LOCAL_AUDIENCIA As String
    ''' <summary>
    ''' These type fields are bare integer codes, with no enumeration or range check.
    ''' </summary>
    Public Property TIPO_AUDIENCIA As Integer
    Public Property TIPO_MEIO_COMUNICAO As Integer
    Public Property NOME_VEICULO_COMUNICAO As String

End Class
Public Class AcaoPPAViewModel

    Public Property TIPO_ACAO As Integer
    Public Property CODIGO_ACAO As Integer
    Public Property DESCRICAO_ACAO As String
    Public Property VALOR_GLOBAL_ACAO As Decimal
    Public Property FUNCAO As Integer
    Public Property META_FISICA_PPA As New List(Of MetaFisicaAcaoPPAViewModel)
    Public Property SUB_FUNCAO As Integer

End Class
Public Class DocumentoPPAViewModel

    Public Property NOME_ARQUIVO As String
    ''' <summary>
    ''' Holds the whole file in memory as raw bytes.
    ''' </summary>
    Public Property ARQUIVO As Byte()
    Public Property ID_ARQUIVO As String

End Class
Public Class MetaFisicaAcaoPPAViewModel

    Public Property DESCRICAO_UNIDADE_MEDIDA As String
    ''' <summary>
    ''' Double, unlike the Decimal money fields, so fractional quantities are stored as binary
    ''' floating point.
    ''' </summary>
    Public Property QUANTIDADE_UNIDADE_MEDIDA As Double

End Class
Public Class ProgramaPPAViewModel


    Public Property ACAO_PPA As New List(Of AcaoPPAViewModel)
    Public Property CODIGO_PROGRAMA As Integer
    Public Property DESCRICAO_PROGRAMA As String
    Public Property DESCRICAO_OBJETIVO As String
    ''' <summary>
    ''' Stored on its own and not computed from the actions: two actions of 100 and 50 do not set
    ''' this to 150.
    ''' </summary>
    Public Property VALOR_GLOBAL_PROGRAMA As Decimal
    Public Property FONTE_FINANCIAMENTO_FISCAL As String
    Public Property FONTE_FINANCIAMENTO_SEGURIDADE_SOCIAL As String
End Class
Public Class PublicidadePPAViewModel

    Public Property DATA_PUBLICACAO As Date
    Public Property NUMERO_SEQUENCIAL As Integer
    Public Property TIPO_MEIO_COMUNICACAO As Integer
    Public Property NOME_VEICULO_COMUNICACAO As String
    Public Property URL As String

End Class
