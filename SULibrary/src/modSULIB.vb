Imports System.Windows.Forms

''' <summary>The framework's general routines and the program-wide state they share.</summary>
Partial Public Module modSULIB

    ''' <summary>The program's DAO database (the same connection as glbDataBaseODBC here).</summary>
    Public glbDatabase As VBLibrary.DAODatabase
    ''' <summary>The date the licence ends. No licence is had here: it stays at its least value,
    ''' already past.</summary>
    Public glbDtExpiracao As Date
    ''' <summary>supSMsgBox's exclamation style (VB6 MsgBox's 48).</summary>
    Public Const MB_ICONEXCLAMATION As Integer = MsgBoxStyle.Exclamation
    ''' <summary>supSMsgBox's OK button alone (VB6 MsgBox's 0).</summary>
    Public Const MB_OK As Integer = MsgBoxStyle.OkOnly
    ''' <summary>Code of the user signed in.</summary>
    Public glbCdUsuario As Integer
    ''' <summary>SQL text shared by the routines that build a statement in steps.</summary>
    Public glbSQL As String = ""
    Public glbnmSistema As String = ""
    Public glbDiasPreservaLogSeguranca As Integer
    ''' <summary>The folder of the program's databases and of the models of its documents.</summary>
    Public glbPathDatabase As String = ""

    ' Extended query (supConsultaTabela2) settings, set by the caller before it opens.
    Public glbTituloConsulta As String = ""
    Public glbNomeTabela As String = ""
    Public glbTamanhoColunas As String = ""
    Public glbNomeDatabase As String = ""
    Public glbCampo As String = ""
    Public glbNomeColunas As String = ""
    Public glbRetorno As String = ""
    Public glbMensagemConsulta As String = ""
    ''' <summary>The value chosen in the last look-up, waiting to be put in a grid cell.</summary>
    Public glbItemSelect As String = ""

    Private ReadOnly _modosEspeciais As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>Shows a message in a VB6 MsgBox style (vbCritical = 16, vbExclamation = 48...).</summary>
    Public Function supSMsgBox(ByVal parMensagem As String, Optional ByVal parEstilo As Integer = 0, Optional ByVal parTitulo As String = "", Optional ByVal parAjuda As Object = Nothing) As MsgBoxResult
        If String.IsNullOrEmpty(parTitulo) Then parTitulo = If(glbnmSistema <> "", glbnmSistema, "Atenção")
        Return MsgBox(parMensagem, CType(parEstilo, MsgBoxStyle), parTitulo)
    End Function

    ''' <summary>The exception as the user reads it (as the error's: the message, with its kind
    ''' and source when parDetalhado).</summary>
    Public Function supRetornaErroTraduzido(ByVal parErro As Exception, Optional ByVal parDetalhado As Boolean = False) As String
        If parErro Is Nothing Then Return ""
        If parDetalhado Then Return parErro.GetType().Name & " - " & parErro.Message & If(String.IsNullOrEmpty(parErro.Source), "", vbCrLf & "Origem: " & parErro.Source)
        Return parErro.Message
    End Function

    ''' <summary>Shows the current error (Err, as a Catch block leaves it) as the user reads it.</summary>
    Public Sub ExibeErroTraduzido()
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
    End Sub

    ''' <summary>The error as the user reads it: its description, with the number and the source
    ''' when parDetalhado.</summary>
    Public Function supRetornaErroTraduzido(ByVal parErro As ErrObject, Optional ByVal parDetalhado As Boolean = False) As String
        If parErro Is Nothing OrElse parErro.Number = 0 Then Return ""
        Dim descricao = parErro.Description
        Select Case parErro.Number
            Case 3021 : descricao = "Não há registro corrente."
            Case 9 : descricao = "Índice fora do intervalo."
            Case 13 : descricao = "Tipo incompatível."
            Case 91 : descricao = "Variável de objeto não definida."
        End Select
        If parDetalhado Then
            Return "Erro " & parErro.Number & " - " & descricao & If(String.IsNullOrEmpty(parErro.Source), "", vbCrLf & "Origem: " & parErro.Source)
        End If
        Return descricao
    End Function

    ''' <summary>Reports an error to the user; True when the caller should stop to debug (never
    ''' in a program run).</summary>
    Public Function supTrataErro(ByVal parErro As ErrObject, Optional ByVal parRotina As Object = Nothing) As Boolean
        Dim rotina = If(parRotina Is Nothing, "", If(TypeOf parRotina Is String, CStr(parRotina), parRotina.GetType().Name))
        supSMsgBox(supRetornaErroTraduzido(parErro, True) & If(rotina = "", "", vbCrLf & "Rotina: " & rotina), MsgBoxStyle.Critical)
        Return False
    End Function

    ''' <summary>Reports an error given as the routine and its message.</summary>
    Public Function supTrataErro(ByVal parRotina As String, ByVal parMensagem As String) As Boolean
        supSMsgBox(parMensagem & If(String.IsNullOrEmpty(parRotina), "", vbCrLf & "Rotina: " & parRotina), MsgBoxStyle.Critical)
        Return False
    End Function

    ''' <summary>Shows a question or notice in a VB6 MsgBox style (a Yes/No question when none is
    ''' given); parBotaoPadrao names the button (vbYes, vbNo...) that Enter answers, 0 to keep the
    ''' style's own default.</summary>
    Public Function supFMsgBox(ByVal parMensagem As String, Optional ByVal parEstilo As Integer = MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Optional ByVal parBotaoPadrao As Integer = 0) As MsgBoxResult
        If parBotaoPadrao <> 0 Then
            Dim botoes As MsgBoxResult()
            Select Case parEstilo And &HF
                Case MsgBoxStyle.OkCancel : botoes = {MsgBoxResult.Ok, MsgBoxResult.Cancel}
                Case MsgBoxStyle.AbortRetryIgnore : botoes = {MsgBoxResult.Abort, MsgBoxResult.Retry, MsgBoxResult.Ignore}
                Case MsgBoxStyle.YesNoCancel : botoes = {MsgBoxResult.Yes, MsgBoxResult.No, MsgBoxResult.Cancel}
                Case MsgBoxStyle.YesNo : botoes = {MsgBoxResult.Yes, MsgBoxResult.No}
                Case MsgBoxStyle.RetryCancel : botoes = {MsgBoxResult.Retry, MsgBoxResult.Cancel}
                Case Else : botoes = {MsgBoxResult.Ok}
            End Select
            Dim posicao = Array.IndexOf(botoes, CType(parBotaoPadrao, MsgBoxResult))
            If posicao >= 0 Then parEstilo = (parEstilo And Not &HF00) Or (posicao * &H100)
        End If
        Return supSMsgBox(parMensagem, parEstilo)
    End Function

    ''' <summary>True when the program runs in development: under a debugger, as VB6 code ran in
    ''' the IDE.</summary>
    Public Function supModoDesenvolvimento() As Boolean
        Return Debugger.IsAttached
    End Function

    ''' <summary>A new GUID as VB6 printed it: upper case, in braces unless parSemChaves.</summary>
    Public Function supRetornaGUID(ByVal parSemChaves As Boolean) As String
        Return Guid.NewGuid().ToString(If(parSemChaves, "D", "B")).ToUpperInvariant()
    End Function

    ''' <summary>A new GUID for a row (without braces).</summary>
    Public Function supGeraGUID() As String
        Return supRetornaGUID(True)
    End Function

    ''' <summary>The files a routine wrote, by file number (FreeFile), and the last number used.</summary>
    Public glbTabela(255) As String
    Public glbMaxTabela As Integer

    ''' <summary>True for an e-mail address: one @ with a name before it and a dotted domain
    ''' after it, no spaces.</summary>
    Public Function supValidaEmail(ByVal parEmail As String) As Boolean
        Return Text.RegularExpressions.Regex.IsMatch(If(parEmail, "").Trim(), "^[^@\s]+@[^@\s.]+(\.[^@\s.]+)+$")
    End Function

    ''' <summary>True when the CPF's two check digits (weights 10..2 and 11..2, modulo 11) are
    ''' right. Digits only, completed with zeros on the left up to 11 (a number read from the
    ''' database loses them); with parRejeitaRepetidos a CPF of one repeated digit is invalid.</summary>
    Public Function supValidaCPFString(ByVal parCPF As Object, Optional ByVal parRejeitaRepetidos As Boolean = False) As Boolean
        Dim cpf = If(supIsNull(parCPF), "", CStr(parCPF).Trim())
        If cpf = "" OrElse cpf.Length > 11 OrElse Not cpf.All(AddressOf Char.IsDigit) Then Return False
        cpf = cpf.PadLeft(11, "0"c)
        If parRejeitaRepetidos AndAlso cpf.Distinct().Count() = 1 Then Return False
        For digito = 9 To 10
            Dim soma = 0
            For i = 0 To digito - 1
                soma += (AscW(cpf(i)) - 48) * (digito + 1 - i)
            Next
            Dim resto = soma Mod 11
            If AscW(cpf(digito)) - 48 <> If(resto < 2, 0, 11 - resto) Then Return False
        Next
        Return True
    End Function

    ''' <summary>A web client that goes out through the machine's proxy with the user's
    ''' credentials.</summary>
    Public Function supCriaWebClient() As Net.WebClient
        Dim cliente As New Net.WebClient()
        cliente.Proxy = Net.WebRequest.GetSystemWebProxy()
        cliente.Proxy.Credentials = Net.CredentialCache.DefaultCredentials
        Return cliente
    End Function

    ''' <summary>Actions (by the Tag of the control that starts them) that the permissions read
    ''' for the function being opened deny to the user.</summary>
    Friend ReadOnly glfAcoesNegadas As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>Applies the permissions of the function to the form: each control whose Tag
    ''' names a denied action is disabled.</summary>
    Public Sub supAtribuiPermissaoBotoes(ByVal parForm As Object)
        Dim raiz = TryCast(parForm, Control)
        If raiz Is Nothing OrElse glfAcoesNegadas.Count = 0 Then Exit Sub
        Dim pendentes As New Stack(Of Control)(raiz.Controls.Cast(Of Control)())
        While pendentes.Count > 0
            Dim c = pendentes.Pop()
            If TypeOf c.Tag Is String AndAlso glfAcoesNegadas.Contains(CStr(c.Tag)) Then c.Enabled = False
            For Each filho As Control In c.Controls
                pendentes.Push(filho)
            Next
        End While
    End Sub

    ''' <summary>Takes the first of the "@"-separated values in glbItemSelect (what a look-up
    ''' returned, in glbRetorno's order) and leaves the rest there.</summary>
    Public Function supRetiraRetorno() As String
        Dim itens = If(glbItemSelect, "")
        Dim p = itens.IndexOf("@"c)
        If p < 0 Then
            glbItemSelect = ""
            Return itens
        End If
        glbItemSelect = itens.Substring(p + 1)
        Return itens.Substring(0, p)
    End Function

    ''' <summary>Doubles the apostrophes so the text fits in a '...' SQL literal.</summary>
    Public Function supDuplicaApostrofo(ByVal parTexto As String) As String
        Return If(parTexto, "").Replace("'", "''")
    End Function

    ''' <summary>The quote that opens a text in the SQL of the platform: Access's double quote, else SQL's single one.</summary>
    Public ReadOnly Property gsAbreAspas As String
        Get
            Return If(modSUSQL.glbPlataforma = enuPlataforma.Access, ChrW(34), "'")
        End Get
    End Property

    ''' <summary>The quote that closes it (the same).</summary>
    Public ReadOnly Property gsFechaAspas As String
        Get
            Return gsAbreAspas
        End Get
    End Property

    ''' <summary>Doubles the double quotes so the text fits in a "..." SQL literal.</summary>
    Public Function supDuplicaAspas(ByVal parTexto As String) As String
        Return If(parTexto, "").Replace("""", """""")
    End Function

    ''' <summary>Turns a special mode of the program on or off (by name). Without a value it
    ''' asks whether the mode may run: False only when it was turned off ("False" or "0").</summary>
    Public Function supModoEspecial(ByVal parModo As String, ByVal parValor As String) As Boolean
        If String.IsNullOrEmpty(parValor) Then
            Dim atual = supRetornaModoEspecial(parModo)
            Return Not (String.Equals(atual, "False", StringComparison.OrdinalIgnoreCase) OrElse atual = "0")
        End If
        _modosEspeciais(parModo) = parValor
        Return True
    End Function

    Public Function supRetornaModoEspecial(ByVal parModo As String) As String
        Dim valor As String = Nothing
        Return If(_modosEspeciais.TryGetValue(parModo, valor), valor, "")
    End Function

    ''' <summary>Sends keys to the control with focus ("{TAB}" moves on).</summary>
    Public Sub supSendKeys(ByVal parTeclas As String, Optional ByVal parEspera As Boolean = False)
        If parEspera Then SendKeys.SendWait(parTeclas) Else SendKeys.Send(parTeclas)
    End Sub

    ''' <summary>Puts the focus back on a control (when it can take it); True when it has it.</summary>
    Public Function supVoltaCampo(ByVal parCampo As Object) As Boolean
        Dim c = TryCast(parCampo, Control)
        If c IsNot Nothing AndAlso c.CanFocus Then Return c.Focus()
        Return False
    End Function

    ''' <summary>Version of the database: the highest nrVersao in the Versao table.</summary>
    Public Function supRetornaVersao() As Integer
        Return CInt(supValorSQL("SELECT MAX(nrVersao) AS nrVersao FROM Versao", 0, glbDataBaseODBC, "nrVersao", 0))
    End Function

    ''' <summary>Records that the program's database is at parVersao (a row of Versao, which
    ''' supRetornaVersao reads) and sets parVariavelVersao to it; False (the error in
    ''' glbMensagemErroODBC) when it fails.</summary>
    Public Function supAtualizaVersao(ByVal parVersao As Integer, ByRef parVariavelVersao As Object) As Boolean
        Try
            If CInt(supValorSQLParametros("SELECT COUNT(*) FROM Versao WHERE nrVersao = ?", glbDataBaseODBC, parVersao)) = 0 Then
                If Not supExecutaSQLParametros("INSERT INTO Versao (nrVersao) VALUES (?)", glbDataBaseODBC, parVersao) Then Return False
            End If
            parVariavelVersao = parVersao
            Return True
        Catch ex As Exception
            glbMensagemErroODBC = ex.Message
            Return False
        End Try
    End Function

End Module
