Imports System.Windows.Forms

''' <summary>The support menu's windows: the log of what the users did (clsEventos), the
''' system's general parameters (clsParametros) and the custom reports (clsRelatorioPersonalizado).</summary>
Friend Module JanelasSuporte
    ''' <summary>Shows the table in a read-only grid window (modal).</summary>
    Friend Sub MostraTabela(ByVal parTitulo As String, ByVal parTabela As DataTable)
        Using f As New Form With {.Text = parTitulo, .Width = 900, .Height = 550, .StartPosition = FormStartPosition.CenterScreen}
            f.Controls.Add(New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .DataSource = parTabela})
            f.ShowDialog()
        End Using
    End Sub
End Module

''' <summary>The log of what the users did (LogAtualizacao), newest first.</summary>
Public Class clsEventos
    ''' <summary>Shows it; False, the user told, when it cannot be read.</summary>
    Public Function MostraJanela() As Boolean
        Try
            MostraTabela("Eventos", modSUSQL.supLeTabela("SELECT dtOcorrencia, cdUsuario, nmUsuario, tpOcorrencia, chOpcao, dsOcorrencia FROM LogAtualizacao ORDER BY dtOcorrencia DESC", Nothing))
            Return True
        Catch ex As Exception
            supSMsgBox("Não foi possível ler os eventos: " & ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function
End Class

''' <summary>The system's general parameters (PARAMETROSGERAIS: dsChave, dsValor).</summary>
Public Class clsParametros
    Public Sub MostraJanela()
        Try
            MostraTabela("Parâmetros", modSUSQL.supLeTabela("SELECT dsChave, dsValor FROM PARAMETROSGERAIS ORDER BY dsChave", Nothing))
        Catch ex As Exception
            supSMsgBox("Não foi possível ler os parâmetros: " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
End Class

''' <summary>The custom reports: the connections they may read and the user's permissions are
''' kept; the reports' designer is the maker's and not here, so the window lists the connections
''' and tells the user.</summary>
Public Class clsRelatorioPersonalizado
    Private ReadOnly _conexoes As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private _principal As String = ""
    Private _permissoes As String = ""

    Public Sub DefinirConexaoPrincipal(ByVal parNome As String, ByVal parConexao As String)
        _principal = If(parNome, "")
        _conexoes(_principal) = parConexao
    End Sub

    Public Sub AdicionaConexao(ByVal parNome As String, ByVal parConexao As String)
        _conexoes(If(parNome, "")) = parConexao
    End Sub

    ''' <summary>The user's permissions in the reports (their codes) and the reports allowed.</summary>
    Public Sub AplicaPermissoesUsuario(ByVal parPermissoes As String, ByVal parRelatorios As String)
        _permissoes = If(parPermissoes, "")
    End Sub

    Public Sub MostraJanela()
        supSMsgBox("O editor de relatórios personalizados não está disponível nesta instalação." & vbCrLf & "Conexões: " &
                   String.Join(", ", _conexoes.Keys.Select(Function(k) If(k = _principal, k & " (principal)", k))), MsgBoxStyle.Information)
    End Sub
End Class
