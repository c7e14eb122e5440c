Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports SUControls

''' <summary>What a program's start and main window ask of the framework: the opening window,
''' the session (signing in is a plain stand-in here), opening a function from its menu entry,
''' closing the windows, a program's path kept in an INI file, a number field's plain text.</summary>
Partial Public Module modSULIB

    ''' <summary>HtmlHelp's command that opens the help file's contents.</summary>
    Public Const HH_DISPLAY_CONTENTS As Integer = 1

    ''' <summary>The screen protection of the session.</summary>
    Public glbProtecaoTela As New clsProtecaoTela

    ''' <summary>Shows the opening window (the system's name and release) for a moment; False
    ''' ends the program (never here).</summary>
    Public Function supMostraJanelaAbertura() As Boolean
        Using abertura As New Form With {.FormBorderStyle = FormBorderStyle.None, .StartPosition = FormStartPosition.CenterScreen, .Width = 360, .Height = 120, .ShowInTaskbar = False}
            abertura.Controls.Add(New Label With {.Dock = DockStyle.Fill, .TextAlign = Drawing.ContentAlignment.MiddleCenter,
                                                  .Text = glbnmSistema & If(glbVersaoRelease <> "", vbCrLf & "Versão " & glbVersaoRelease, "")})
            abertura.Show()
            supDelay(800)
        End Using
        Return True
    End Function

    Private _sessao As Threading.Mutex

    ''' <summary>Whether this station may open a session of the program for the user: False, the
    ''' user told, when one is open already.</summary>
    Public Function supUsuarioDisponivel() As Boolean
        Dim nova As Boolean
        Dim nome = "Local\" & Regex.Replace(glbnmSistema & "_" & Environment.UserName, "[^\w]", "_")
        _sessao = New Threading.Mutex(True, nome, nova)
        If Not nova Then supSMsgBox("O sistema já está aberto para este usuário nesta estação.", MsgBoxStyle.Exclamation)
        Return nova
    End Function

    ''' <summary>Signing in (the maker's, a plain stand-in here): the user of the station is the
    ''' user signed in, the password taken as given.</summary>
    Public Function supAutenticacao() As Boolean
        If glbnmUsuario = "" Then glbnmUsuario = Environment.UserName
        If glbnmCompletoUsuario = "" Then glbnmCompletoUsuario = glbnmUsuario
        If glbCdUsuario = 0 Then glbCdUsuario = 1
        glbInformouSenha = 1
        Return True
    End Function

    ''' <summary>Switching user: the same stand-in as supAutenticacao.</summary>
    Public Function supTrocaUsuario(Optional ByVal parPedeSenha As Boolean = True) As Boolean
        Return supAutenticacao()
    End Function

    ''' <summary>Whether the main window may close: its child windows are closed first; 1 (cancel)
    ''' when one of them stays open, else 0.</summary>
    Public Function supMDIFormQueryUnload() As Short
        Dim principal = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.IsMdiContainer)
        If principal Is Nothing Then Return 0
        For Each filho In principal.MdiChildren
            filho.Close()
        Next
        Return CShort(If(principal.MdiChildren.Length > 0, 1, 0))
    End Function

    ''' <summary>Closes every open window but the main one and the one named parExceto (asking the
    ''' user first when parPergunta); False when the user said no or a window would not close.</summary>
    Public Function supFechaTodosForms(ByVal parExceto As String, Optional ByVal parPergunta As Boolean = False) As Boolean
        Dim janelas = Application.OpenForms.Cast(Of Form)().Where(Function(f) Not f.IsMdiContainer AndAlso Not String.Equals(f.Name, parExceto, StringComparison.OrdinalIgnoreCase)).ToList()
        If janelas.Count = 0 Then Return True
        If parPergunta AndAlso supFMsgBox("Fechar todas as janelas abertas?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Return False
        For Each f In janelas
            f.Close()
            If Not f.IsDisposed AndAlso f.Visible Then Return False
        Next
        Return True
    End Function

    ''' <summary>Opens the function of a menu entry: the user's authorization, the permissions read,
    ''' the log, then parAbre (the form's opening).</summary>
    Public Sub supAbreForm(ByVal parMenu As Object, ByVal parAbre As Action)
        If Not supVerificaAutorizacao(parMenu, "") Then Exit Sub
        supLePermissoesFuncao(parMenu)
        supLog(parMenu, "")
        parAbre()
    End Sub

    ''' <summary>The path of a program kept under parChave of parSecao in the INI file; when it is
    ''' missing or its file is gone the user is asked for parArquivo and the answer kept there.
    ''' "" when not found or cancelled.</summary>
    Public Function supProcuraArquivo(ByVal parArquivoINI As String, ByVal parSecao As String, ByVal parChave As String, ByVal parArquivo As String, ByVal parFiltro As String, ByVal parTitulo As String) As String
        Dim caminho = modSUSQL.supRetornaValorEntradaINI(parArquivoINI, parSecao, parChave)
        If caminho <> "" AndAlso File.Exists(caminho) Then Return caminho
        Using dialogo As New OpenFileDialog With {.Title = parTitulo, .FileName = parArquivo, .CheckFileExists = True,
                                                 .Filter = If(parFiltro <> "", parFiltro, parArquivo & "|" & parArquivo)}
            If dialogo.ShowDialog() <> DialogResult.OK Then Return ""
            caminho = dialogo.FileName
        End Using
        GravaEntradaINI(parArquivoINI, parSecao, parChave, caminho)
        Return caminho
    End Function

    ' Sets KEY=value in a section of an INI file (the section or the file made when missing).
    Private Sub GravaEntradaINI(ByVal parArquivoINI As String, ByVal parSecao As String, ByVal parChave As String, ByVal parValor As String)
        Dim linhas = If(File.Exists(parArquivoINI), File.ReadAllLines(parArquivoINI, Text.Encoding.Default).ToList(), New List(Of String))
        Dim secao = linhas.FindIndex(Function(l) String.Equals(l.Trim(), "[" & parSecao & "]", StringComparison.OrdinalIgnoreCase))
        If secao < 0 Then
            linhas.Add("[" & parSecao & "]")
            secao = linhas.Count - 1
        End If
        Dim fim = linhas.FindIndex(secao + 1, Function(l) l.TrimStart().StartsWith("["))
        If fim < 0 Then fim = linhas.Count
        Dim i = linhas.FindIndex(secao + 1, fim - secao - 1, Function(l) l.Contains("=") AndAlso String.Equals(l.Substring(0, l.IndexOf("="c)).Trim(), parChave, StringComparison.OrdinalIgnoreCase))
        If i >= 0 Then linhas(i) = parChave & "=" & parValor Else linhas.Insert(fim, parChave & "=" & parValor)
        File.WriteAllLines(parArquivoINI, linhas, Text.Encoding.Default)
    End Sub

    ''' <summary>Leaves a number field's text as the plain number: no thousands separators (the
    ''' decimal comma kept).</summary>
    Public Sub supTiraFormatoNumerico(ByVal parCampo As Object)
        Dim caixa As TextBox = If(TypeOf parCampo Is SUMask, CType(parCampo, SUMask).TextBox, TryCast(parCampo, TextBox))
        If caixa Is Nothing Then Exit Sub
        caixa.Text = caixa.Text.Replace(".", "").Trim()
    End Sub
End Module

''' <summary>The screen protection of the session (the main window locked after a time idle):
''' the programs only turn it on and off here.</summary>
Public Class clsProtecaoTela
    Public Property Habilitada As Boolean
End Class

''' <summary>What supTGLostFocus answers about the row left.</summary>
Public Enum toSUValidResult
    SUDATA_VALID = 0
    SUDATA_INVALID = 1
End Enum
