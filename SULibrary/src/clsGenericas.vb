Imports System.Globalization
Imports System.Text

''' <summary>
''' What the framework's routines share about the running program: who it is (the system's
''' identification code, version and old acronym), the user signed in, the VB6 environment
''' objects, the client's data, and named temporary properties that one part of the program sets
''' for another.
''' </summary>
Public Class clsGenericas

    Private ReadOnly _temporarias As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Private _codigoIdentificador As String = ""

    ''' <summary>The system's identification code ("LCcetil", "PPcetil", ...).</summary>
    Public Property CodigoIdentificadorSistema As String
        Get
            Return _codigoIdentificador
        End Get
        Set(value As String)
            _codigoIdentificador = If(value, "")
        End Set
    End Property

    ''' <summary>The system's old acronym: the identification code without the "cetil" suffix
    ''' ("LCcetil" gives "LC").</summary>
    Public ReadOnly Property SiglaSistemaAntiga As String
        Get
            Dim c = _codigoIdentificador
            Dim p = c.IndexOf("cetil", StringComparison.OrdinalIgnoreCase)
            Return If(p > 0, c.Substring(0, p), c).ToUpperInvariant()
        End Get
    End Property

    Public Property VersaoSistema As Integer
    ''' <summary>Whether the program runs with its windows (True), as the integration services set
    ''' it when they start inside another module's program.</summary>
    Public Property ModoGrafico As Boolean
    ''' <summary>The code of the user signed in (the framework's glbCdUsuario).</summary>
    Public Property CodigoUsuario As Integer
        Get
            Return modSULIB.glbCdUsuario
        End Get
        Set(value As Integer)
            modSULIB.glbCdUsuario = value
        End Set
    End Property
    ''' <summary>The program's command line.</summary>
    Public Property VBCommand As String = ""
    ''' <summary>The object that runs the program's own routines (its clsSuporteVB6).</summary>
    Public Property SuporteVB6 As clsSuporteVB6
    Public Property ObjetoApp As Object
    Public Property ObjetoForms As Object
    Public Property ObjetoScreen As Object

    ''' <summary>The client's licence data, read by BuscaDadosCliente.</summary>
    Public Property NomeCliente As String = ""
    Public Property NumeroSerieCopia As String = ""

    ''' <summary>A named value that lives while the program runs (Nothing when never set).</summary>
    Public Property PropriedadeTemporaria(ByVal parNome As String) As Object
        Get
            Dim v As Object = Nothing
            Return If(_temporarias.TryGetValue(parNome, v), v, Nothing)
        End Get
        Set(value As Object)
            _temporarias(parNome) = value
        End Set
    End Property

    ''' <summary>Reads the client's name and the copy's serial number from the database's
    ''' PARAMETROSGERAIS (keys nmCliente and nrSerieCopia); what is missing stays as it was.</summary>
    Public Sub BuscaDadosCliente()
        If modSUSQL.glbDataBaseODBC Is Nothing Then Exit Sub
        Dim tabela = modSUSQL.supLeTabela("SELECT dsChave, dsValor FROM PARAMETROSGERAIS WHERE dsChave IN ('nmCliente', 'nrSerieCopia')", Nothing)
        For Each linha As DataRow In tabela.Rows
            Dim valor = If(IsDBNull(linha("dsValor")), "", CStr(linha("dsValor")).Trim())
            Select Case CStr(linha("dsChave")).Trim().ToUpperInvariant()
                Case "NMCLIENTE" : NomeCliente = valor
                Case "NRSERIECOPIA" : NumeroSerieCopia = valor
            End Select
        Next
    End Sub

    ''' <summary>The text without accents (á gives a, Ç gives C).</summary>
    Public Function RetiraAcentuacao(ByVal parTexto As String) As String
        Dim decomposto = If(parTexto, "").Normalize(NormalizationForm.FormD)
        Dim sb As New StringBuilder(decomposto.Length)
        For Each c In decomposto
            If CharUnicodeInfo.GetUnicodeCategory(c) <> UnicodeCategory.NonSpacingMark Then sb.Append(c)
        Next
        Return sb.ToString().Normalize(NormalizationForm.FormC)
    End Function
End Class
