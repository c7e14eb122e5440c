' Represents one row of the CANCELAMENTO_ITEM_ATA table, which records the cancellation of an ata
' by its ID, date, justification, user code and operation date. All persisted properties carry the
' same two attributes and only store their values. Both filled constructors use ID_ATA as the
' lookup key. One takes every value from the caller and only fetches the existing row's ID. The
' other reads the stored date and justification and takes the user code and operation date from
' the caller.
Imports [AS].Comum
Public Class clsDAO_CANCELAMENTO_ITEM_ATA
    Inherits clsBaseDAO

    ''' <summary>
    ''' Returned by the NomeTabela override; both lookup constructors insert it into their queries,
    ''' so it must match the real table name.
    ''' </summary>
    Private _NomeTabela As String = "CANCELAMENTO_ITEM_ATA"
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return _NomeTabela
        End Get
    End Property

    ''' <summary>
    ''' ID_ATA
    ''' </summary>
    Private _ID_ATA As Int32
    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property ID_ATA() As Int32
        Get
            Return Me._ID_ATA
        End Get
        Set(ByVal value As Int32)
            Me._ID_ATA = value
        End Set
    End Property

    ''' <summary>
    ''' DATA
    ''' </summary>
    Private _DATA As Date
    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property DATA() As Date
        Get
            Return Me._DATA
        End Get
        Set(ByVal value As Date)
            Me._DATA = value
        End Set
    End Property

    ''' <summary>
    ''' JUSTIFICATIVA
    ''' </summary>
    Private _JUSTIFICATIVA As String
    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property JUSTIFICATIVA() As String
        Get
            Return Me._JUSTIFICATIVA
        End Get
        Set(ByVal value As String)
            Me._JUSTIFICATIVA = value
        End Set
    End Property

    ''' <summary>
    ''' CODIGO_USUARIO
    ''' </summary>
    Private _CODIGO_USUARIO As Int16
    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property CODIGO_USUARIO() As Int16
        Get
            Return Me._CODIGO_USUARIO
        End Get
        Set(ByVal value As Int16)
            Me._CODIGO_USUARIO = value
        End Set
    End Property

    ''' <summary>
    ''' DATA_OPERACAO
    ''' </summary>
    Private _DATA_OPERACAO As Date
    <AttributeCampoGravaExclui, AttributeHash()>
    Public Property DATA_OPERACAO() As Date
        Get
            Return Me._DATA_OPERACAO
        End Get
        Set(ByVal value As Date)
            Me._DATA_OPERACAO = value
        End Set
    End Property

    Sub New()
        'Constutor vazio
    End Sub

    ''' <summary>
    ''' Fills every property from the arguments, so the object holds the caller's values, while the
    ''' ID comes from whatever row already holds this ID_ATA.
    ''' </summary>
    Sub New(ID_ATA As Int32,
            DATA As Date,
            JUSTIFICATIVA As String,
            CODIGO_USUARIO As Int16,
            DATA_OPERACAO As Date)

        Me.ID = clsSQL.LerValorAsInteger(String.Format("SELECT ID FROM {0} WHERE ID_ATA = {1}", Me.NomeTabela, ID_ATA))
        Me.ID_ATA = ID_ATA
        Me.DATA = DATA
        Me.JUSTIFICATIVA = JUSTIFICATIVA
        Me.CODIGO_USUARIO = CODIGO_USUARIO
        Me.DATA_OPERACAO = DATA_OPERACAO

    End Sub

    ''' <summary>
    ''' Loads DATA and JUSTIFICATIVA as stored for this ID_ATA; CODIGO_USUARIO and DATA_OPERACAO are
    ''' not read from the table and come only from the arguments.
    ''' </summary>
    Sub New(ID_ATA As Int32,
            CODIGO_USUARIO As Int16,
            DATA_OPERACAO As Date)
        Using QT As New clsQuery
            QT.Append(" SELECT ID, DATA, JUSTIFICATIVA ")
            QT.Append(String.Format(" FROM {0} ", Me.NomeTabela))
            QT.Append(String.Format(" WHERE ID_ATA = {0}", ID_ATA))
            QT.Open()
            ' The fields come from the row the query opened on, so they must be read after Open
            ' and before the Using block disposes the query.
            Me.ID = QT.Field("ID").AsInteger
            Me.ID_ATA = ID_ATA
            Me.DATA = QT.Field("DATA").AsDate
            Me.JUSTIFICATIVA = QT.Field("JUSTIFICATIVA").AsString
            Me.CODIGO_USUARIO = CODIGO_USUARIO
            Me.DATA_OPERACAO = DATA_OPERACAO

        End Using
    End Sub

End Class
