' Holds one location of a public work as plain values: municipality, street, segment, number,
' neighbourhood, district, postal code, public-asset link, lot number, and latitude and longitude
' split into degrees, minutes and decimal seconds. The constructor fills every settable property
' in one call. ID is assigned only there, so an instance built without the optional argument
' carries ID 0. Latitude and Longitude rebuild a display string from their three stored parts on
' each read. Nothing else is computed or checked, so ranges such as minutes below 60 are not
' enforced.
Imports VBLibrary

Public Class clsLocalizacaoObra
    ''' <summary>
    ''' Backing field for ID, assigned only in the constructor, so the identity cannot change
    ''' afterwards; clsObra.AtualizaLocalizacao picks the entry to replace by comparing this value.
    ''' </summary>
    Private _ID As Integer
    Public ReadOnly Property ID As Integer
        Get
            Return _ID
        End Get
    End Property
    Private _IdMunicipio As Integer
    Public Property IdMunicipio As Integer
        Get
            Return _IdMunicipio
        End Get
        Set(value As Integer)
            _IdMunicipio = value
        End Set
    End Property
    Private _IdLogradouro As Integer
    Public Property IdLogradouro As Integer
        Get
            Return _IdLogradouro
        End Get
        Set(value As Integer)
            _IdLogradouro = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as a Short, so segment numbers above 32767 cannot be stored.
    ''' </summary>
    Private _NrSegmento As Short
    Public Property NrSegmento As Short
        Get
            Return _NrSegmento
        End Get
        Set(value As Short)
            _NrSegmento = value
        End Set
    End Property

    Private _Numero As Integer
    Public Property Numero As Integer
        Get
            Return _Numero
        End Get
        Set(value As Integer)
            _Numero = value
        End Set
    End Property

    Private _IdBairro As Integer
    Public Property IdBairro As Integer
        Get
            Return _IdBairro
        End Get
        Set(value As Integer)
            _IdBairro = value
        End Set
    End Property

    Private _Distrito As String
    Public Property Distrito As String
        Get
            Return _Distrito
        End Get
        Set(value As String)
            _Distrito = value
        End Set
    End Property

    Private _Cep As String
    Public Property Cep As String
        Get
            Return _Cep
        End Get
        Set(value As String)
            _Cep = value
        End Set
    End Property

    ''' <summary>
    ''' Degrees and minutes are whole Shorts while seconds are Decimal, so any fraction of the angle
    ''' lives only in the seconds part.
    ''' </summary>
    Private _LatitudeGraus As Short
    Public Property LatitudeGraus As Short
        Get
            Return _LatitudeGraus
        End Get
        Set(value As Short)
            _LatitudeGraus = value
        End Set
    End Property

    Private _LatitudeMinutos As Short
    Public Property LatitudeMinutos As Short
        Get
            Return _LatitudeMinutos
        End Get
        Set(value As Short)
            _LatitudeMinutos = value
        End Set
    End Property

    Private _LatitudeSegundos As Decimal
    Public Property LatitudeSegundos As Decimal
        Get
            Return _LatitudeSegundos
        End Get
        Set(value As Decimal)
            _LatitudeSegundos = value
        End Set
    End Property

    Private _idBemPublico As Integer
    Public Property idBemPublico As Integer
        Get
            Return _idBemPublico
        End Get
        Set(value As Integer)
            _idBemPublico = value
        End Set
    End Property

    Private _DescricaoBemPublico As String
    Public Property DescricaoBemPublico As String
        Get
            Return _DescricaoBemPublico
        End Get
        Set(value As String)
            _DescricaoBemPublico = value
        End Set
    End Property

    Private _NumeroLote As Short
    Public Property NumeroLote As Short
        Get
            Return _NumeroLote
        End Get
        Set(value As Short)
            _NumeroLote = value
        End Set
    End Property

    Public ReadOnly Property Latitude As String
        Get
            ' Joins degrees, a degree sign and a space, minutes and an apostrophe, then the
            ' seconds passed through VB6Methods.Format6 with pattern "###,0", and a closing double
            ' quote (the doubled quote in the literal yields one character); for degrees 19 and
            ' minutes 55 the text starts "19° 55'". Built on every read, never cached.
            Return LatitudeGraus & "° " & LatitudeMinutos & "'" & VB6Methods.Format6(LatitudeSegundos, "###,0", 0, 0) & """"
        End Get
    End Property

    Private _LongitudeGraus As Short
    Public Property LongitudeGraus As Short
        Get
            Return _LongitudeGraus
        End Get
        Set(value As Short)
            _LongitudeGraus = value
        End Set
    End Property

    Private _LongitudeMinutos As Short
    Public Property LongitudeMinutos As Short
        Get
            Return _LongitudeMinutos
        End Get
        Set(value As Short)
            _LongitudeMinutos = value
        End Set
    End Property

    Private _LongitudeSegundos As Decimal
    Public Property LongitudeSegundos As Decimal
        Get
            Return _LongitudeSegundos
        End Get
        Set(value As Decimal)
            _LongitudeSegundos = value
        End Set
    End Property

    Public ReadOnly Property Longitude As String
        Get
            ' Same layout as Latitude, built from the three longitude parts; degrees keep whatever
            ' sign they were given, since no hemisphere letter is added.
            Return LongitudeGraus & "° " & LongitudeMinutos & "'" & VB6Methods.Format6(LongitudeSegundos, "###,0", 0, 0) & """"
        End Get
    End Property

    ''' <summary>
    ''' Positional callers must keep this order: latitude parts before longitude parts, and the
    ''' public-asset ID before its description and the lot number. parID is optional and defaults to
    ''' 0.
    ''' </summary>
    Public Sub New(ByVal parIdMunicipio As Integer, ByVal parIdLogradouro As Integer, ByVal parNrSegmento As Short,
                   ByVal parNumero As Integer, ByVal parIdBairro As Integer, ByVal parDistrito As String, ByVal parCep As String,
                   ByVal parLatitudeGraus As Short, ByVal parLatitudeMinutos As Short, ByVal parLatitudeSegundos As Decimal,
                   ByVal parLongitudeGraus As Short, ByVal parLongitudeMinutos As Short, ByVal parLongitudeSegundos As Decimal,
                   ByVal parIdBemPublico As Integer, ByVal parDescricaoBemPublico As String, ByVal parNumeroLote As Short, Optional ByVal parID As Integer = 0)
        IdMunicipio = parIdMunicipio
        IdLogradouro = parIdLogradouro
        NrSegmento = parNrSegmento
        Numero = parNumero
        IdBairro = parIdBairro
        Distrito = parDistrito
        Cep = parCep
        LatitudeGraus = parLatitudeGraus
        LatitudeMinutos = parLatitudeMinutos
        LatitudeSegundos = parLatitudeSegundos
        LongitudeGraus = parLongitudeGraus
        LongitudeMinutos = parLongitudeMinutos
        LongitudeSegundos = parLongitudeSegundos
        idBemPublico = parIdBemPublico
        DescricaoBemPublico = parDescricaoBemPublico
        NumeroLote = parNumeroLote
        ' Written to the field directly because ID has no setter; this is the only place it is
        ' assigned.
        _ID = parID
    End Sub

End Class
