' Builds the MDI window for one LC module: its menu bar mirrors that module's part of the menu
' list, and its leaf entries open phase screens. The constructor first fills glfRoteiros with
' every modality's phases in PermissoesMenu mode. It then walks the tag, caption and submenu lists
' held by frmMontaMenus, nesting items by indentation, and enables a leaf only when a phase with a
' form carries its tag. A click, or a call through IAmbienteIntegrado, resolves a phase to a form
' name. AbreFuncionalidadeRoteiro then finds that Form type by reflection, makes it an MDI child,
' hands it its parameters and shows it. Permission checks use the same phase list and look the
' phase's tag up among the built menu items by name.
Imports System.Reflection

''' <summary>
''' Janela principal de um módulo do LC. Os menus são os que modMenu lista (tags, títulos com o
''' nível na indentação, e se a entrada abre submenu), do nó do módulo ("@mdiProcess",
''' "@mdiRequisicao", ...) até o próximo módulo. Uma entrada das fases abre a tela que o roteiro
''' dá para a sua tag; é também o ambiente integrado que abre as telas das fases.
''' </summary>
Public Class mdiLC
    Inherits SUControls.SUMdiForm
    Implements IAmbienteIntegrado

    Private ReadOnly glfModulo As String
    ''' <summary>
    ''' Every phase definition, filled once by CarregaRoteiros. MontaMenus, the click handler, the
    ''' phase opener and the permission check all search it, so it must be filled before MontaMenus
    ''' runs.
    ''' </summary>
    Private ReadOnly glfRoteiros As New clsListaRoteiro
    ''' <summary>
    ''' The window's single menu bar. Each item gets Name = its tag, which
    ''' fugVerificaPermissaoAcessoRoteiro depends on when it searches the items by key.
    ''' </summary>
    Friend WithEvents mnuPrincipal As New MenuStrip

    Public Sub New(ByVal parModulo As String)
        MyBase.New()
        glfModulo = parModulo
        Me.IsMdiContainer = True
        Me.MainMenuStrip = mnuPrincipal
        Me.Controls.Add(mnuPrincipal)
        Me.WindowState = FormWindowState.Maximized
        ConfiguraAmbienteIntegrado(Me)
        ' Order matters: MontaMenus enables each leaf by looking its tag up in glfRoteiros, so the
        ' phases must be loaded first. With these two calls swapped, every leaf would come out
        ' disabled.
        CarregaRoteiros()
        MontaMenus()
    End Sub

    ''' <summary>Título do módulo e as entradas sob ele, aninhadas pelo nível.</summary>
    Private Sub MontaMenus()
        ' The lists and the grid belong to the shared frmMontaMenus form. They are cleared here
        ' before subIncluiMenus refills them, so entries from an earlier fill are not mixed in.
        Dim locTags = modSUFORMS.frmMontaMenus.lstTagMenu
        locTags.Clear()
        modSUFORMS.frmMontaMenus.lstMenu.Clear()
        ' Keeps only row 0 of the grid, which is why the captions below are read at row i + 1.
        modSUFORMS.frmMontaMenus.grdPermissões.Rows = 1
        subIncluiMenus("Tag")
        subIncluiMenus("Menu")

        ' Stack of item collections. Index 0 is the menu bar and each deeper index is the
        ' drop-down of the latest open submenu. An entry at level n goes into index n - 1.
        Dim locPais As New List(Of ToolStripItemCollection)
        Dim locNoModulo As Boolean = False
        ' Index i is used for the tag list, the caption grid and the "Sim" flag list together, so
        ' the three must be in the same order.
        For i As Integer = 0 To locTags.ListCount - 1
            Dim locTag As String = locTags.List(i)
            Dim locTexto As String = modSUFORMS.frmMontaMenus.grdPermissões.TextMatrix(i + 1, 0)
            ' Depth is the count of leading spaces in steps of five, using integer division: 10 to
            ' 14 leading spaces give level 2, and 4 or fewer give level 0.
            Dim locNivel As Integer = (Len(locTexto) - Len(LTrim(locTexto))) \ 5
            ' A level-0 "@mdi" entry starts a module block, and every entry up to the next such
            ' node belongs to it. Only the block whose tag matches glfModulo is built. The node
            ' itself only supplies the window title and resets the stack to the bar alone.
            If locTag.StartsWith("@mdi", StringComparison.OrdinalIgnoreCase) AndAlso locNivel = 0 Then
                locNoModulo = String.Equals(locTag, glfModulo, StringComparison.OrdinalIgnoreCase)
                If locNoModulo Then Me.Text = Trim(locTexto)
                locPais.Clear()
                locPais.Add(mnuPrincipal.Items)
                Continue For
            End If
            If Not locNoModulo Then Continue For

            Dim locItem As New ToolStripMenuItem(Trim(locTexto)) With {.Tag = locTag, .Name = locTag}
            ' Parent index is level - 1 clamped to the stack. With the stack [bar, drop-down of
            ' A], a level-1 entry goes to the bar (0), a level-2 entry into A (1), and a level-4
            ' entry also into A, since Min(3, 1) = 1. So a skipped level does not fail, and level
            ' 0 also maps to the bar.
            Dim locPai As Integer = Math.Min(Math.Max(locNivel - 1, 0), locPais.Count - 1)
            locPais(locPai).Add(locItem)
            ' Removes deeper open submenus after adding the item, so a shallower entry closes
            ' them. The next line can then push this item's own drop-down at index locPai + 1.
            If locPais.Count > locPai + 1 Then locPais.RemoveRange(locPai + 1, locPais.Count - locPai - 1)
            ' "Sim" marks an entry that opens a submenu. Its drop-down becomes the parent for
            ' deeper entries, and it gets no click handler.
            If modSUFORMS.frmMontaMenus.lstMenu.List(i) = "Sim" Then
                locPais.Add(locItem.DropDownItems)
            Else
                ' A leaf stays visible but disabled when no phase with a form carries its tag, for
                ' example a modality that CarregaRoteiros skips for this state.
                locItem.Enabled = RoteiroDaTag(locTag) IsNot Nothing
                AddHandler locItem.Click, AddressOf mnuItem_Click
            End If
        Next
    End Sub

    ''' <summary>As fases de todas as modalidades, como modMenu as lista para as permissões.</summary>
    Private Sub CarregaRoteiros()
        ' Every routine gets PermissoesMenu and no process, so the root and group menu nodes are
        ' added along with the steps.
        Dim t = enuTipoChamadaRoteiro.PermissoesMenu
        CriaDefinicaoFases_Dispensa_por_Limite(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Dispensa_por_Limite_Lei_14133(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Justificativa(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Justificativa_Lei_14133(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Inexigibilidade(glfRoteiros, t, Nothing, False)
        CriaDefinicaoFases_Inexigibilidade_Lei_14133(glfRoteiros, t, Nothing)
        ' The chamamento público routines run only for RS, and the obra routine only for MG. In
        ' other states their tags find no phase, so their menu items stay disabled.
        If glbPrefeitura.UF = enuUF.RS Then
            CriaDefinicaoFases_ChamamentoPublicoCredenciamento(glfRoteiros, t, Nothing, False)
            CriaDefinicaoFases_ChamamentoPublicoCredenciamento_lei_141333(glfRoteiros, t, Nothing, False)
        End If
        CriaDefinicaoFases_Concorrencia(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Concorrencia_Lei_14133(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Concorrencia_SRP(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Concorrencia_SRP_Lei_14133(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Concorrencia_Concessao(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Concorrencia_Concessao_Lei_14133(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Concorrencia_Alienacao(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Tomada_de_Preco(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Tomada_de_Preco_Alienacao(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Convite(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Concurso(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Concurso_Lei_14133(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Leilao(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_leilao_Lei_14133(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Pregao(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Pregao_Lei_14133(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Pregao_SRP(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Pregao_SRP_Lei_14133(glfRoteiros, t, Nothing)
        CriaDefinicaoFases_Configuracoes(glfRoteiros, t)
        CriaDefinicaoFases_Requisicao(glfRoteiros, t, False, 0, 0)
        CriaDefinicaoFases_InstrumentoContratual(glfRoteiros, t, Nothing)
        If glbPrefeitura.UF = enuUF.MG Then CriaDefinicaoFases_Obra(glfRoteiros, t, Nothing)
    End Sub

    Private Function RoteiroDaTag(ByVal parTag As String) As clsRoteiro
        ' Returns the first phase whose menu tag matches, ignoring case, and that names a form.
        ' Entries without a form are passed over, so a tag shared with a menu-only node still
        ' finds the phase. Returns Nothing when no phase qualifies.
        Return glfRoteiros.Find(Function(o) String.Equals(o.Menu, parTag, StringComparison.OrdinalIgnoreCase) AndAlso Not String.IsNullOrEmpty(o.Formulario))
    End Function

    Private Sub mnuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The tag was stored on the item by MontaMenus. The phase is looked up again at click
        ' time, and a miss opens nothing.
        Dim locRoteiro As clsRoteiro = RoteiroDaTag(CStr(DirectCast(sender, ToolStripItem).Tag))
        If locRoteiro IsNot Nothing Then AbreFuncionalidadeRoteiro(locRoteiro.Formulario, locRoteiro.Parametros)
    End Sub

    ''' <summary>
    ''' Abre a tela da fase pelo nome (do LC ou do AS.Comum) como filha desta janela. Uma tela do
    ''' ambiente integrado recebe os parâmetros; nas outras, "glbParametro|valor|" vai para
    ''' glbParametro e "Me.Caption|valor|" para o título.
    ''' </summary>
    Public Sub AbreFuncionalidadeRoteiro(ByVal parFormulario As String, Optional ByVal parParametros As String = Nothing, Optional parFormPai As VBLibrary.VB6Form = Nothing) Implements IAmbienteIntegrado.AbreFuncionalidadeRoteiro
        Dim locTipo As Type = Nothing
        ' LC's own assembly is searched first, so an LC form hides an AS.Comum form with the same
        ' simple name. Names are matched without namespace and ignoring case, and the first match
        ' in GetTypes order wins.
        For Each locAssembly As Assembly In {GetType(mdiLC).Assembly, GetType(Global.AS.Comum.clsSQL).Assembly}
            locTipo = locAssembly.GetTypes().FirstOrDefault(Function(x) GetType(Form).IsAssignableFrom(x) AndAlso String.Equals(x.Name, parFormulario, StringComparison.OrdinalIgnoreCase))
            If locTipo IsNot Nothing Then Exit For
        Next
        If locTipo Is Nothing Then
            supSMsgBox(String.Format("A tela {0} não está disponível.", parFormulario), vbExclamation)
            Exit Sub
        End If

        ' CreateInstance needs a public parameterless constructor on the form type.
        Dim locForm As Form = DirectCast(Activator.CreateInstance(locTipo), Form)
        ' Set before Show, so the form opens inside this window.
        locForm.MdiParent = Me
        ' An integrated form receives the raw parameter string and the current process recordset
        ' (glbSnpProcesso), and parses them itself.
        If TypeOf locForm Is IAmbienteIntegradoForm Then
            DirectCast(locForm, IAmbienteIntegradoForm).AmbienteIntegrado(parParametros, glbSnpProcesso)
        Else
            ' Other forms get "key|value|" pairs. Stepping by two up to Length - 2 skips the empty
            ' piece after the last bar. "glbParametro|10|Me.Caption|Extrato da Justificativa|"
            ' splits into five parts, so i takes 0 and 2: glbParametro becomes "10" and the title
            ' is set. Other keys, such as TipoTelaPublicacao, are ignored, and Nothing becomes ""
            ' with no pairs.
            Dim locPartes() As String = If(parParametros, "").Split("|"c)
            For i As Integer = 0 To locPartes.Length - 2 Step 2
                Select Case locPartes(i)
                    ' glbParametro is a shared global set before Show; it keeps the last value any
                    ' opened form received.
                    Case "glbParametro" : modXLIB.glbParametro = locPartes(i + 1)
                    Case "Me.Caption" : locForm.Text = locPartes(i + 1)
                End Select
            Next
        End If
        locForm.Show()
    End Sub

    Public Sub AbreFuncionalidadeRoteiro_Fase(ByVal pardsFase As String, ByVal parFase As enuFaseRoteiro, Optional ByVal parParametros As String = Nothing) Implements IAmbienteIntegrado.AbreFuncionalidadeRoteiro_Fase
        ' Matches the description exactly (case-sensitive) and the phase, skipping entries with no
        ' form. The caller's parameters replace the phase's own whenever they are not Nothing. A
        ' missing phase opens nothing.
        Dim locRoteiro As clsRoteiro = glfRoteiros.Find(Function(o) o.dsFase = pardsFase AndAlso o.Fase = parFase AndAlso Not String.IsNullOrEmpty(o.Formulario))
        If locRoteiro IsNot Nothing Then AbreFuncionalidadeRoteiro(locRoteiro.Formulario, If(parParametros, locRoteiro.Parametros))
    End Sub

    ''' <summary>As fases desta janela não levam ícones.</summary>
    Public Sub RoteiroAtualiza_IconeFase(ByVal pardsFase As String, ByVal parFase As enuFaseRoteiro, Optional ByVal parOrigem As String = "Processo", Optional ByVal parTipoRoteiro As enuTipoRoteiro = enuTipoRoteiro.FaseProcesso) Implements IAmbienteIntegrado.RoteiroAtualiza_IconeFase
    End Sub

    ''' <summary>
    ''' Does nothing in this window.
    ''' </summary>
    Public Sub RoteiroAtualiza_Icone(ByVal parKey As String, Optional ByVal parOrigem As String = "Processo", Optional ByVal parPosicionarRoteiro As Boolean = True, Optional ByVal parAtualizarSituacao As Boolean = True, Optional parTipoRoteiro As enuTipoRoteiro = enuTipoRoteiro.FaseProcesso) Implements IAmbienteIntegrado.RoteiroAtualiza_Icone
    End Sub

    ''' <summary>
    ''' Does nothing in this window.
    ''' </summary>
    Public Sub subConfiguraAmbienteAjusteAUDESP(ByVal parCarrega As Boolean) Implements IAmbienteIntegrado.subConfiguraAmbienteAjusteAUDESP
    End Sub

    ''' <summary>A fase é acessível quando a sua tag de menu está entre as do módulo.</summary>
    Public Function fugVerificaPermissaoAcessoRoteiro(pardsFase As String, parFase As enuFaseRoteiro, parTipoRoteiro As enuTipoRoteiro) As Boolean Implements IAmbienteIntegrado.fugVerificaPermissaoAcessoRoteiro
        ' Unlike RoteiroDaTag, the roteiro type must also match here, and a phase without a form
        ' still counts.
        Dim locRoteiro As clsRoteiro = glfRoteiros.Find(Function(o) o.dsFase = pardsFase AndAlso o.Fase = parFase AndAlso o.Tipo = parTipoRoteiro)
        ' Items.Find with searchAllChildren True searches every submenu by Name, which MontaMenus
        ' set to the tag. So access is granted only to tags inside this window's module block,
        ' whether or not the item is enabled.
        Return locRoteiro IsNot Nothing AndAlso mnuPrincipal.Items.Find(locRoteiro.Menu, True).Length > 0
    End Function

End Class
