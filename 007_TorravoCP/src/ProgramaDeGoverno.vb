' Carries one government program record from a data container to a database insert. The service
' fills each property from the container field named after its column. The DAO then writes the
' properties into PPAPrograma columns in a fixed order. No property validates its value, so
' language defaults carry meaning: Integers start at 0, Strings at Nothing and Dates at the Date
' default. ID has no DataMember and reaches the database only when identity insert is switched on.
' The Date default on DataInicial or DataFinal means "no date".
Imports System.Runtime.Serialization

Public Class ProgramaDeGoverno
#Region "Atributos"
    ''' <summary>
    ''' Row identity copied from the container's ID field. The DAO puts it in the INSERT only when
    ''' parDesativarIdentity is True; otherwise the column is left out and the database assigns the
    ''' value.
    ''' </summary>
    Private _ID As Integer
#End Region

    Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal Value As Integer)
            _ID = Value
        End Set
    End Property


    Private _CodigoChavePrimaria As Integer

    <DataMember(Name:="chChavePrimaria")>
    Property CodigoChavePrimaria() As Integer
        Get
            Return _CodigoChavePrimaria
        End Get
        Set(ByVal Value As Integer)
            _CodigoChavePrimaria = Value
        End Set
    End Property
    Private _CodigoPrograma As Integer

    <DataMember(Name:="cdPrograma")>
    Property CodigoPrograma() As Integer
        Get
            Return _CodigoPrograma
        End Get
        Set(ByVal Value As Integer)
            _CodigoPrograma = Value
        End Set
    End Property


    Private _CodigoMacroObjetivo As Integer

    <DataMember(Name:="cdMacroObjetivo")>
    Property CodigoMacroObjetivo() As Integer
        Get
            Return _CodigoMacroObjetivo
        End Get
        Set(ByVal Value As Integer)
            _CodigoMacroObjetivo = Value
        End Set
    End Property
    Private _CodigoTipoPrograma As Integer

    <DataMember(Name:="cdTipoPrograma")>
    Property CodigoTipoPrograma() As Integer
        Get
            Return _CodigoTipoPrograma
        End Get
        Set(ByVal Value As Integer)
            _CodigoTipoPrograma = Value
        End Set
    End Property

    ''' <summary>
    ''' String properties can stay Nothing. The DAO passes each one through funSQLAjustaString
    ''' before embedding it in the SQL text, so that helper decides how Nothing is written.
    ''' </summary>
    Private _DescricaoPrograma As String

    <DataMember(Name:="dsPrograma")>
    Property DescricaoPrograma() As String
        Get
            Return _DescricaoPrograma
        End Get
        Set(ByVal Value As String)
            _DescricaoPrograma = Value
        End Set
    End Property
    Private _DescricaoObjetivo As String

    <DataMember(Name:="dsObjetivo")>
    Property DescricaoObjetivo() As String
        Get
            Return _DescricaoObjetivo
        End Get
        Set(ByVal Value As String)
            _DescricaoObjetivo = Value
        End Set
    End Property
    Private _DescricaoPublicoAlvo As String

    <DataMember(Name:="dsPublicoAlvo")>
    Property DescricaoPublicoAlvo() As String
        Get
            Return _DescricaoPublicoAlvo
        End Get
        Set(ByVal Value As String)
            _DescricaoPublicoAlvo = Value
        End Set
    End Property
    Private _DescricaoJustificativa As String

    <DataMember(Name:="dsJustificativa")>
    Property DescricaoJustificativa() As String
        Get
            Return _DescricaoJustificativa
        End Get
        Set(ByVal Value As String)
            _DescricaoJustificativa = Value
        End Set
    End Property
    Private _DescricaoAbrangencia As String

    <DataMember(Name:="dsAbrangencia")>
    Property DescricaoAbrangencia() As String
        Get
            Return _DescricaoAbrangencia
        End Get
        Set(ByVal Value As String)
            _DescricaoAbrangencia = Value
        End Set
    End Property

    Private _DescricaoFormaFinanciamento As String

    <DataMember(Name:="dsFormaFinanciamento")>
    Property DescricaoFormaFinanciamento() As String
        Get
            Return _DescricaoFormaFinanciamento
        End Get
        Set(ByVal Value As String)
            _DescricaoFormaFinanciamento = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored and written as a bare number, like the other Integer codes, with no range check.
    ''' </summary>
    Private _inNatureza As Integer

    <DataMember(Name:="inNatureza")>
    Property inNatureza() As Integer
        Get
            Return _inNatureza
        End Get
        Set(ByVal Value As Integer)
            _inNatureza = Value
        End Set
    End Property
    ''' <summary>
    ''' A DataInicial equal to the Date default (CDate(Nothing), i.e. Date.MinValue) is written as
    ''' NULL by the DAO. The service leaves it at that default when the container's dtInicial text
    ''' is empty.
    ''' </summary>
    Private _DataInicial As Date

    <DataMember(Name:="dtInicial")>
    Property DataInicial() As Date
        Get
            Return _DataInicial
        End Get
        Set(ByVal Value As Date)
            _DataInicial = Value
        End Set
    End Property
    ''' <summary>
    ''' Follows the same default-means-NULL rule as DataInicial, driven by the dtFinal field.
    ''' </summary>
    Private _DataFinal As Date
    <DataMember(Name:="dtFinal")>
    Property DataFinal() As Date
        Get
            Return _DataFinal
        End Get
        Set(ByVal Value As Date)
            _DataFinal = Value
        End Set
    End Property
    Private _CodigoOrgao As Integer
    <DataMember(Name:="cdOrgao")>
    Property CodigoOrgao() As Integer
        Get
            Return _CodigoOrgao
        End Get
        Set(ByVal Value As Integer)
            _CodigoOrgao = Value
        End Set
    End Property
    Private _CodigoUnidade As Integer
    <DataMember(Name:="cdUnidade")>
    Property CodigoUnidade() As Integer
        Get
            Return _CodigoUnidade
        End Get
        Set(ByVal Value As Integer)
            _CodigoUnidade = Value
        End Set
    End Property
    Private _CodigoDepartamento As Integer

    <DataMember(Name:="cdDepartamento")>
    Property CodigoDepartamento() As Integer
        Get
            Return _CodigoDepartamento
        End Get
        Set(ByVal Value As Integer)
            _CodigoDepartamento = Value
        End Set
    End Property
    Private _NumeroVersao As Integer

    <DataMember(Name:="nrVersao")>
    Property NumeroVersao() As Integer
        Get
            Return _NumeroVersao
        End Get
        Set(ByVal Value As Integer)
            _NumeroVersao = Value
        End Set
    End Property

    ''' <summary>
    ''' NumeroFundamentoLegal is text and goes through funSQLAjustaString. FundamentoLegal_ID is
    ''' numeric and is written bare to its own column.
    ''' </summary>
    Private _NumeroFundamentoLegal As String

    <DataMember(Name:="nrFundamentoLegal")>
    Property NumeroFundamentoLegal() As String
        Get
            Return _NumeroFundamentoLegal
        End Get
        Set(ByVal Value As String)
            _NumeroFundamentoLegal = Value
        End Set
    End Property

    Private _FundamentoLegal_ID As Integer

    <DataMember(Name:="idFundamentoLegal")>
    Property FundamentoLegal_ID() As Integer
        Get
            Return _FundamentoLegal_ID
        End Get
        Set(ByVal Value As Integer)
            _FundamentoLegal_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' Held as String rather than a number, so the DAO routes it through funSQLAjustaString like
    ''' the descriptions.
    ''' </summary>
    Private _IdOperacao As String

    <DataMember(Name:="idOperacao")>
    Property IdOperacao() As String
        Get
            Return _IdOperacao
        End Get
        Set(ByVal Value As String)
            _IdOperacao = Value
        End Set
    End Property

    Private _DescricaoProblema As String

    <DataMember(Name:="dsProblema")>
    Property DescricaoProblema() As String
        Get
            Return _DescricaoProblema
        End Get
        Set(ByVal Value As String)
            _DescricaoProblema = Value
        End Set
    End Property


    Private _DescricaoObjetivoSetorial As String

    <DataMember(Name:="dsObjetivoSetorial")>
    Property DescricaoObjetivoSetorial() As String
        Get
            Return _DescricaoObjetivoSetorial
        End Get
        Set(ByVal Value As String)
            _DescricaoObjetivoSetorial = Value
        End Set
    End Property
    ''' <summary>
    ''' MesCriacao is held as Integer even though its serialized name carries a dt prefix. The DAO
    ''' writes it and AnoCriacao as plain numbers, not date literals.
    ''' </summary>
    Private _MesCriacao As Integer

    <DataMember(Name:="dtMesCriacao")>
    Property MesCriacao() As Integer
        Get
            Return _MesCriacao
        End Get
        Set(ByVal Value As Integer)
            _MesCriacao = Value
        End Set
    End Property
    Private _AnoCriacao As Integer

    <DataMember(Name:="dtAnoCriacao")>
    Property AnoCriacao() As Integer
        Get
            Return _AnoCriacao
        End Get
        Set(ByVal Value As Integer)
            _AnoCriacao = Value
        End Set
    End Property

    ''' <summary>
    ''' DataAlteracao has no default-to-NULL rule, unlike the other two dates. The service always
    ''' assigns it from the container and the DAO always formats it as a date.
    ''' </summary>
    Private _DataAlteracao As Date

    <DataMember(Name:="dtAlteracao")>
    Property DataAlteracao() As Date
        Get
            Return _DataAlteracao
        End Get
        Set(ByVal Value As Date)
            _DataAlteracao = Value
        End Set
    End Property
    ''' <summary>
    ''' Maps to the last column of the INSERT, whose value closes the VALUES list.
    ''' </summary>
    Private _Situacao As Integer


    <DataMember(Name:="SITUACAO")>
    Property Situacao() As Integer
        Get
            Return _Situacao
        End Get
        Set(ByVal Value As Integer)
            _Situacao = Value
        End Set
    End Property
End Class
