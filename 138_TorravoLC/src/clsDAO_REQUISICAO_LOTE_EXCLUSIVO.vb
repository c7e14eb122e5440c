' Holds one row of REQUISICAO_LOTE_EXCLUSIVO, which pairs an origin lot number with a destination
' lot number for a PROCESSOPESQUISA record. It is filled from constructor arguments, or by ID
' through the inherited InicializaPorID, or left empty.
Imports [AS].Comum
Public Class clsDAO_REQUISICAO_LOTE_EXCLUSIVO
	Inherits clsBaseDAO

	''' <summary>
	''' Sets the values directly; nothing is read from the database.
	''' </summary>
	Public Sub New(
			ID_PROCESSOPESQUISA As Int32,
			NUMERO_LOTE_ORIGEM As Int32,
			NUMERO_LOTE_DESTINO As Int32,
			id As Int32
			)
		Me.ID_PROCESSOPESQUISA = ID_PROCESSOPESQUISA
		Me.NUMERO_LOTE_ORIGEM = NUMERO_LOTE_ORIGEM
		Me.NUMERO_LOTE_DESTINO = NUMERO_LOTE_DESTINO
		Me.ID = id
	End Sub
	Public Sub New(id As Int32)
		Me.InicializaPorID(id)
	End Sub

	Public Sub New()
		MyBase.New
	End Sub

	<AttributeCampoLog(True)>
	<AttributeCampoGravaExclui>
	<AttributeHash>
	Public Property ID_PROCESSOPESQUISA As Int32

	<AttributeCampoLog(True)>
	<AttributeCampoGravaExclui>
	<AttributeHash>
	Public Property NUMERO_LOTE_ORIGEM As Int32

	<AttributeCampoLog(True)>
	<AttributeCampoGravaExclui>
	<AttributeHash>
	Public Property NUMERO_LOTE_DESTINO As Int32

	Public Overrides ReadOnly Property NomeTabela As String
		Get
			Return "REQUISICAO_LOTE_EXCLUSIVO"
		End Get
	End Property
End Class
