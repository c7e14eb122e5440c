' Holds one row of RATEIO_ITEM_EXCLUSIVO_REQUI, which links an origin search item and a
' destination search item under a REQUISICAO_LOTE_EXCLUSIVO record, on top of clsBaseDAO. It can
' be filled in three ways: from constructor arguments, by ID through the inherited
' InicializaPorID, or by the ID of either linked item through InicializaPorIDItemPesquisa. That
' last method gets its SELECT text from clsRateioLoteItemExclusivoRepository.
Imports [AS].Comum

Public Class clsDAO_RATEIO_ITEM_EXCLUSIVO_REQUI
	Inherits clsBaseDAO

	''' <summary>
	''' Sets all four values straight from the arguments, without reading the database.
	''' </summary>
	Public Sub New(
			ID_REQUISICAO_LOTE_EXCLUSIVO As Int32,
			ID_ITEMPESQUISA_ORIGEM As Int32,
			ID_ITEMPESQUISA_DESTINO As Int32,
			id As Int32
			)
		Me.ID_REQUISICAO_LOTE_EXCLUSIVO = ID_REQUISICAO_LOTE_EXCLUSIVO
		Me.ID_ITEMPESQUISA_ORIGEM = ID_ITEMPESQUISA_ORIGEM
		Me.ID_ITEMPESQUISA_DESTINO = ID_ITEMPESQUISA_DESTINO
		Me.ID = id
	End Sub
	Public Sub New(id As Int32)
		Me.InicializaPorID(id)
	End Sub

	Public Sub New()
		MyBase.New
	End Sub

	''' <summary>
	''' Values 1 and 2 choose which item column InicializaPorIDItemPesquisa filters on.
	''' </summary>
	Public Enum enuTipoItemPesquisa
		Origem = 1
		Destino = 2
	End Enum
	'''<summary>
	''' Esta rotina inicializa os dados por ID de item Pesquisa relacionados no RATEIO_ITEM_EXCLUSIVO_REQUI
	''' </summary>
	Public Sub InicializaPorIDItemPesquisa(idItemPesquisa As Int32, tipoItemObjeto As enuTipoItemPesquisa)
		Using daoQuery As New clsQuery
			' Origem filters on ID_ITEMPESQUISA_ORIGEM; every other value, Destino included,
			' filters on ID_ITEMPESQUISA_DESTINO.
			If tipoItemObjeto = enuTipoItemPesquisa.Origem Then
				daoQuery.SQL = clsRateioLoteItemExclusivoRepository.RetornaSQLInicializaPorIdItemPesquisaOrigem(idItemPesquisa)
			Else
				daoQuery.SQL = clsRateioLoteItemExclusivoRepository.RetornaSQLInicializaPorIdItemPesquisDestino(idItemPesquisa)
			End If
			daoQuery.Open()
			If tipoItemObjeto = enuTipoItemPesquisa.Origem Then
				' Each row the callback visits overwrites the three properties, so with several
				' matches the last row visited remains, and with no match the properties keep
				' their earlier values.
				daoQuery.Iterate(
					Sub()
						Me.ID = daoQuery.Field("ID").AsInteger
						Me.ID_ITEMPESQUISA_ORIGEM = daoQuery.Field("ID_ITEMPESQUISA_ORIGEM").AsInteger
						Me.ID_ITEMPESQUISA_DESTINO = daoQuery.Field("ID_ITEMPESQUISA_DESTINO").AsInteger
                    End Sub)
			Else
				daoQuery.Iterate(
					Sub()
						Me.ID = daoQuery.Field("ID").AsInteger
						Me.ID_ITEMPESQUISA_ORIGEM = daoQuery.Field("ID_ITEMPESQUISA_ORIGEM").AsInteger
						Me.ID_ITEMPESQUISA_DESTINO = daoQuery.Field("ID_ITEMPESQUISA_DESTINO").AsInteger
                    End Sub)
			End If
		End Using
	End Sub

    <AttributeCampoLog(True)>
    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property ID_REQUISICAO_LOTE_EXCLUSIVO As Int32

    <AttributeCampoLog(True)>
    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property ID_ITEMPESQUISA_ORIGEM As Int32

    <AttributeCampoLog(True)>
    <AttributeCampoGravaExclui>
    <AttributeHash>
    Public Property ID_ITEMPESQUISA_DESTINO As Int32

	''' <summary>
	''' Same table that the repository's shared requisition-item SELECT reads from.
	''' </summary>
	Public Overrides ReadOnly Property NomeTabela As String
		Get
			Return "RATEIO_ITEM_EXCLUSIVO_REQUI"
		End Get
	End Property
End Class
