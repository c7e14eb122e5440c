Imports System.Data.Common
Imports System.Windows.Forms

''' <summary>
''' The user's permissions in the functions of the menu and the logs of what the user does. A
''' function is known by its menu entry's Tag (its name when it has no Tag). The tables:
''' PermissaoNegada (cdUsuario, chOpcao, tpPermissao = 1: the function is denied) and
''' PermissaoGravacaoExclusao (cdUsuario, chOpcao, tpPermissao = 1, inGravacaoNegada,
''' inExclusaoNegada: "S" denies saving, anything but "N" denies deleting); the log is
''' LogAtualizacao (see SULibrary.sql).
''' </summary>
Partial Public Module modSULIB

    ''' <summary>The name of the user signed in.</summary>
    Public glbnmUsuario As String = ""

    ''' <summary>The full name of the user signed in (written in the rows a user changes); the
    ''' sign-in sets it to the user's name.</summary>
    Public glbnmCompletoUsuario As String = ""

    ''' <summary>The session may only read (no writing asked of the forms); set by the program.</summary>
    Public glbSomenteLeitura As Boolean

    ''' <summary>The support's release of a blocked routine, set and cleared by the program.</summary>
    Public glbDesbloqueioSuporte As Boolean

    ''' <summary>The key of a function in the permission tables: its menu entry's Tag, or name.</summary>
    Friend Function ChaveOpcao(ByVal parMenu As Object) As String
        If parMenu Is Nothing Then Return ""
        If TypeOf parMenu Is String Then Return CStr(parMenu)
        Dim item = TryCast(parMenu, ToolStripItem)
        If item IsNot Nothing Then Return If(TypeOf item.Tag Is String AndAlso CStr(item.Tag) <> "", CStr(item.Tag), item.Name)
        Dim c = TryCast(parMenu, Control)
        If c IsNot Nothing Then Return If(TypeOf c.Tag Is String AndAlso CStr(c.Tag) <> "", CStr(c.Tag), c.Name)
        Return CStr(parMenu)
    End Function

    Private Function Consulta(ByVal parSQL As String, ParamArray parValores As Object()) As DataTable
        Dim tabela As New DataTable
        Using cmd = modSUSQL.ComandoComParametros(Nothing, parSQL, parValores)
            Using leitor = cmd.ExecuteReader()
                tabela.Load(leitor)
            End Using
        End Using
        Return tabela
    End Function

    ''' <summary>Whether the user may do parAcao ("" opening the function, "Grava", "Exclui") in
    ''' the function of parMenu; with parMensagem the user is told when not.</summary>
    Friend Function VerificaPermissao(ByVal parMenu As Object, ByVal parAcao As String, ByVal parMensagem As Boolean) As Boolean
        Dim opcao = ChaveOpcao(parMenu)
        If opcao = "" OrElse modSUSQL.glbDataBaseODBC Is Nothing Then Return True
        Dim permitido As Boolean
        Dim texto As String
        Select Case If(parAcao, "").ToUpperInvariant()
            Case "GRAVA"
                Dim t = Consulta("SELECT inGravacaoNegada FROM PermissaoGravacaoExclusao WHERE cdUsuario = ? AND chOpcao = ? AND tpPermissao = 1", glbCdUsuario, opcao)
                permitido = t.Rows.Count = 0 OrElse Not String.Equals(Convert.ToString(t.Rows(0)(0)).Trim(), "S", StringComparison.OrdinalIgnoreCase)
                texto = "Usuário não possui permissão para gravação."
            Case "EXCLUI"
                Dim t = Consulta("SELECT inExclusaoNegada FROM PermissaoGravacaoExclusao WHERE cdUsuario = ? AND chOpcao = ? AND tpPermissao = 1", glbCdUsuario, opcao)
                permitido = t.Rows.Count = 0 OrElse String.Equals(Convert.ToString(t.Rows(0)(0)).Trim(), "N", StringComparison.OrdinalIgnoreCase)
                texto = "Usuário não possui permissão para exclusão."
            Case Else
                permitido = Consulta("SELECT chOpcao FROM PermissaoNegada WHERE cdUsuario = ? AND chOpcao = ? AND tpPermissao = 1", glbCdUsuario, opcao).Rows.Count = 0
                texto = "Sem permissão de acesso."
        End Select
        If Not permitido AndAlso parMensagem Then supSMsgBox(texto, MsgBoxStyle.Exclamation)
        Return permitido
    End Function

    ''' <summary>Whether the user may do parAcao in the function of the menu entry; the user is
    ''' told when not.</summary>
    Public Function supVerificaAutorizacao(ByVal parMenu As Object, Optional ByVal parAcao As String = "") As Boolean
        Return VerificaPermissao(parMenu, parAcao, True)
    End Function

    ''' <summary>The maker's authorisation token for a protected function or change. Its tokens and
    ''' their validation are the maker's and not in the tree: no token is accepted here (False), and
    ''' the user is told unless parSilencioso.</summary>
    Public Function supVerificaAutorizacaoToken(ByVal parFuncao As Object, Optional ByVal parToken As String = "", Optional ByVal parDescricao As String = "", Optional ByVal parSilencioso As Boolean = False) As Boolean
        If Not parSilencioso Then supSMsgBox("Esta operação exige um token de autorização, que não pode ser validado nesta instalação.", MsgBoxStyle.Exclamation)
        Return False
    End Function

    ''' <summary>Reads what the user may not do in the function (saving, deleting): the buttons of
    ''' those actions are then disabled by supAtribuiPermissaoBotoes.</summary>
    Public Sub supLePermissoesFuncao(ByVal parMenu As Object)
        glfAcoesNegadas.Clear()
        If Not VerificaPermissao(parMenu, "Grava", False) Then glfAcoesNegadas.Add("Grava")
        If Not VerificaPermissao(parMenu, "Exclui", False) Then glfAcoesNegadas.Add("Exclui")
    End Sub

    Private Function Registra(ByVal parTipo As String, ByVal parMenu As Object, ByVal parTexto As String) As Boolean
        If modSUSQL.glbDataBaseODBC Is Nothing Then Return True
        Try
            Using cmd = modSUSQL.ComandoComParametros(Nothing, "INSERT INTO LogAtualizacao (cdUsuario, nmUsuario, dtOcorrencia, tpOcorrencia, chOpcao, dsOcorrencia) VALUES (?, ?, ?, ?, ?, ?)",
                                                       glbCdUsuario, glbnmUsuario, Now, parTipo, ChaveOpcao(parMenu), If(parTexto, ""))
                cmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            modSUSQL.glbMensagemErroODBC = ex.Message
            supSMsgBox("Não foi possível gravar o registro de atualização: " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>Writes a change made in the function (in the open transaction); False when the
    ''' log could not be written (the caller undoes the change).</summary>
    Public Function supLogAtualizacao(ByVal parMenu As Object, ByVal parTexto As String) As Boolean
        Return Registra("A", parMenu, parTexto)
    End Function

    ''' <summary>Writes that the user opened the function.</summary>
    Public Function supLog(ByVal parMenu As Object, Optional ByVal parTexto As String = "") As Boolean
        Return Registra("U", parMenu, parTexto)
    End Function

End Module
