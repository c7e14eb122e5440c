' Data-access object for the RATEIO_ORGAO_CAPTURA table, built on clsBaseDAO, holding one pairing
' of a source id (ID_ORGAO_DE) with a target id (ID_ORGAO_PARA) for an EXERCICIO value. The three
' columns carry the save/delete and hash attributes used by the base class. NomeTabela reports the
' fixed table name. The constructors either fill the fields directly or load a row through the
' base class's InicializaObjetoFromSql.
Imports [AS].Comum

Public Class clsDAO_RATEIO_ORGAO_CAPTURA
    Inherits clsBaseDAO

    Private _ID_ORGAO_DE As Integer

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property ID_ORGAO_DE As Integer
        Get
            Return _ID_ORGAO_DE
        End Get
        Set(ByVal value As Integer)
            _ID_ORGAO_DE = value
        End Set
    End Property

    Private _ID_ORGAO_PARA As Integer

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property ID_ORGAO_PARA As Integer
        Get
            Return _ID_ORGAO_PARA
        End Get
        Set(ByVal value As Integer)
            _ID_ORGAO_PARA = value
        End Set
    End Property

    Private _EXERCICIO As Integer

    <AttributeCampoGravaExclui()>
    <AttributeHash()>
    Public Property EXERCICIO As Integer
        Get
            Return _EXERCICIO
        End Get
        Set(ByVal value As Integer)
            _EXERCICIO = value
        End Set
    End Property

    ' Nome da tabela no Banco de Dados
    Private _NomeTAbela As String = "RATEIO_ORGAO_CAPTURA"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Overrides the base class's table name with the fixed value held in _NomeTAbela.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return _NomeTAbela
        End Get
    End Property

    ' Construtor 1
    Public Sub New(ByVal id As Integer, ByVal idCodigoDe As Integer, ByVal idCodigoPara As Integer, ByVal exercicio As Integer)
        MyBase.New()

        ' ID is inherited from clsBaseDAO and is taken from the caller as is, not generated here.
        Me.ID = id
        Me.ID_ORGAO_DE = idCodigoDe
        Me.ID_ORGAO_PARA = idCodigoPara
        Me.EXERCICIO = exercicio
    End Sub

    ' Construtor 2 - Carrega o objeto apartir do banco de dados
    Public Sub New(ByVal idCodigoDe As Integer)
        MyBase.New()
        ' The filter uses only ID_ORGAO_DE and ignores EXERCICIO, so the source id alone selects
        ' the row to load.
        InicializaObjetoFromSql(String.Format("WHERE ID_ORGAO_DE = {0}", idCodigoDe))
    End Sub
End Class
