''' <summary>
''' Holds one batch of events with its sent and returned JSON, package key and processing status,
''' and loads its events or stored JSON through the DAO classes on demand.
''' </summary>
Public Class Lote

    Public Property UId As Guid
    Public Property Data As Date
    Public Property TipoEventoUId As TipoEvento
    Public Property UnidadeGestora As String
    Public Property SituacaoUId As Situacao
    Public Property Usuario As Integer
    Public Property NomeUsuario As String
    Public Property JsonEnvio As String
    Public Property IdRetorno As Guid
    Public Property JsonRetorno As String
    Public Property ChavePacote As String
    Public Property JSonPacoteEnviado As Boolean
    Public Property PacoteFinalizado As Boolean
    Public Property SituacaoProcessamentoPacoteUId As Situacao
    Public Property CodigoRegistroInformacao As String

    Public Property Eventos As New List(Of Evento)

    Public Sub CarregarEventos(classesEventos As List(Of Type))

        ' Events already loaded are kept, so a later call with other event classes does not reload
        ' them. Clear Eventos first to force a reload.
        If Me.Eventos.Count > 0 Then
            Return
        End If

        Dim dao As New EventoDao

        Me.Eventos = EventoDao.ObterEventosDoLote(Me, classesEventos, True)

    End Sub

    Public Function ObterJSon(enviado As Boolean) As String
        Return LoteDao.ObterJSon(Me.UId, enviado)
    End Function

    Public Property UtilizarEndPointComplemento As Boolean

    Public Property FinalizarEnvioPacoteDto As FinalizarEnvioPacoteDto

    Public Property LoteDeCancelamentoDeEventos As Boolean

End Class
