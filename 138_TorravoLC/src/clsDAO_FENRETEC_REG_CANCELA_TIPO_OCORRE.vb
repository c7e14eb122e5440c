' Maps a link row between a cancellation register and an occurrence type onto the
' FENRETEC_REG_CANCELA_TIPO_OCORRE table through the shared base DAO. Both integer ids carry the
' save/delete attribute, and overriding NomeTabela supplies the table name. The two-argument
' constructor fills both ids, then asks the base class to load from SQL filtered by the
' cancellation id.
Imports [AS].Comum

Public Class clsDAO_FENRETEC_REG_CANCELA_TIPO_OCORRE

    Inherits clsBaseDAO

    Private _ID_FENRETEC_REG_ESFINGE_CANCELA As Integer
    <AttributeCampoGravaExclui()> _
    Public Property ID_FENRETEC_REG_ESFINGE_CANCELA() As Integer
        Get
            Return Me._ID_FENRETEC_REG_ESFINGE_CANCELA
        End Get
        Set(ByVal value As Integer)
            Me._ID_FENRETEC_REG_ESFINGE_CANCELA = value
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
            Return "FENRETEC_REG_CANCELA_TIPO_OCORRE"
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal iD_FENRETEC_REG_ESFINGE_CANCELA As Integer, ByVal iD_FENRETEC_TIPO_OCORRENCIA As Integer)
        Me.ID_FENRETEC_REG_ESFINGE_CANCELA = iD_FENRETEC_REG_ESFINGE_CANCELA
        Me.ID_FENRETEC_TIPO_OCORRENCIA = iD_FENRETEC_TIPO_OCORRENCIA
        ' The filter is concatenated from the cancellation id alone, so the occurrence type id
        ' plays no part in which row is looked up.
        MyBase.InicializaObjetoFromSql("WHERE ID_FENRETEC_REG_ESFINGE_CANCELA =" & iD_FENRETEC_REG_ESFINGE_CANCELA)

    End Sub

End Class
