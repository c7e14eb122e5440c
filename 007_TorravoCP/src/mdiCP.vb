Imports VBLibrary
Imports SULibrary
Imports SUControls

''' <summary>
''' Janela principal do CP (MDI). Nenhum arquivo do sistema a traz: é escrita só com o que os
''' chamadores usam dela por mdiPrincipal/fugMdiPrincipal (late-bound), como a janela principal
''' dos outros sistemas: a barra de botões (sbbButtonBar), a barra de status (stbMDI, painéis
''' Descrição, Usuário, Plataforma e Versão), o menu Controle (o da tela aberta), a entrada 6 das
''' Configurações de Contabilização, os ícones de 16 pixels, subAtualizaMDI e CancelaUnload.
''' </summary>
Public Class mdiCP
    Inherits SUControls.SUMdiForm

    Public WithEvents sbbButtonBar As SUButtonBar
    Public WithEvents stbMDI As SUStatusBar
    Public WithEvents mnuPrincipal As SUMainMenu
    Public WithEvents mnuControle As SUMenu
    Public WithEvents mnuConfiguracoes As SUMenu
    Public imlIcone16 As VB6ImageList

    ''' <summary>Entradas do menu Configurações de Contabilização pelo índice do VB6.</summary>
    Private ReadOnly glfConfiguracoesContabilizacao As New Dictionary(Of Integer, SUMenu)

    ''' <summary>Enquanto uma tela de pesquisa espera o retorno dos dados, a janela principal não fecha.</summary>
    Public Property CancelaUnload As Boolean

    Public Sub New()
        MyBase.New()

        sbbButtonBar = New SUButtonBar With {.Name = "sbbButtonBar", .Dock = DockStyle.Top}
        stbMDI = New SUStatusBar With {.Name = "stbMDI", .Dock = DockStyle.Bottom}
        For Each locNome As String In {"Descrição", "Usuário", "Plataforma", "Versão"}
            stbMDI.Panels.Add(New SUStatusBarPanel With {.Name = locNome, .AutoSize = True})
        Next

        mnuPrincipal = New SUMainMenu With {.Name = "mnuPrincipal"}
        mnuConfiguracoes = New SUMenu With {.Name = "mnuConfiguracoes", .Text = "&Configurações de Contabilização"}
        ' 6: Lançamentos Contábeis Padronizados (frmConjuntoLancamentoPadronizado a trava enquanto a tela roda).
        glfConfiguracoesContabilizacao(6) = New SUMenu With {.Name = "mnuConfiguracoesContabilizacao_6", .Text = "Lançamentos Contábeis Padronizados"}
        mnuConfiguracoes.DropDownItems.Add(glfConfiguracoesContabilizacao(6))
        ' O menu Controle leva o nome da tela aberta; "-" quando nenhuma.
        mnuControle = New SUMenu With {.Name = "mnuControle", .Text = "-"}
        mnuPrincipal.Items.AddRange(New ToolStripItem() {mnuConfiguracoes, mnuControle})

        imlIcone16 = New VB6ImageList()
        imlIcone16.ImageList.ImageSize = New Size(16, 16)
        ' A figura não está na árvore: um quadro vazio no lugar.
        imlIcone16.ListImages.Add(, "ANOTACAO_TECNICA", New Bitmap(16, 16))

        Me.Name = "mdiPrincipal"
        Me.MainMenuStrip = mnuPrincipal
        Me.Controls.Add(stbMDI)
        Me.Controls.Add(sbbButtonBar)
        Me.Controls.Add(mnuPrincipal)
        Me.WindowState = FormWindowState.Maximized
    End Sub

    Public ReadOnly Property mnuConfiguracoesContabilizacao(ByVal Index As Integer) As SUMenu
        Get
            Return glfConfiguracoesContabilizacao(Index)
        End Get
    End Property

    ''' <summary>Como no MDIForm do VB6: a tela filha ativa.</summary>
    Public Shadows ReadOnly Property ActiveForm As Form
        Get
            Return Me.ActiveMdiChild
        End Get
    End Property

    Public ReadOnly Property hWnd As Integer
        Get
            Return Me.Handle.ToInt32()
        End Get
    End Property

    ''' <summary>Depois da entrada ou da troca de usuário: as permissões do usuário nos menus e o
    ''' seu nome na barra de status.</summary>
    Public Sub subAtualizaMDI()
        glbHierarquiaMenus.AtualizaPermissoes()
        stbMDI.UserName = glbnmUsuario
        stbMDI.Panels("Usuário").Text = glbnmUsuario
    End Sub

    Private Sub MDIForm_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        If CancelaUnload OrElse Not fugFinalizaAcessoSistema(modConstantesGerais.glbSistema) Then Cancel = 1
    End Sub

End Class
