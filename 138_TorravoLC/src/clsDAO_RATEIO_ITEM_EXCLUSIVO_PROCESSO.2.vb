' Represents one row of RATEIO_ITEM_EXCLUSIVO_PROCESSO as a clsBaseDAO subclass, linking an
' ID_PROCESSO_LOTE_EXCLUSIVO value with an origin item-object id and a destination item-object id.
' The class is partial, and its other part adds InicializaPorIDItemObjeto, which fills ID and both
' item ids from a query.
Imports [AS].Comum
Partial Public Class clsDAO_RATEIO_ITEM_EXCLUSIVO_PROCESSO
	Inherits Global.[AS].Comum.clsBaseDAO

#Region " Attributes "

	''' <summary>
	''' All three fields start at 0, and their properties carry the same attribute set.
	''' </summary>
	Private _ID_PROCESSO_LOTE_EXCLUSIVO As Int32
	Private _ID_ITEMOBJETO_ORIGEM As Int32
	Private _ID_ITEMOBJETO_DESTINO As Int32

#End Region

#Region " Properties "

	<AttributeCampoLog(True),
	 AttributeCampoGravaExclui,
	 AttributeHash()>
	Public Property ID_PROCESSO_LOTE_EXCLUSIVO() As Int32
		Get
			Return _ID_PROCESSO_LOTE_EXCLUSIVO
		End Get
		Set(value As Int32)
			_ID_PROCESSO_LOTE_EXCLUSIVO = value
		End Set
	End Property
	<AttributeCampoLog(True),
	 AttributeCampoGravaExclui,
	 AttributeHash()>
	Public Property ID_ITEMOBJETO_ORIGEM() As Int32
		Get
			Return _ID_ITEMOBJETO_ORIGEM
		End Get
		Set(value As Int32)
			_ID_ITEMOBJETO_ORIGEM = value
		End Set
	End Property
	<AttributeCampoLog(True),
	 AttributeCampoGravaExclui,
	 AttributeHash()>
	Public Property ID_ITEMOBJETO_DESTINO() As Int32
		Get
			Return _ID_ITEMOBJETO_DESTINO
		End Get
		Set(value As Int32)
			_ID_ITEMOBJETO_DESTINO = value
		End Set
	End Property

	Public Overrides ReadOnly Property NomeTabela As String
		Get
			Return "RATEIO_ITEM_EXCLUSIVO_PROCESSO"
		End Get
	End Property

#End Region

#Region " Constructors "

	''' <summary>
	''' Sets every value, ID included, directly without querying, while New(id) loads through the
	''' base's InicializaPorID instead.
	''' </summary>
	Public Sub New(iD_PROCESSO_LOTE_EXCLUSIVO As Int32,
				   iD_ITEMOBJETO_ORIGEM As Int32,
				   iD_ITEMOBJETO_DESTINO As Int32,
				   id As Integer)
		Me.ID_PROCESSO_LOTE_EXCLUSIVO = iD_PROCESSO_LOTE_EXCLUSIVO
		Me.ID_ITEMOBJETO_ORIGEM = iD_ITEMOBJETO_ORIGEM
		Me.ID_ITEMOBJETO_DESTINO = iD_ITEMOBJETO_DESTINO
		Me.ID = id
	End Sub

	Public Sub New(id As Integer)
		InicializaPorID(id)
	End Sub

	Public Sub New()

	End Sub

#End Region

End Class
