Public Partial Class AppMainForm

    'Recebe o evento de Load do formulário
    Private Sub AppMainForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Garante que a inicialização de variáveis seja executada
        'Esta linha de comando garante que o método abaixo será executado mesmo que a inicialização de variáveis
        'no arquivo Application.vb nunca tenha sido executada
        Call VisualBasic6_Support.EnsureVB6LibraryInitialization()

        'Chama o método Main() do módulo abaixo
        Call Main()
    End Sub

    'O formulário oculto da janela principal (Form1) é exibido no evento Shown do formulário oculto
    Private Sub AppMainForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        'Se o formulário principal ainda não tiver sido fechado...
        If Not (mdiPrincipal Is Nothing) AndAlso mdiPrincipal.Visible Then
            'Envia a AppMainForm para trás "escondendo-a"
            Call SendToBack()
            ' Hidden rather than closed, because closing this form is what ends the program. The
            ' Unload handler below closes it only when Cancel is left at 0, so a cancelled close
            ' of mdiPrincipal keeps the process running. The handler is attached only while
            ' mdiPrincipal is still visible.
            Call Hide()

            'Dá o foco ao formulário principal
            Call mdiPrincipal.Focus()

            'Configura o evento de Unload do formulário principal. Este evento é executado quando o formulário principal for fechado
            AddHandler mdiPrincipal.Unload,
                Sub(ByRef Cancel As Short)
                    'Se o fechamento não foi cancelado, encerra o programa.
                    'A condição abaixo se baseia que no processo de fechamento do formulário principal é possibilitado cancelar, ou seja, não fechar o programa.
                    If Cancel = 0 Then
                        'Encerra o programa fechando o formulário oculto da janela principal
                        Call Close()
                    End If
                End Sub
        Else
            'Caso o formulário principal já tenha sido fechado, fecha também  o formulário oculto da 
            'janela principal
            Call Close()
        End If
    End Sub
End Class
