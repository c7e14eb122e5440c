''' <summary>
''' Describes where a public work is located: municipality, neighbourhood, street and segment codes
''' with their names, postal code, number, lot, the linked public asset, and latitude and longitude
''' split into degrees, minutes and seconds. Latitude and Longitude join the coordinate parts into
''' display strings, and ValidaDadosObrigatorios checks the required codes and the coordinate
''' ranges.
''' </summary>
Public Class clsLocalizacaoCadastro
    Public Property cdMunicipio As Integer
    Public Property NomeMunicipio As String
    Public Property cdBairro As Integer
    Public Property NomeBairro As String
    Public Property Distrito As String
    Public Property cdLogradouro As Integer
    Public Property NomeLogradouro As String
    Public Property NrSegmento As Short
    Public Property DescricaoSegmento As String
    Public Property Cep As String
    Public Property Numero As Integer
    Public Property LatitudeGraus As Short
    Public Property LatitudeMinutos As Short
    Public Property LatitudeSegundos As Decimal
    Public Property LongitudeGraus As Short
    Public Property LongitudeMinutos As Short
    Public Property LongitudeSegundos As Decimal

    Public Property IdLocalizacaoObra As Integer
    Public Property IdBemPublico As Integer
    Public Property DescricaoBemPublico As String
    Public Property NumeroLote As Short

    Public ReadOnly Property Latitude As String
        Get
            ' Joins the parts as degrees° minutes' seconds", so 19, 55 and 12 give 19° 55' 12".
            ' The seconds decimal is converted with the current culture, so fractional seconds may
            ' show a comma.
            Return Me.LatitudeGraus & "° " & Me.LatitudeMinutos & "' " & Me.LatitudeSegundos & """"
        End Get
    End Property

    Public ReadOnly Property Longitude As String
        Get
            Return Me.LongitudeGraus & "° " & Me.LongitudeMinutos & "' " & Me.LongitudeSegundos & """"
        End Get
    End Property

    Public Sub New()
    End Sub

    ''' <summary>
    ''' IdLocalizacaoObra is the only optional argument and defaults to 0; every other field must be
    ''' passed in.
    ''' </summary>
    Public Sub New(parCdMunicipio As Integer, parNomeMunicipio As String, parCdBairro As Integer, parNomeBairro As String, parDistrito As String, parCdLogradouro As Integer, parNomeLogradouro As String _
                   , parNrSegmento As Short, parDescricaoSegmento As String, parCep As String, parNumero As Integer, parLatitudeGraus As Short, parLatitudeMinutos As Short, parLatitudeSegundos As Decimal _
                   , parLongitudeGraus As Short, parLongitudeMinutos As Short, parLongitudeSegundos As Decimal, parIdBemPublico As Integer _
                   , parDescricaoBemPublico As String, parNumeroLote As Short, Optional parIdLocalizacaoObra As Integer = 0)
        Me.cdMunicipio = parCdMunicipio
        Me.NomeMunicipio = parNomeMunicipio
        Me.cdBairro = parCdBairro
        Me.NomeBairro = parNomeBairro
        Me.Distrito = parDistrito
        Me.cdLogradouro = parCdLogradouro
        Me.NomeLogradouro = parNomeLogradouro
        Me.NrSegmento = parNrSegmento
        Me.DescricaoSegmento = parDescricaoSegmento
        Me.Cep = parCep
        Me.Numero = parNumero
        Me.LatitudeGraus = parLatitudeGraus
        Me.LatitudeMinutos = parLatitudeMinutos
        Me.LatitudeSegundos = parLatitudeSegundos
        Me.LongitudeGraus = parLongitudeGraus
        Me.LongitudeMinutos = parLongitudeMinutos
        Me.LongitudeSegundos = parLongitudeSegundos
        Me.IdLocalizacaoObra = parIdLocalizacaoObra
        Me.IdBemPublico = parIdBemPublico
        Me.DescricaoBemPublico = parDescricaoBemPublico
        Me.NumeroLote = parNumeroLote
    End Sub

    ''' <summary>
    ''' Returns True only when all of these hold: the municipality, street and segment codes are
    ''' positive; Cep is not empty; both degree values are above zero; and all minutes and seconds
    ''' are below 60. A Cep of Nothing also fails, because VB compares Nothing equal to "".
    ''' Neighbourhood, number, lot and public asset are not checked. For example, LatitudeMinutos of
    ''' 60 or LatitudeGraus of 0 makes the result False.
    ''' </summary>
    Public Function ValidaDadosObrigatorios() As Boolean
        Return Me.cdMunicipio > 0 AndAlso Me.cdLogradouro > 0 AndAlso Me.NrSegmento > 0 AndAlso Me.Cep <> "" AndAlso Me.LatitudeGraus > 0 AndAlso Me.LongitudeGraus > 0 AndAlso Me.LatitudeMinutos < 60 AndAlso Me.LongitudeMinutos < 60 AndAlso Me.LatitudeSegundos < 60 AndAlso Me.LongitudeSegundos < 60
    End Function

End Class
