' Maps the USUARIO_RESPONSAVEL_PROCESSO table, which pairs a bidding process with a user code. The
' single-id constructor loads the matching row through the base class, and the two-value
' constructor only sets both fields without any database access.
Imports [AS].Comum

Public Class clsDAO_USUARIO_RESPONSAVEL_PROCESSO
    Inherits clsBaseDAO

    Private _ID_PROCESSOLICITATORIO As Integer
    Private _CODIGO_USUARIO As Int16
    ''' <summary>
    ''' Initialised before any constructor body runs, so NomeTabela is usable during the load in the
    ''' single-id constructor.
    ''' </summary>
    Private _NomeTabela As String = "USUARIO_RESPONSAVEL_PROCESSO"

    Public Sub New()

    End Sub

    Public Sub New(iD_PROCESSOLICITATORIO As Integer)
        ID_PROCESSOLICITATORIO = iD_PROCESSOLICITATORIO

        ' The base class fills this object from the row for this process; the Integer id is
        ' concatenated into the WHERE text as digits.
        MyBase.InicializaObjetoFromSql("WHERE ID_PROCESSOLICITATORIO = " & iD_PROCESSOLICITATORIO)
    End Sub

    Public Sub New(iD_PROCESSOLICITATORIO As Integer, cODIGO_USUARIO As Int16)
        ID_PROCESSOLICITATORIO = iD_PROCESSOLICITATORIO
        CODIGO_USUARIO = cODIGO_USUARIO

    End Sub

    <AttributeCampoGravaExclui()> _
    Public Property ID_PROCESSOLICITATORIO() As Integer
        Get
            Return Me._ID_PROCESSOLICITATORIO
        End Get
        Set(ByVal value As Integer)
            Me._ID_PROCESSOLICITATORIO = value
        End Set
    End Property

    ''' <summary>
    ''' Int16, so user codes above 32767 cannot be held here, unlike the Integer code in
    ''' clsDAO_PUBLICACAO_ORGAO_EXC.
    ''' </summary>
    <AttributeCampoGravaExclui()> _
    Public Property CODIGO_USUARIO() As Int16
        Get
            Return Me._CODIGO_USUARIO
        End Get
        Set(ByVal value As Int16)
            Me._CODIGO_USUARIO = value
        End Set
    End Property

    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return _NomeTabela
        End Get
    End Property

End Class
