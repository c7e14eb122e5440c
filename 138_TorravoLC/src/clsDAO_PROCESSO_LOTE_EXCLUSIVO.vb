' Represents one row of the PROCESSO_LOTE_EXCLUSIVO table as a clsBaseDAO subclass. Each row pairs
' a licitation process id with an origin lot number and a destination lot number. Values reach the
' object in one of three ways: the four-argument constructor, a load through the base's
' InicializaPorID, or setting properties after the empty constructor.
Imports [AS].Comum

Partial Public Class clsDAO_PROCESSO_LOTE_EXCLUSIVO
	Inherits Global.[AS].Comum.clsBaseDAO


#Region " Attributes "

	''' <summary>
	''' The backing fields default to 0 until a constructor or setter assigns them, and all three
	''' properties carry the same attribute set.
	''' </summary>
	Private _ID_PROCESSOLICITATORIO As Int32
	Private _NUMERO_LOTE_ORIGEM As Int32
	Private _NUMERO_LOTE_DESTINO As Int32

#End Region

#Region " Properties "

	<AttributeCampoLog(True),
	 AttributeCampoGravaExclui,
	 AttributeHash()>
	Public Property ID_PROCESSOLICITATORIO() As Int32
		Get
			Return _ID_PROCESSOLICITATORIO
		End Get
		Set(value As Int32)
			_ID_PROCESSOLICITATORIO = value
		End Set
	End Property
	<AttributeCampoLog(True),
	 AttributeCampoGravaExclui,
	 AttributeHash()>
	Public Property NUMERO_LOTE_ORIGEM() As Int32
		Get
			Return _NUMERO_LOTE_ORIGEM
		End Get
		Set(value As Int32)
			_NUMERO_LOTE_ORIGEM = value
		End Set
	End Property
	<AttributeCampoLog(True),
	 AttributeCampoGravaExclui,
	 AttributeHash()>
	Public Property NUMERO_LOTE_DESTINO() As Int32
		Get
			Return _NUMERO_LOTE_DESTINO
		End Get
		Set(value As Int32)
			_NUMERO_LOTE_DESTINO = value
		End Set
	End Property

	Public Overrides ReadOnly Property NomeTabela As String
		Get
			Return "PROCESSO_LOTE_EXCLUSIVO"
		End Get
	End Property

#End Region

#Region " Constructors "

	''' <summary>
	''' Assigns every value, ID included, with no database read.
	''' </summary>
	Public Sub New(iD_PROCESSOLICITATORIO As Int32,
				   nUMERO_LOTE_ORIGEM As Int32,
				   nUMERO_LOTE_DESTINO As Int32,
				   id As Integer)
		Me.ID_PROCESSOLICITATORIO = iD_PROCESSOLICITATORIO
		Me.NUMERO_LOTE_ORIGEM = nUMERO_LOTE_ORIGEM
		Me.NUMERO_LOTE_DESTINO = nUMERO_LOTE_DESTINO
		Me.ID = id
	End Sub

	Public Sub New(id As Integer)
		InicializaPorID(id)
	End Sub

	Public Sub New()

	End Sub

#End Region

End Class
