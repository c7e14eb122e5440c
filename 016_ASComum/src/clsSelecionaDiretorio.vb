' Lets the user pick a folder through the standard folder dialog. An instance form returns a path,
' and shared forms report success and return the path by reference. Each chosen path is passed
' through clsString.EnsurePath. One shared form keeps reopening the dialog until the chosen folder
' contains a required file or the user cancels.
Imports SULibrary
Imports System.Windows.Forms
Imports System.IO

Public Class clsSelecionaDiretorio

    Public Property Description As String
    Public Property SelectedPath As String
    Public Property ShowNewFolderButton As Boolean

    Public Sub New(ByVal Description As String, Optional ByVal SelectedPath As String = "", Optional ByVal ShowNewFolderButton As Boolean = False)
        Me.Description = Description
        Me.SelectedPath = SelectedPath
        Me.ShowNewFolderButton = ShowNewFolderButton
    End Sub

    ''' <summary>
    ''' On cancel the initial SelectedPath is returned; any exception is shown as a message and the
    ''' initial path is still returned.
    ''' </summary>
    Public Function selecionaDiretorio() As String
        Dim dlg As FolderBrowserDialog = New FolderBrowserDialog()

        Try
            selecionaDiretorio = Me.SelectedPath
            dlg.ShowNewFolderButton = Me.ShowNewFolderButton
            dlg.Description = Me.Description
            dlg.SelectedPath = Me.SelectedPath

            If dlg.ShowDialog() = DialogResult.OK Then
                selecionaDiretorio = clsString.EnsurePath(dlg.SelectedPath)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    Public Shared Function selecionaDiretorio(ByVal descricao As String, ByRef caminhoSelecionado As String,
                                    Optional ByVal mensagemFalha As String = "",
                                    Optional ByVal exibirBotaoNovaPasta As Boolean = False) As Boolean
        Return SelecionaDiretorioArquivo(descricao, String.Empty, caminhoSelecionado, mensagemFalha, exibirBotaoNovaPasta)
    End Function

    ''' <summary>
    ''' An empty nomeArquivo accepts any folder; on cancel caminhoSelecionado keeps its value and
    ''' the optional failure message is shown.
    ''' </summary>
    Public Shared Function SelecionaDiretorioArquivo(ByVal descricao As String, ByVal nomeArquivo As String, ByRef caminhoSelecionado As String,
                                    Optional ByVal mensagemFalha As String = "",
                                    Optional ByVal exibirBotaoNovaPasta As Boolean = False) As Boolean

        Dim dlg As New FolderBrowserDialog()
        dlg.Description = descricao
        dlg.SelectedPath = caminhoSelecionado
        dlg.ShowNewFolderButton = exibirBotaoNovaPasta

        Do While dlg.ShowDialog = DialogResult.OK
            If Not String.IsNullOrEmpty(nomeArquivo) Then
                ' A folder without the required file shows a warning and reopens the dialog
                ' instead of returning.
                If Not File.Exists(Path.Combine(dlg.SelectedPath, nomeArquivo)) Then
                    clsMsg.Exclamacao(String.Format(My.Resources.MsgArquivoNaoEncontrado, nomeArquivo))
                    Continue Do
                End If
            End If

            caminhoSelecionado = clsString.EnsurePath(dlg.SelectedPath)
            Return True
        Loop

        If Not String.IsNullOrEmpty(mensagemFalha) Then
            clsMsg.Exclamacao(mensagemFalha)
        End If

        Return False
    End Function

End Class
