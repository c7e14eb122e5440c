' Represents one row of the TITULAR_UNIDADE_GESTORA table, exposing its five columns as properties
' marked with the attributes the base DAO works with and naming the table through NomeTabela.
' Three constructors cover how an instance is obtained: empty, loaded from the database by unit
' code plus start date, or filled directly from values already in hand.
Imports [AS].Comum

Public Class clsDAO_TITULAR_UNIDADE_GESTORA
    Inherits clsBaseDAO

    Private _DATA_INICIO As DateTime
    <AttributeCampoGravaExclui(), AttributeHash(), AttributeCampoLog(True, True)> _
    Public Property DATA_INICIO() As DateTime
        Get
            Return _DATA_INICIO
        End Get
        Set(value As DateTime)
            _DATA_INICIO = value
        End Set
    End Property


    Private _CODIGO_UNIDADE_GESTORA As Int16
    <AttributeCampoGravaExclui(), AttributeHash(), AttributeCampoLog(True, True)> _
    Public Property CODIGO_UNIDADE_GESTORA() As Int16
        Get
            Return _CODIGO_UNIDADE_GESTORA
        End Get
        Set(value As Int16)
            _CODIGO_UNIDADE_GESTORA = value
        End Set
    End Property


    Private _NOME As String
    ''' <summary>
    ''' AttributeCampoLog passes False as its second argument here and on CPF and EMAIL, while only
    ''' DATA_INICIO and CODIGO_UNIDADE_GESTORA, the two columns the key constructor filters on, pass
    ''' True.
    ''' </summary>
    <AttributeCampoGravaExclui(), AttributeHash(), AttributeCampoLog(True, False)> _
    Public Property NOME() As String
        Get
            Return _NOME
        End Get
        Set(value As String)
            _NOME = value
        End Set
    End Property


    Private _CPF As Int64
    <AttributeCampoGravaExclui(), AttributeHash(), AttributeCampoLog(True, False)> _
    Public Property CPF() As Int64
        Get
            Return _CPF
        End Get
        Set(value As Int64)
            _CPF = value
        End Set
    End Property


    Private _EMAIL As String
    <AttributeCampoGravaExclui(), AttributeHash(), AttributeCampoLog(True, False)> _
    Public Property EMAIL() As String
        Get
            Return _EMAIL
        End Get
        Set(value As String)
            _EMAIL = value
        End Set
    End Property

    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "TITULAR_UNIDADE_GESTORA"
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(codigoUG As Int16, dataInicio As DateTime)
        MyBase.New()
        ' Builds the WHERE clause from the unit code and the date formatted by clsSQL.DataToSQL,
        ' then lets the base class load the matching row; for code 12 the clause begins WHERE
        ' CODIGO_UNIDADE_GESTORA = 12 AND DATA_INICIO =.
        Call MyBase.InicializaObjetoFromSql(
            $"WHERE CODIGO_UNIDADE_GESTORA = {codigoUG} AND DATA_INICIO = {clsSQL.DataToSQL(dataInicio)}"
            )
    End Sub

    ''' <summary>
    ''' Sets the properties through their setters without any query; with no explicit MyBase.New
    ''' call, VB runs the parameterless base constructor first.
    ''' </summary>
    Sub New(ByVal dATA_INICIO As DateTime, ByVal cODIGO_UNIDADE_GESTORA As Int16, ByVal nOME As String, ByVal cPF As Int64, ByVal eMAIL As String)
        Me.DATA_INICIO = dATA_INICIO
        Me.CODIGO_UNIDADE_GESTORA = cODIGO_UNIDADE_GESTORA
        Me.NOME = nOME
        Me.CPF = cPF
        Me.EMAIL = eMAIL
    End Sub
End Class
