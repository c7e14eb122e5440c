' Data object for the MOVIMENTO_RESPONSAVEL table built on clsBaseDAO. Each constructor either
' leaves the object empty, loads it by id through InicializaPorID, or loads by ID_TIPOITEM through
' InicializaObjetoFromSql and then assigns the passed values. ID_TIPOITEM, ID_RESPONSAVEL and
' DATA_MOVIMENTO carry both the grava/exclui and hash attributes, while cdItem, dsItem,
' nmresponsavel and NrPlaca carry none.
Imports [AS].Comum

Public Class clsDAO_MOVIMENTO_RESPONSAVEL
    Inherits clsBaseDAO

    Public Sub New()
    End Sub

    Public Sub New(ByVal idTipoItem As Integer, _
                   ByVal idResponsavel As Integer, _
                   ByVal dtMovimento As Date)
        ' The base load runs first and the assignments below replace whatever it set, so the
        ' passed type-item, responsible and date win over stored values.
        MyBase.InicializaObjetoFromSql("WHERE ID_TIPOITEM = " & idTipoItem)

        Me.ID_TIPOITEM = idTipoItem
        Me.ID_RESPONSAVEL = idResponsavel
        Me.DATA_MOVIMENTO = dtMovimento

    End Sub

    Public Sub New(ByVal idMovimento As Integer, _
                   ByVal idTipoItem As Integer, _
                   ByVal idResponsavel As Integer, _
                   ByVal dtMovimento As Date, ByVal codItem As Integer, ByVal descricaoItem As String, ByVal NomeResponsavel As String, ByVal numeroPlaca As String)

        ' Same order as the three-argument constructor; moving the assignments above this call
        ' would let anything the load assigns overwrite ID and the display fields.
        MyBase.InicializaObjetoFromSql("WHERE ID_TIPOITEM = " & idTipoItem)

        Me.ID = idMovimento
        Me.ID_TIPOITEM = idTipoItem
        Me.ID_RESPONSAVEL = idResponsavel
        Me.DATA_MOVIMENTO = dtMovimento
        Me.cdItem = codItem
        Me.dsItem = descricaoItem
        Me.nmresponsavel = NomeResponsavel
        Me.NrPlaca = numeroPlaca
    End Sub

    ''' <summary>
    ''' Construtor que inicializa Objeto DAO por codigo identificador.
    ''' </summary>
    ''' <param name="id">Codigo identificador do objeto gravado na base de dados.</param>
    Sub New(ByVal id As Integer)
        MyBase.InicializaPorID(id)
    End Sub

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "MOVIMENTO_RESPONSAVEL"
        End Get
    End Property

    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property ID_TIPOITEM As Integer
    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property ID_RESPONSAVEL As Integer
    Public Property cdItem As Integer
    Public Property dsItem As String
    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property DATA_MOVIMENTO As Date
    Public Property nmresponsavel As String
    Public Property NrPlaca As String

End Class
