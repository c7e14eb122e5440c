' Holds one level of an organograma, keyed by the CdOrganograma and CdNivel pair tagged PrimaryKey
' from the SUL namespace, with a description, a mask text and a second CdOrganogramaQuebra and
' CdNivelQuebra pair of the same two types as the key. NmCampos and NmTabela are plain untagged
' strings. Every property just reads or writes its own field, so they may be set in any order.
Imports SUL

Namespace GP.Dominio
Public Class NivelModel

    Private _CdOrganograma As Integer
    Private _CdNivel As Integer
    Private _DsNivel As String
    ''' <summary>
    ''' The Quebra pair carries no attribute and no check, so it may hold any Integers, 0 when
    ''' unset, whether or not a level with that key exists.
    ''' </summary>
    Private _CdNivelQuebra As Integer
    Private _CdOrganogramaQuebra As Integer
    Private _DsMascara As String

    ''' <summary>
    ''' NmCampos and NmTabela read Nothing until assigned and are not tagged as key members.
    ''' </summary>
    Private _NmCampos As String
    Private _NmTabela As String


    <PrimaryKey()>
    Public Property CdOrganograma() As Integer
        Get
            Return _CdOrganograma
        End Get
        Set(ByVal value As Integer)
            _CdOrganograma = value
        End Set
    End Property

    <PrimaryKey()>
    Public Property CdNivel() As Integer
        Get
            Return _CdNivel
        End Get
        Set(ByVal value As Integer)
            _CdNivel = value
        End Set
    End Property

    Public Property DsNivel() As String
        Get
            Return _DsNivel
        End Get
        Set(ByVal value As String)
            _DsNivel = value
        End Set
    End Property

    Public Property CdNivelQuebra() As Integer
        Get
            Return _CdNivelQuebra
        End Get
        Set(ByVal value As Integer)
            _CdNivelQuebra = value
        End Set
    End Property

    Public Property CdOrganogramaQuebra() As Integer
        Get
            Return _CdOrganogramaQuebra
        End Get
        Set(ByVal value As Integer)
            _CdOrganogramaQuebra = value
        End Set
    End Property

    Public Property DsMascara() As String
        Get
            Return _DsMascara
        End Get
        Set(ByVal value As String)
            _DsMascara = value
        End Set
    End Property

    Public Property NmCampos() As String
        Get
            Return _NmCampos
        End Get
        Set(ByVal value As String)
            _NmCampos = value
        End Set
    End Property

    Public Property NmTabela() As String
        Get
            Return _NmTabela
        End Get
        Set(ByVal value As String)
            _NmTabela = value
        End Set
    End Property
End Class
End Namespace
