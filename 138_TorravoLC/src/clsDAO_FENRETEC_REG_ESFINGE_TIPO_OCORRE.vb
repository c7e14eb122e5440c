' Maps a link row between a register and an occurrence type onto the
' FENRETEC_REG_ESFINGE_TIPO_OCORRE table through the shared base DAO, with NomeTabela giving the
' table name. Both constructors that take ids ask the base class to load from SQL filtered by the
' register id only.
Imports [AS].Comum

Public Class clsDAO_FENRETEC_REG_ESFINGE_TIPO_OCORRE

    Inherits clsBaseDAO

    Private _ID_FENRETEC_REGISTRO_ESFINGE As Integer
    <AttributeCampoGravaExclui()> _
    Public Property ID_FENRETEC_REGISTRO_ESFINGE() As Integer
        Get
            Return Me._ID_FENRETEC_REGISTRO_ESFINGE
        End Get
        Set(ByVal value As Integer)
            Me._ID_FENRETEC_REGISTRO_ESFINGE = value
        End Set
    End Property

    Private _ID_FENRETEC_TIPO_OCORRENCIA As Integer
    <AttributeCampoGravaExclui()> _
    Public Property ID_FENRETEC_TIPO_OCORRENCIA() As Integer
        Get
            Return Me._ID_FENRETEC_TIPO_OCORRENCIA
        End Get
        Set(ByVal value As Integer)
            Me._ID_FENRETEC_TIPO_OCORRENCIA = value
        End Set
    End Property

    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "FENRETEC_REG_ESFINGE_TIPO_OCORRE"
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal iD_FENRETEC_REGISTRO_ESFINGE As Integer)
        ' Only the filter carries the register id here, and neither property is assigned before
        ' the base load runs.
        MyBase.InicializaObjetoFromSql("WHERE ID_FENRETEC_REGISTRO_ESFINGE =" & iD_FENRETEC_REGISTRO_ESFINGE)
    End Sub

    Public Sub New(ByVal iD_FENRETEC_REGISTRO_ESFINGE As Integer, ByVal iD_FENRETEC_TIPO_OCORRENCIA As Integer)
        Me.ID_FENRETEC_REGISTRO_ESFINGE = iD_FENRETEC_REGISTRO_ESFINGE
        Me.ID_FENRETEC_TIPO_OCORRENCIA = iD_FENRETEC_TIPO_OCORRENCIA
        ' The occurrence type id set just above is not part of the filter, so ids 7 and 3 yield
        ' WHERE ID_FENRETEC_REGISTRO_ESFINGE =7.
        MyBase.InicializaObjetoFromSql("WHERE ID_FENRETEC_REGISTRO_ESFINGE =" & iD_FENRETEC_REGISTRO_ESFINGE)
    End Sub


End Class
