' Maps the USUARIO_RESPONSAVEL_CONTRATO table, which pairs a contract with a user code. One
' constructor loads the row for a contract through the base class; the others only set values in
' memory.
Imports [AS].Comum

Public Class clsDAO_USUARIO_RESPONSAVEL_CONTRATO
    Inherits clsBaseDAO

    Private _ID_CONTRATO As Integer
    Private _CODIGO_USUARIO As Int16
    ''' <summary>
    ''' VB runs field initialisers before the constructor body, so the name is already set when the
    ''' single-id constructor calls InicializaObjetoFromSql.
    ''' </summary>
    Private _NomeTabela As String = "USUARIO_RESPONSAVEL_CONTRATO"

    Public Sub New()

    End Sub

    Public Sub New(iD_CONTRATO As Integer)
        ID_CONTRATO = iD_CONTRATO

        ' Asks the base class to fill this object from the row matching the contract; the id is
        ' concatenated into the WHERE text.
        MyBase.InicializaObjetoFromSql("WHERE ID_CONTRATO = " & iD_CONTRATO)
    End Sub

    ''' <summary>
    ''' Builds the pair in memory only; nothing is read from the database.
    ''' </summary>
    Public Sub New(iD_CONTRATO As Integer, cODIGO_USUARIO As Int16)
        ID_CONTRATO = iD_CONTRATO
        CODIGO_USUARIO = cODIGO_USUARIO

    End Sub

    <AttributeCampoGravaExclui()> _
    Public Property ID_CONTRATO() As Integer
        Get
            Return Me._ID_CONTRATO
        End Get
        Set(ByVal value As Integer)
            Me._ID_CONTRATO = value
        End Set
    End Property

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
