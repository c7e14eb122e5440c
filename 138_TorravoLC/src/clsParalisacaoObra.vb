' Records one halt of a work: the execution-situation entry it belongs to, the halt reason's ID,
' the halt date, the registration date and a description. It is mapped to table PARALISACAO_OBRA
' through clsBaseDAO. ID_MOTIVO_PARALISACAO_OBRA is a plain Integer here, while
' clsMotivoParalisacaoObra types its code as an enumeration.
Imports [AS].Comum
Public Class clsParalisacaoObra
    Inherits clsBaseDAO

#Region " Propriedades "

    Private _ID_SITUACAO_EXECUCAO_OBRA As Integer
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property ID_SITUACAO_EXECUCAO_OBRA() As Integer
        Get
            Return Me._ID_SITUACAO_EXECUCAO_OBRA
        End Get
        Set(ByVal Value As Integer)
            Me._ID_SITUACAO_EXECUCAO_OBRA = Value
        End Set
    End Property
    Private _ID_MOTIVO_PARALISACAO_OBRA As Integer
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property ID_MOTIVO_PARALISACAO_OBRA() As Integer
        Get
            Return Me._ID_MOTIVO_PARALISACAO_OBRA
        End Get
        Set(ByVal Value As Integer)
            Me._ID_MOTIVO_PARALISACAO_OBRA = Value
        End Set
    End Property
    Private _DATA_PARALISACAO As Date
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property DATA_PARALISACAO() As Date
        Get
            Return Me._DATA_PARALISACAO
        End Get
        Set(ByVal Value As Date)
            Me._DATA_PARALISACAO = Value
        End Set
    End Property
    Private _DATA_CADASTRO As Date
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property DATA_CADASTRO() As Date
        Get
            Return Me._DATA_CADASTRO
        End Get
        Set(ByVal Value As Date)
            Me._DATA_CADASTRO = Value
        End Set
    End Property
    Private _DESCRICAO As String
    <AttributeCampoGravaExclui()> <AttributeHash()>
    Public Property DESCRICAO() As String
        Get
            Return Me._DESCRICAO
        End Get
        Set(ByVal Value As String)
            Me._DESCRICAO = Value
        End Set
    End Property

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "PARALISACAO_OBRA"
        End Get
    End Property


    ''' <summary>
    ''' Friend, so only code in the same assembly can call it. It passes the inherited
    ''' InicializaObjetoFromSql a WHERE filter on ID_SITUACAO_EXECUCAO_OBRA. Because the argument is
    ''' an Integer, the interpolated text holds only a number; for example, 42 gives " WHERE
    ''' ID_SITUACAO_EXECUCAO_OBRA = 42".
    ''' </summary>
    Friend Function InicializaPorIdSituacaoExecucaoObra(ByVal pIdSitucaoExecucaoObra As Integer) As clsParalisacaoObra

        MyBase.InicializaObjetoFromSql($" WHERE ID_SITUACAO_EXECUCAO_OBRA = {pIdSitucaoExecucaoObra}")

    End Function


#End Region

End Class
