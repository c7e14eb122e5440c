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
    ''' <summary>The object that runs the program's own routines (its clsSuporteVB6); the
    ''' framework's routines call back the one set last.</summary>
    Public Property SuporteVB6 As clsSuporteVB6
        Get
            Return _suporteVB6
        End Get
        Set(value As clsSuporteVB6)
            _suporteVB6 = value
            clsSuporteVB6.Atual = value
        End Set
    End Property
    Private _suporteVB6 As clsSuporteVB6
    ''' <summary>The program's main (MDI) window, set by the program; Nothing before.</summary>
    Public Property MDI As Object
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

    Private Shared ReadOnly _unidades As String() = {"zero", "um", "dois", "três", "quatro", "cinco", "seis", "sete", "oito", "nove", "dez", "onze", "doze", "treze", "quatorze", "quinze", "dezesseis", "dezessete", "dezoito", "dezenove"}
    Private Shared ReadOnly _dezenas As String() = {"", "", "vinte", "trinta", "quarenta", "cinquenta", "sessenta", "setenta", "oitenta", "noventa"}
    Private Shared ReadOnly _centenas As String() = {"", "cento", "duzentos", "trezentos", "quatrocentos", "quinhentos", "seiscentos", "setecentos", "oitocentos", "novecentos"}
    Private Shared ReadOnly _grupos As String()() = {New String() {"", ""}, New String() {"mil", "mil"}, New String() {"milhão", "milhões"}, New String() {"bilhão", "bilhões"}, New String() {"trilhão", "trilhões"}}

    ''' <summary>Completes the text typed in the combo with its first item that starts with it,
    ''' the completed part selected (so typing on replaces it).</summary>
    Public Sub CompletaComboBox(ByVal parCombo As Windows.Forms.ComboBox)
        Dim digitado = parCombo.Text
        If digitado = "" Then Exit Sub
        For Each item In parCombo.Items
            Dim texto = parCombo.GetItemText(item)
            If texto.Length > digitado.Length AndAlso texto.StartsWith(digitado, StringComparison.CurrentCultureIgnoreCase) Then
                parCombo.Text = texto
                parCombo.SelectionStart = digitado.Length
                parCombo.SelectionLength = texto.Length - digitado.Length
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>The text of the Windows registry's value parValor under parChave of the root parRaiz
    ''' (HKEY_CURRENT_USER &H80000001, HKEY_LOCAL_MACHINE &H80000002); parPadrao when there is none.</summary>
    Public Function LeEntradaRegistry(ByVal parRaiz As Integer, ByVal parChave As String, ByVal parValor As String, ByVal parPadrao As String) As String
        Dim raiz = If(parRaiz = &H80000002, Microsoft.Win32.Registry.LocalMachine, Microsoft.Win32.Registry.CurrentUser)
        Try
            Using chave = raiz.OpenSubKey(parChave)
                Dim valor = If(chave Is Nothing, Nothing, chave.GetValue(parValor))
                Return If(valor Is Nothing, parPadrao, Convert.ToString(valor))
            End Using
        Catch ex As Security.SecurityException
            Return parPadrao
        End Try
    End Function

    ''' <summary>A number in words, in lower case ("mil duzentos e trinta e quatro"); with parMoeda
    ''' an amount in reais and centavos ("cem reais e cinquenta centavos", "um milhão de reais").
    ''' Without parMoeda the decimals are left out.</summary>
    Public Function NumeroPorExtenso(ByVal parValor As Decimal, ByVal parMoeda As Boolean) As String
        Dim valor = Math.Abs(Math.Round(parValor, 2, MidpointRounding.AwayFromZero))
        Dim inteiro = Decimal.Truncate(valor)
        Dim centavos = CInt((valor - inteiro) * 100)
        If Not parMoeda Then Return ExtensoInteiro(inteiro)
        Dim texto = ""
        If inteiro > 0 OrElse centavos = 0 Then
            texto = ExtensoInteiro(inteiro)
            ' "um milhão de reais", but "um milhão e cem reais".
            If inteiro >= 1000000 AndAlso inteiro Mod 1000000 = 0 Then texto &= " de"
            texto &= If(inteiro = 1, " real", " reais")
        End If
        If centavos > 0 Then texto &= If(texto = "", "", " e ") & ExtensoInteiro(centavos) & If(centavos = 1, " centavo", " centavos")
        Return texto
    End Function

    Private Function ExtensoInteiro(ByVal parValor As Decimal) As String
        If parValor = 0 Then Return _unidades(0)
        Dim partes As New List(Of String)
        Dim grupos As New List(Of Integer)
        Dim resto = parValor
        While resto > 0
            grupos.Add(CInt(resto Mod 1000))
            resto = Decimal.Truncate(resto / 1000)
        End While
        For i = grupos.Count - 1 To 0 Step -1
            Dim g = grupos(i)
            If g = 0 Then Continue For
            Dim parte = If(i = 1 AndAlso g = 1, "", ExtensoCentena(g))
            If i > 0 Then parte = (parte & " " & _grupos(i)(If(g = 1, 0, 1))).Trim()
            ' The last group joins with "e" when it is below a hundred or a round hundred.
            If partes.Count > 0 AndAlso i = 0 AndAlso (g < 100 OrElse g Mod 100 = 0) Then parte = "e " & parte
            partes.Add(parte)
        Next
        Return String.Join(" ", partes)
    End Function

    Private Function ExtensoCentena(ByVal parValor As Integer) As String
        If parValor = 100 Then Return "cem"
        Dim partes As New List(Of String)
        If parValor >= 100 Then partes.Add(_centenas(parValor \ 100))
        Dim dezena = parValor Mod 100
        If dezena >= 20 Then
            partes.Add(_dezenas(dezena \ 10))
            If dezena Mod 10 > 0 Then partes.Add(_unidades(dezena Mod 10))
        ElseIf dezena > 0 Then
            partes.Add(_unidades(dezena))
        End If
        Return String.Join(" e ", partes)
    End Function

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
