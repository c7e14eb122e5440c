Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports VBLibrary

''' <summary>The framework's database connections window: the program adds its connections by
''' name; the window shows each one's state (connected, or the error met), server, database and
''' user, tests them again, and runs a maintenance script on one of them. Running a script needs
''' the permissions that AplicaPermissoesUsuario names (the user denied none of them); the
''' program's ExecutaScript handler runs it (and sets Tratado), else the window runs it itself,
''' batch by batch (batches split at lines holding only GO).</summary>
Public Class clsConexoes

    ''' <summary>A maintenance script to run: the handler runs Script and sets Tratado when it did.</summary>
    Public Class ScriptArgs
        Inherits EventArgs

        Public Sub New(ByVal parScript As String)
            Script = parScript
        End Sub

        Public ReadOnly Property Script As String
        Public Property Tratado As Boolean
    End Class

    ''' <summary>A script is to run: the program's handler may run it itself (setting Tratado).</summary>
    Public Event ExecutaScript As EventHandler(Of ScriptArgs)

    Private ReadOnly _nomes As New List(Of String)
    Private ReadOnly _bancos As New List(Of DAODatabase)
    Private _permissoes As String() = {}

    ''' <summary>Adds a connection the window shows, under the name given.</summary>
    Public Sub AdicionaConexao(ByVal parNome As String, ByVal parBanco As DAODatabase)
        _nomes.Add(If(parNome, ""))
        _bancos.Add(parBanco)
    End Sub

    ''' <summary>The permissions (their keys, ";"-separated) that running a script needs.</summary>
    Public Sub AplicaPermissoesUsuario(ByVal parPermissoes As String)
        _permissoes = If(parPermissoes, "").Split({";"c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(p) p.Trim()).ToArray()
    End Sub

    ''' <summary>Shows the window (modal) over parDono.</summary>
    Public Sub MostraJanela(ByVal parDono As Object)
        Using janela As New Formularios.frmConexoes(Me)
            janela.ShowDialog(TryCast(parDono, IWin32Window))
        End Using
    End Sub

    Friend ReadOnly Property Quantidade As Integer
        Get
            Return _nomes.Count
        End Get
    End Property

    ''' <summary>Name, state, server, database and user of connection i.</summary>
    Friend Function Descricao(ByVal i As Integer) As String()
        Dim banco = _bancos(i)
        If banco Is Nothing Then Return {_nomes(i), "Não conectado", "", "", ""}
        Dim conexao = banco.Connect
        Dim situacao As String
        Try
            Using cmd = banco.CreateCommand("SELECT 1")
                cmd.ExecuteScalar()
            End Using
            situacao = "Conectado"
        Catch ex As Exception
            situacao = "Erro: " & ex.Message
        End Try
        Return {_nomes(i), situacao, modSUSQL.supRetornaParametro(conexao, "Server", modSUSQL.supRetornaParametro(conexao, "DSN")),
                modSUSQL.supRetornaParametro(conexao, "Database"), modSUSQL.supRetornaParametro(conexao, "UID")}
    End Function

    ''' <summary>Runs the script on connection i when the user may: the program's handler first;
    ''' True when it ran.</summary>
    Friend Function Executa(ByVal i As Integer, ByVal parScript As String) As Boolean
        For Each p In _permissoes
            If Not VerificaPermissao(p, "", True) Then Return False
        Next
        Dim args As New ScriptArgs(parScript)
        RaiseEvent ExecutaScript(Me, args)
        If args.Tratado Then Return True
        Dim banco = _bancos(i)
        If banco Is Nothing Then Return False
        Try
            For Each lote In Regex.Split(parScript, "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                If lote.Trim() <> "" Then banco.Execute(lote)
            Next
            Return True
        Catch ex As Exception
            modSUSQL.glbMensagemErroODBC = ex.Message
            supSMsgBox("Erro na execução do script: " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
End Class

Namespace Formularios

''' <summary>The connections window of clsConexoes.</summary>
Friend Class frmConexoes
    Inherits Form

    Private ReadOnly _conexoes As clsConexoes
    Private ReadOnly _lista As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False}
    Private ReadOnly _botoes As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}

    Public Sub New(ByVal parConexoes As clsConexoes)
        _conexoes = parConexoes
        Text = "Conexões com o Servidor de Dados"
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(640, 260)
        For Each titulo In {"Conexão", "Situação", "Servidor", "Banco de dados", "Usuário"}
            _lista.Columns.Add(titulo, 120)
        Next
        Dim fechar As New Button With {.Text = "Fechar", .DialogResult = DialogResult.Cancel}
        Dim script As New Button With {.Text = "Executar script...", .AutoSize = True}
        Dim testar As New Button With {.Text = "Testar"}
        _botoes.Controls.AddRange(New Control() {fechar, script, testar})
        Controls.Add(_lista)
        Controls.Add(_botoes)
        CancelButton = fechar
        AddHandler testar.Click, Sub() Carrega()
        AddHandler script.Click, Sub() EscolheScript()
        Carrega()
    End Sub

    Private Sub Carrega()
        _lista.Items.Clear()
        For i = 0 To _conexoes.Quantidade - 1
            _lista.Items.Add(New ListViewItem(_conexoes.Descricao(i)))
        Next
        If _lista.Items.Count > 0 Then _lista.Items(0).Selected = True
    End Sub

    Private Sub EscolheScript()
        If _lista.SelectedIndices.Count = 0 Then Exit Sub
        Using dialogo As New OpenFileDialog With {.Filter = "Scripts (*.sql)|*.sql|Todos os arquivos (*.*)|*.*"}
            If dialogo.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            If _conexoes.Executa(_lista.SelectedIndices(0), File.ReadAllText(dialogo.FileName)) Then supSMsgBox("Script executado.", MsgBoxStyle.Information)
        End Using
    End Sub
End Class

End Namespace
