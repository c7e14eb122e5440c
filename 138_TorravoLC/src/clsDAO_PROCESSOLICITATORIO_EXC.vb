' Represents one PROCESSOLICITATORIO_EXC row on top of clsBaseDAO. The twelve-argument constructor
' copies flags, codes, the description, dates and the quoted value into properties, and NomeTabela
' reports the table the base class targets. Every property carries AttributeCampoGravaExclui, but
' CODIGO_USUARIO is the only one without AttributeHash, so it is the only field left out of any
' processing keyed on that attribute.
Imports [AS].Comum

Public Class clsDAO_PROCESSOLICITATORIO_EXC
    Inherits clsBaseDAO

#Region "Construtores"
    Public Sub New()

    End Sub

    ''' <summary>
    ''' dATA_DISPONIBILIDADE is the only nullable argument: passing Nothing records the process with
    ''' no availability date, while every other date here must hold a value.
    ''' </summary>
    Public Sub New(iD_PROCESSO_RESUMIDO_EXC As Integer, cODIGO_USUARIO As Integer, fL_REGISTRO_PRECO As Boolean, fL_MAIOR_DESCONTO_TABELA As Boolean, fL_CONCESSAO As Boolean, cODIGO_TIPO_LICITACAO As Short, cODIGO_FINALIDADE_PROCESSO As Short, dESCRICAO_OBJETO As String, dATA_EXPEDICAO As Date, dATA_DISPONIBILIDADE As Date?, vALOR_COTACAO As Decimal, dATA_EXCLUSAO As Date)
        ID_PROCESSO_RESUMIDO_EXC = iD_PROCESSO_RESUMIDO_EXC
        CODIGO_USUARIO = cODIGO_USUARIO
        FL_REGISTRO_PRECO = fL_REGISTRO_PRECO
        FL_MAIOR_DESCONTO_TABELA = fL_MAIOR_DESCONTO_TABELA
        FL_CONCESSAO = fL_CONCESSAO
        CODIGO_TIPO_LICITACAO = cODIGO_TIPO_LICITACAO
        CODIGO_FINALIDADE_PROCESSO = cODIGO_FINALIDADE_PROCESSO
        DESCRICAO_OBJETO = dESCRICAO_OBJETO
        DATA_EXPEDICAO = dATA_EXPEDICAO
        DATA_DISPONIBILIDADE = dATA_DISPONIBILIDADE
        VALOR_COTACAO = vALOR_COTACAO
        DATA_EXCLUSAO = dATA_EXCLUSAO
    End Sub
#End Region

#Region "Propriedades"

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property ID_PROCESSO_RESUMIDO_EXC As Integer

    ''' <summary>
    ''' This is the only property in the class marked without AttributeHash, so adding it would
    ''' bring the user code into any member that selects properties by that attribute.
    ''' </summary>
    <AttributeCampoGravaExclui>
    Public Property CODIGO_USUARIO As Integer

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property FL_REGISTRO_PRECO As Boolean

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property FL_MAIOR_DESCONTO_TABELA As Boolean

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property FL_CONCESSAO As Boolean

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property CODIGO_TIPO_LICITACAO As Short

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property CODIGO_FINALIDADE_PROCESSO As Short

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property DESCRICAO_OBJETO As String

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property DATA_EXPEDICAO As Date

    ''' <summary>
    ''' Date? lets the value stay empty, but reading .Value while it is Nothing throws
    ''' InvalidOperationException.
    ''' </summary>
    <AttributeCampoGravaExclui, AttributeHash>
    Public Property DATA_DISPONIBILIDADE As Date?

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property VALOR_COTACAO As Decimal

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property DATA_EXCLUSAO As Date

#End Region

#Region "Read Only Properties"

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "PROCESSOLICITATORIO_EXC"
        End Get
    End Property

#End Region

End Class
