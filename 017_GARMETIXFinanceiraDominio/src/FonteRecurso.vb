' Holds a funding source record: code, description, link type, purpose, TC code, agreement code,
' situation, validity date, creation year and month, usage identifier and destination group and
' specification codes. Each property wraps a private field with no logic and is serialized under
' the name in its DataMember attribute. The class adds no validation or behaviour of its own.
Imports System.Runtime.Serialization
Imports GARMETIX.Financeira.Dominio.Core
Public Class FonteRecurso
    Inherits EntidadeBase(Of FonteRecurso)

#Region "ATRIBUTOS"
    Private _Codigo As Integer
    Private _Descricao As String
    Private _TipoVinculo As Integer
    Private _DescricaoFinalidade As String
    Private _CodigoFonteRecursoTC As Integer
    ''' <summary>
    ''' The agreement code is text, while the other codes are Integer.
    ''' </summary>
    Private _CodigoConvenio As String
    Private _IDSituacao As Integer
    ''' <summary>
    ''' Until assigned this holds the Date default, Date.MinValue, so an unset validity date is
    ''' never Nothing.
    ''' </summary>
    Private _DataVigencia As Date
    Private _AnoCriacao As Integer
    Private _MesCriacao As Integer
    Private _CodigoIdentificadorUso As Integer
    Private _CodigoGrupoDestinoRecurso As Integer
    Private _CodigoEspecificacaoDestinoRecurso As Int32
#End Region

#Region "PROPRIEDADES"
    <DataMember(Name:="cdFonteRecurso")>
    Public Property Codigo As Integer
        Get
            Return _Codigo
        End Get

        Set(value As Integer)
            _Codigo = value
        End Set
    End Property

    <DataMember(Name:="dsFonteRecurso")>
    Public Property Descricao As String
        Get
            Return _Descricao
        End Get

        Set(value As String)
            _Descricao = value
        End Set
    End Property

    <DataMember(Name:="idTipoVinculo")>
    Public Property TipoVinculo As Integer
        Get
            Return _TipoVinculo
        End Get

        Set(value As Integer)
            _TipoVinculo = value
        End Set
    End Property

    <DataMember(Name:="dsFinalidade")>
    Public Property DescricaoFinalidade As String
        Get
            Return _DescricaoFinalidade
        End Get
        Set(value As String)
            _DescricaoFinalidade = value
        End Set
    End Property

    <DataMember(Name:="cdFonteRecursoTC")>
    Public Property CodigoFonteRecursoTC As Integer
        Get
            Return _CodigoFonteRecursoTC
        End Get

        Set(value As Integer)
            _CodigoFonteRecursoTC = value
        End Set
    End Property

    <DataMember(Name:="cdConvenio")>
    Public Property CodigoConvenio As String
        Get
            Return _CodigoConvenio
        End Get

        Set(value As String)
            _CodigoConvenio = value
        End Set
    End Property

    <DataMember(Name:="idSituacao")>
    Public Property IDSituacao As Integer

        Get
            Return _IDSituacao
        End Get

        Set(value As Integer)
            _IDSituacao = value
        End Set
    End Property

    <DataMember(Name:="dtVigencia")>
    Public Property DataVigencia As Date

        Get
            Return _DataVigencia
        End Get

        Set(value As Date)
            _DataVigencia = value
        End Set
    End Property

    ''' <summary>
    ''' Serialized as dtAnoCriacao but holds the year as a plain Integer rather than a Date, and the
    ''' month is kept apart in MesCriacao.
    ''' </summary>
    <DataMember(Name:="dtAnoCriacao")>
    Public Property AnoCriacao As Integer

        Get
            Return _AnoCriacao
        End Get

        Set(value As Integer)
            _AnoCriacao = value
        End Set
    End Property

    ''' <summary>
    ''' No range check, so month values outside 1 to 12 are stored as given.
    ''' </summary>
    <DataMember(Name:="dtMesCriacao")>
    Public Property MesCriacao As Integer
        Get
            Return _MesCriacao
        End Get

        Set(value As Integer)
            _MesCriacao = value
        End Set
    End Property

    <DataMember(Name:="cdIdentificadorUso")>
    Public Property CodigoIdentificadorUso As Integer
        Get
            Return _CodigoIdentificadorUso
        End Get
        Set(value As Integer)
            _CodigoIdentificadorUso = value
        End Set
    End Property

    <DataMember(Name:="cdGrupoDestRecurso")>
    Public Property CodigoGrupoDestinoRecurso As Integer
        Get
            Return _CodigoGrupoDestinoRecurso
        End Get
        Set(value As Integer)
            _CodigoGrupoDestinoRecurso = value
        End Set
    End Property

    ''' <summary>
    ''' Int32 is the same type as Integer in Visual Basic, so this property behaves like the other
    ''' codes.
    ''' </summary>
    <DataMember(Name:="cdEspecificDesRecurso")>
    Public Property CodigoEspecificacaoDestinoRecurso As Int32
        Get
            Return _CodigoEspecificacaoDestinoRecurso
        End Get
        Set(value As Int32)
            _CodigoEspecificacaoDestinoRecurso = value
        End Set
    End Property

#End Region

#Region "FUNÇÕES"

#End Region

End Class
