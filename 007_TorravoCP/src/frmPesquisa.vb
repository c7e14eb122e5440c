' Runs a search screen around a clsPesquisa object that does the querying, filtering, printing and
' saving of configurations. ShowForm stores the search, the optional details form and the open
' form, then loads the form: Form_Load sizes it and raises glfEmExecucao. Prepare then embeds the
' details form, lays out the controls, loads grid columns and filters, and can restore and run the
' last saved search. ShowForm pumps messages until Form_Unload clears glfEmExecucao, so the call
' blocks until the form closes, whatever parModal holds. Button-bar, grid and popup events mostly
' forward to clsPesquisa, and popup choices are routed by their Tag prefixes.
Option Strict Off
Option Explicit On
Partial Public Class frmPesquisa
    Inherits SUControls.SUForm

#Region "  Variaveis Locais  "

    ''' <summary>
    ''' True from Form_Load until ShowForm clears it, and Prepare does nothing while it is True.
    ''' </summary>
    Private glfCarregandoForm As Boolean
    ''' <summary>
    ''' Becomes True only near the end of Prepare, after filters and the grid are ready, and is
    ''' exposed through ControlsCanfocus.
    ''' </summary>
    Private glfControlsCanfocus As Boolean
    Private glfDetalhesParent As Integer
    Private glfPesquisa As clsPesquisa
    Private glfFormDetalhes As VBLibrary.VB6Form
    Private glfOpenForm As VBLibrary.VB6Form
    ''' <summary>
    ''' Set in Form_Load and cleared in Form_Unload. ShowForm's wait loop keeps running while it is
    ''' True.
    ''' </summary>
    Private glfEmExecucao As Boolean
    Private glfInitialGridHeight As Integer
    Private glfCarregarUltimaPesquisa As Boolean
    ''' <summary>
    ''' Set by the cancel-print button and cleared before each print started from the popup menu. It
    ''' is read through RelatorioCancelado.
    ''' </summary>
    Private glfRelatorioCancelado As Boolean
    ''' <summary>
    ''' -1 means there is no pointer to restore. subRetoreOriginalMousePointer and the cancel
    ''' button's MouseMove act only when it is not -1.
    ''' </summary>
    Private glfOldCursor As Short
    Private glfModal As Boolean

    ''' <summary>
    ''' Repositions anchored controls on every resize. QueryUnload releases it.
    ''' </summary>
    Private glfTagAnchor As New clsTagAnchor

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        print_lnPrint = New VBLibrary.VB6ControlArray(Of SUControls.SULine)(New SUControls.SULine() {print_lnPrint_003, print_lnPrint_002, print_lnPrint_001, print_lnPrint_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    Public Property formYInitialPos As Integer

    Public ReadOnly Property RelatorioCancelado() As Boolean
        Get
            RelatorioCancelado = glfRelatorioCancelado
            ' Pending messages are pumped on every read, so code that polls this flag during
            ' printing lets the cancel button's click run and set it.
            Call VBLibrary.VB6Methods.DoEvents6()
        End Get
    End Property

    Public ReadOnly Property CarregandoForm() As Boolean
        Get
            Return (glfCarregandoForm)
        End Get
    End Property

    Public ReadOnly Property ControlsCanfocus() As Boolean
        Get
            ControlsCanfocus = glfControlsCanfocus
        End Get
    End Property


    ''' <summary>
    ''' The order matters: the fields must be set before Load6, because Form_Load and Prepare read
    ''' glfPesquisa and glfFormDetalhes.
    ''' </summary>
    Public Sub ShowForm(ByVal parFormSender As VBLibrary.VB6Form, ByVal parPesquisa As clsPesquisa, ByVal parFormDetalhes As Object, ByVal parModal As Boolean, ByVal parCarregarUltimaPesquisa As Boolean, ByVal parOpenForm As VBLibrary.VB6Form)

        glfPesquisa = parPesquisa
        glfFormDetalhes = parFormDetalhes
        glfOpenForm = parOpenForm
        glfModal = parModal
        glfCarregarUltimaPesquisa = parCarregarUltimaPesquisa

        ' Loading runs Form_Load, which sets glfCarregandoForm to True. The next line clears it so
        ' that Prepare does its work.
        VBLibrary.VB6Methods.Load6(Me)

        glfCarregandoForm = False

        Call Prepare()

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        ' Blocks until Form_Unload clears glfEmExecucao. The 1 ms sleep between DoEvents calls
        ' keeps the wait from spinning the processor.
        Do While glfEmExecucao
            System.Threading.Thread.Sleep(1)
            Call VBLibrary.VB6Methods.DoEvents6()
        Loop

        ' The references are dropped only after the form has closed, because the event handlers
        ' use them while it is open.
        glfFormDetalhes = Nothing
        glfOpenForm = Nothing
        glfPesquisa = Nothing

    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' For this one message the grid is re-laid out and redrawn before the base class handles
        ' it.
        If m.Msg = &H232 Then
            DrawGrid()
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Leaves print mode by turning off pointer restoring, re-enabling the controls and hiding the
    ''' print panel. DoEvents repaints at once.
    ''' </summary>
    Public Sub StopPrint()
        glfOldCursor = -1
        Call subHabilitaDesabilitaParaImprimir(True)
        print_pnPrint.Visible = False
        Call VBLibrary.VB6Methods.DoEvents6()
    End Sub


    ''' <summary>
    ''' Every control whose name does not start with "print_" is switched, so the print panel and
    ''' its cancel button stay usable while the rest is locked. Controls that reject Enabled are
    ''' skipped by the empty Catch.
    ''' </summary>
    Private Sub subHabilitaDesabilitaParaImprimir(ByVal parHabilitar As Boolean)

        Dim objControl As Object = Nothing
        Dim objTemp As Object
        For Each objTemp In Me.Controls6
            objControl = objTemp
            If Mid(objControl.Name, 1, 6) <> "print_" Then
                Try
                    objControl.Enabled = parHabilitar
                Catch
                End Try
            End If
        Next

    End Sub

    Private Sub btnPesquisaAvancada_Click() Handles btnPesquisaAvancada.Click
        Call glfPesquisa.SetTipoPesquisa()

    End Sub

    Private Sub btnPesquisar_Click() Handles btnPesquisar.Click
        Call glfPesquisa.Pesquisar(False)

    End Sub


    Private Sub Form_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles MyBase.MouseMove
        Call subRetoreOriginalMousePointer()
    End Sub

    ''' <summary>
    ''' Puts back the saved pointer only when glfOldCursor holds one, meaning it is not -1.
    ''' </summary>
    Private Sub subRetoreOriginalMousePointer()
        If glfOldCursor <> -1 Then VisualBasic6_Support.Screen6.MousePointer = glfOldCursor
    End Sub

    Private Sub print_cmdCancelPrint_Click() Handles print_cmdCancelPrint.Click
        glfRelatorioCancelado = True
    End Sub

    ''' <summary>
    ''' Runs only once glfCarregandoForm is False. ShowForm calls it right after loading, so the
    ''' body is skipped if it is called during Form_Load.
    ''' </summary>
    Private Sub Prepare()

        VBLibrary.VB6Methods.DoEvents6()

        Dim lngTemp As Integer

        If Not CarregandoForm Then

            If glfPesquisa.Config.Title <> "" Then
                Me.Caption = glfPesquisa.Config.Title
            Else
                Me.Caption = "Pesquisa"
            End If

            ' The details form must stop being top-level before it can be added as a child of
            ' fraDetalhes. It sits at 120,120 inside the frame.
            If Not glfFormDetalhes Is Nothing Then
                VBLibrary.VB6Methods.Load6(glfFormDetalhes)
                glfFormDetalhes.TopLevel = False
                Me.fraDetalhes.Controls.Add(glfFormDetalhes)
                Call glfFormDetalhes.Move(120, 120, glfFormDetalhes.Width, glfFormDetalhes.Height)
                glfFormDetalhes.Visible = True
            Else
                ' With no details form, the grid takes the full height of the advanced-filter
                ' frame.
                Me.fraDetalhes.Visible = False
                Me.trgPesquisa.Height = Me.fraFiltroAvancado.Height
            End If

            ' Layout has to follow the loading of the details form, because setComponentsSize
            ' reads that form's Height.
            Call setComponentsSize()
            Call glfPesquisa.CarregaColunasGrid(True)

            Call glfPesquisa.CarregaFiltros()

            Dim blTemp As Boolean

            blTemp = glfPesquisa.ConfiguracaoPesquisa.ExisteConfiguracoesForm(lngTemp)

            ' When the last search is to be restored and a saved configuration exists, one part of
            ' the configuration is applied, the search is run, and a second part is applied once
            ' results exist.
            If glfCarregarUltimaPesquisa And blTemp Then
                Call glfPesquisa.ConfiguracaoPesquisa.CarregaConfiguracoesForm(False, False, True, False)
                Call glfPesquisa.Pesquisar(False)
                Call glfPesquisa.ConfiguracaoPesquisa.CarregaConfiguracoesForm(False, False, False, True)
            ElseIf (Not glfCarregarUltimaPesquisa And blTemp) And Not glfModal Then
                Call glfPesquisa.ConfiguracaoPesquisa.CarregaConfiguracoesForm(False, False, True, False)
            End If

            glfCarregandoForm = False
            glfPesquisa.ConfiguracaoPesquisa.AtualizaBotoesConfiguracoes()
            Me.fraPesquisa.Visible = True
            glfControlsCanfocus = True
            glfPesquisa.Filtros.SetFocus()
            Me.trgPesquisa.Visible = True

            Me.fraDetalhes.Visible = True
        End If


    End Sub

    ''' <summary>
    ''' Sizes controls from the form's size. Example: Width 10000 makes fraPesquisa 9650 wide.
    ''' Height 8000 with fraPesquisa at Top 100 and Height 1500 gives fraFiltroAvancado
    ''' 8000-1600-650=5750 and picBack 5630. A 2000-high details form gives fraDetalhes 2240,
    ''' bottom-aligned with the filter frame, and the grid 5750-2240-120=3390.
    ''' </summary>
    Private Sub setComponentsSize()

        Me.fraPesquisa.Width = Me.Width - 350
        Me.btnPesquisaAvancada.Left = Me.fraPesquisa.Width - Me.btnPesquisaAvancada.Width - 50
        Me.trgPesquisa.Width = Me.fraPesquisa.Width
        Me.fraDetalhes.Width = Me.fraPesquisa.Width
        Me.fraFiltroAvancado.Left = Me.fraPesquisa.Width - Me.fraFiltroAvancado.Width + 50
        Me.fraFiltroAvancado.Height = Me.Height - (Me.fraPesquisa.Top + Me.fraPesquisa.Height) - 650
        Me.picBack.Height = Me.fraFiltroAvancado.Height - 120
        Me.VScroll.Height = Me.picBack.Height

        If Not (glfFormDetalhes Is Nothing) Then
            Me.fraDetalhes.Height = glfFormDetalhes.Height + 240
        Else
            ' A zero-height details frame lets the grid take the full filter-frame height less
            ' 120.
            Me.fraDetalhes.Height = 0
        End If

        Me.fraDetalhes.Top = Me.fraFiltroAvancado.Top + Me.fraFiltroAvancado.Height - Me.fraDetalhes.Height

        Me.trgPesquisa.Height = Me.fraFiltroAvancado.Height - Me.fraDetalhes.Height - 120

    End Sub

    ''' <summary>
    ''' Runs inside Load6 from ShowForm. The configuration is initialized before its default sizes
    ''' are read. DoResize runs after any size change, and the form is centred last, at its final
    ''' size.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Call modFuncoesGerais.subPoeHelpContexIdObjetos(Me)
        Call SULibrary.modSULIB.supAtribuiPermissaoBotoes(Me)

        glfCarregandoForm = True
        glfControlsCanfocus = False

        glfInitialGridHeight = trgPesquisa.Height

        glfPesquisa.ConfiguracaoPesquisa.Inicializa(glfPesquisa)

        If glfPesquisa.Config.DefaultFormWidth > 0 Then
            Me.Width = glfPesquisa.Config.DefaultFormWidth
        End If

        If glfPesquisa.Config.DefaultFormHeight > 0 Then
            Me.Height = glfPesquisa.Config.DefaultFormHeight
        End If

        Call glfTagAnchor.DoResize(Me)

        Call glfPesquisa.ConfiguracaoPesquisa.CarregaConfiguracoesForm(False, True, False, False)

        Call SULibrary.modSULIB.supCentralizaForm(Me)

        ' This flag keeps ShowForm's wait loop running until Form_Unload clears it.
        glfEmExecucao = True

    End Sub

    ''' <summary>
    ''' The embedded details form is detached and unloaded before this form closes, so it is not
    ''' left without a parent.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload
        If Not glfFormDetalhes Is Nothing Then
            Me.fraDetalhes.Controls.Remove(glfFormDetalhes)
            VBLibrary.VB6Methods.Unload6(glfFormDetalhes)
        End If

        glfTagAnchor = Nothing

    End Sub

    Private Sub Form_Resize() Handles MyBase.Resize
        Call glfTagAnchor.DoResize(Me)

    End Sub

    ''' <summary>
    ''' Clearing the flag lets ShowForm's wait loop finish. The form's current configuration is
    ''' saved on the way out.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        glfEmExecucao = False

        Call glfPesquisa.ConfiguracaoPesquisa.GravaConfiguracoesForm()
    End Sub

    Private Sub print_cmdCancelPrint_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles print_cmdCancelPrint.MouseMove
        ' Over the cancel button the default pointer is shown, so the button reads as clickable
        ' during printing.
        If glfOldCursor <> -1 Then VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub print_pnPrint_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single) Handles print_pnPrint.MouseMove
        Call subRetoreOriginalMousePointer()
    End Sub

    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        Call glfPesquisa.Pesquisar(False)
    End Sub

    ''' <summary>
    ''' With multi-select, the All/Selected popup appears only for a partial selection, such as 3 of
    ''' 10 rows. If none or all are selected, everything prints directly.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim intTemp As Integer = 0

        If glfPesquisa.MultiSelect Then
            intTemp = glfPesquisa.TotalSelecionados()
            If intTemp > 0 And intTemp < glfPesquisa.GridData.Dados.Count Then
                Call subPopupMenuImpressao()
            Else
                Call glfPesquisa.Imprimir(True)
            End If
        Else
            Call Me.glfPesquisa.Imprimir(True)
        End If
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Dim blnTemp As Boolean = False

        ' The question is asked only when the current configuration has a positive idHandle.
        ' Otherwise Limpa receives False.
        If glfPesquisa.ConfiguracaoPesquisa.CurrentConfig.Fields("idHandle").AsInteger > 0 Then
            blnTemp = (SULibrary.modSULIB.supFMsgBox("Manter configurações da pesquisa?", 36 + 256, 0) = 6)
        End If

        Call glfPesquisa.Limpa(blnTemp)

    End Sub

    ''' <summary>
    ''' Dispatches the button bar's named events. The strings must match the bar's captions exactly,
    ''' and unknown names are ignored.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        If parEvento = "Configura" Then
            Call glfPesquisa.ConfiguraColunas()

        ElseIf parEvento = "Pesquisa Padrão" Then
            Call subSelecionaPesquisaPadrao()

        ElseIf parEvento = "Grava configurações da pesquisa" Then
            ' With a current configuration of positive idHandle, a Salvar / Salvar como popup is
            ' offered. Otherwise the save uses True, the same value the "Salvar como" choice
            ' passes.
            If glfPesquisa.ConfiguracaoPesquisa.CurrentConfig.Fields("idHandle").AsInteger > 0 Then
                Call subPopupSalvarConfigPesquisa()
            Else
                Call glfPesquisa.GravaConfigPesquisa(True)
            End If

        ElseIf parEvento = "Carrega configurações da pesquisa" Then
            Call subPopupCarregarConfigPesquisa()

        ElseIf parEvento = "Exclui configurações da pesquisa" Then
            If SULibrary.modSULIB.supFMsgBox(("Excluir configurações da pesquisa?"), 36 + 256, 0) = 6 Then
                Call glfPesquisa.ExcluiConfigPesquisa()
            End If

        ElseIf parEvento = "Ir para registro" Then
            Call glfPesquisa.AbrirRegistro()
        End If

    End Sub


    ''' <summary>
    ''' Routes popup clicks by the Tag prefixes set by the popup builders below. Example:
    ''' "CarregaConfiguracoes_42" gives Mid from position 22, which is "42", and CInt turns that
    ''' into 42. Any tag without a known prefix is a field name from subSelecionaPesquisaPadrao.
    ''' </summary>
    Private Sub sbbButtonBar_PopUpItemClick(ByVal parIndex As Short) Handles sbbButtonBar.PopUpItemClick

        Dim strTag As String
        Dim intTemp As Integer

        strTag = sbbButtonBar.PopUpItems.Item(parIndex).Tag

        If Mid(strTag, 1, 9) = "Imprimir_" Then
            glfRelatorioCancelado = False
            If Mid(strTag, 10, VBLibrary.VB6Methods.Len6(strTag) - 9) = "Todos" Then
                Call glfPesquisa.Imprimir(True)
            Else
                Call glfPesquisa.Imprimir(False)
            End If

        ElseIf Mid(strTag, 1, 14) = "Configuracoes_" Then

            ' Only "Configuracoes_Salvar" passes False. "Configuracoes_SalvarComo" falls to the
            ' else branch and passes True.
            If Mid(strTag, 15, VBLibrary.VB6Methods.Len6(strTag) - 14) = "Salvar" Then
                Call glfPesquisa.GravaConfigPesquisa(False)
            Else
                Call glfPesquisa.GravaConfigPesquisa(True)
            End If

        ElseIf Mid(strTag, 1, 21) = "CarregaConfiguracoes_" Then

            intTemp = CInt(Mid(strTag, 22, VBLibrary.VB6Methods.Len6(strTag) - 21))
            Call glfPesquisa.ConfiguracaoPesquisa.SetCurrentConfig(intTemp, False)

        Else
            Call glfPesquisa.Filtros.SetFieldPesquisaPadrao(strTag)

        End If

    End Sub

    Private Sub trgPesquisa_ClickExt(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short) Handles trgPesquisa.ClickExt

        ' In multi-select, a left click (Botao 1) on column 1 updates that row and then the
        ' details, just as the Space key does in KeyUp.
        If glfPesquisa.MultiSelect And Botao = 1 Then
            If Col = 1 Then
                Call glfPesquisa.GridData.AtualizaLinha(Me.trgPesquisa.RowIndex)
                Call glfPesquisa.AtualizaDetalhes(True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Right-clicking a data row sets which menu items are enabled. Non-modal with an open form,
    ''' item 0 opens the record, 1 marks all and 2 unmarks all. Otherwise 0 marks and 1 unmarks.
    ''' Example: 10 rows with 10 selected disables mark-all.
    ''' </summary>
    Private Sub trgPesquisa_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Button As Short, ByRef Cancel As Boolean) Handles trgPesquisa.ClickOnPoint

        Dim intTemp As Integer

        If Row <> 0 Then
            If Button = 2 Then
                intTemp = glfPesquisa.TotalSelecionados

                If Not glfModal And Not (glfOpenForm Is Nothing) Then

                    Me.trgPesquisa.RowIndex = Row
                    Me.glfPesquisa.GridData.Dados.Index = Row
                    Me.trgPesquisa.MenuEnabled(0) = (Me.glfPesquisa.GridData.Dados.Count > 0)

                    If Me.glfPesquisa.MultiSelect Then
                        Me.trgPesquisa.MenuEnabled(1) = (intTemp < Me.glfPesquisa.GridData.Dados.Count)
                        Me.trgPesquisa.MenuEnabled(2) = (intTemp > 0)
                    End If
                Else
                    If glfPesquisa.MultiSelect Then
                        Me.trgPesquisa.MenuEnabled(0) = (intTemp < Me.glfPesquisa.GridData.Dados.Count)
                        Me.trgPesquisa.MenuEnabled(1) = (intTemp > 0)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub trgPesquisa_DblClick() Handles trgPesquisa.DblClick
        Call Me.glfPesquisa.ReturnResult()
    End Sub

    Private Sub trgPesquisa_ItemMenuClick(ByVal ItemMenu As Short) Handles trgPesquisa.ItemMenuClick

        ' These indices must match the menu layout chosen in trgPesquisa_ClickOnPoint.
        If Not glfModal And Not (glfOpenForm Is Nothing) Then
            If ItemMenu = 0 Then
                Call Me.glfPesquisa.AbrirRegistro()
            Else
                If ItemMenu = 1 Then
                    Call subMarcaDesmarcaTodos(True)
                Else
                    Call subMarcaDesmarcaTodos(False)
                End If
                Call Me.glfPesquisa.GridData.Atualiza()
            End If
        Else
            If ItemMenu = 0 Then
                Call subMarcaDesmarcaTodos(True)
            Else
                Call subMarcaDesmarcaTodos(False)
            End If

            Call Me.glfPesquisa.GridData.Atualiza()
        End If
    End Sub

    Private Sub trgPesquisa_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgPesquisa.KeyUp

        ' Space is handled only in multi-select with at least one row, so an empty grid is never
        ' updated.
        If glfPesquisa.MultiSelect And (KeyCode = System.Windows.Forms.Keys.Space) And (glfPesquisa.GridData.Dados.Count > 0) Then
            Call glfPesquisa.GridData.AtualizaLinha(Me.trgPesquisa.RowIndex)
            Call glfPesquisa.AtualizaDetalhes(True)
        End If

    End Sub

    Private Sub trgPesquisa_RowChange() Handles trgPesquisa.RowChange

        ' Keeps the data cursor on the grid's current row before the details are refreshed.
        glfPesquisa.GridData.Dados.Index = Me.trgPesquisa.RowIndex
        glfPesquisa.AtualizaDetalhes(False)


    End Sub

    Private Sub VScroll_Change() Handles VScroll.Change
        ' Each scroll step moves picScroll up 660 units. A Value of 3 sets Top to -1980.
        Me.picScroll.Top = -1 * 660 * Me.VScroll.Value
    End Sub

    Private Sub VScroll_Scroll() Handles VScroll.Scroll
        Call VScroll_Change()
    End Sub

    ''' <summary>
    ''' Lists filter fields sorted by Titulo that glfPesquisa.Item accepts and that are
    ''' VisivelFiltro. When RequireUG is set, cdUnidadeGestora is left out, compared
    ''' case-insensitively. The current default field is checked, and each Tag holds the field name.
    ''' </summary>
    Private Sub subSelecionaPesquisaPadrao()

        Dim objItem As SUControls.SUButtonBarPopUpItem
        Dim ctnTemp As SULibrary.clsContainer

        sbbButtonBar.PopUpItems.Clear()

        ctnTemp = glfPesquisa.Config.ViewConfig.Fields
        ctnTemp.OrderBy("Titulo")

        ctnTemp.MoveFirst()

        Do While Not ctnTemp.EOF

            If glfPesquisa.Item(ctnTemp.Fields("Nome").AsString) Then
                If ctnTemp.Fields("VisivelFiltro").Value And (Not glfPesquisa.Config.RequireUG Or (glfPesquisa.Config.RequireUG And (LCase(ctnTemp.Fields("Nome").AsString) <> LCase("cdUnidadeGestora")))) Then

                    objItem = sbbButtonBar.PopUpItems.Add(ctnTemp.Fields("TituloInput").AsString)
                    objItem.Tag = ctnTemp.Fields("Nome").AsString
                    objItem.Checked = (ctnTemp.Fields("Nome").AsString = glfPesquisa.Filtros.CurrentFieldNamePesquisaPadrao)

                End If
            End If

            ctnTemp.MoveNext()
        Loop

        sbbButtonBar.PopUpShow("Pesquisa Padrão")

    End Sub

    Private Sub subPopupMenuImpressao()

        Dim objItem As SUControls.SUButtonBarPopUpItem
        sbbButtonBar.PopUpItems.Clear()

        objItem = sbbButtonBar.PopUpItems.Add("&Todos")
        objItem.Tag = "Imprimir_Todos"

        objItem = sbbButtonBar.PopUpItems.Add("&Selecionados")
        objItem.Tag = "Imprimir_Selecionados"


        sbbButtonBar.PopUpShow("Imprime")

    End Sub

    Private Sub subPopupSalvarConfigPesquisa()

        Dim objItem As SUControls.SUButtonBarPopUpItem

        sbbButtonBar.PopUpItems.Clear()

        objItem = sbbButtonBar.PopUpItems.Add("&Salvar")
        objItem.Tag = "Configuracoes_Salvar"
        ' "Salvar" is enabled only when the logged-in user owns the current configuration. "Salvar
        ' como" is always offered.
        objItem.Enabled = (SULibrary.modSULIB.glbCdUsuario = glfPesquisa.ConfiguracaoPesquisa.CurrentConfig.Fields("cdUsuario").AsInteger)

        objItem = sbbButtonBar.PopUpItems.Add("&Salvar como...")
        objItem.Tag = "Configuracoes_SalvarComo"

        sbbButtonBar.PopUpShow("Grava configurações da pesquisa")

    End Sub

    Private Sub subPopupCarregarConfigPesquisa()

        Dim objItem As SUControls.SUButtonBarPopUpItem

        Dim ctnTemp As SULibrary.clsContainer
        Dim strNmConfig As String
        Dim intIdHandle As Integer
        Dim strNmUsuario As String
        Dim strNmUsuarioAtual As String

        strNmUsuarioAtual = ""

        sbbButtonBar.PopUpItems.Clear()

        ctnTemp = glfPesquisa.ConfiguracaoPesquisa.listaConfiguracoes()

        ctnTemp.MoveFirst()
        Do While Not ctnTemp.EOF

            strNmConfig = ctnTemp.Fields("nmConfig").AsString
            intIdHandle = ctnTemp.Fields("idHandle").AsInteger

            strNmUsuario = ctnTemp.Fields("NmUsuario").AsString

            ' A disabled header is added whenever NmUsuario changes from the previous row, so only
            ' consecutive rows share a header. A user appearing in two separate runs gets two
            ' headers.
            If strNmUsuarioAtual <> strNmUsuario Then
                strNmUsuarioAtual = strNmUsuario
                objItem = sbbButtonBar.PopUpItems.Add(strNmUsuarioAtual)
                objItem.Enabled = False
            End If

            ' The indent sets configurations apart under their user header. The Tag carries
            ' idHandle for PopUpItemClick to parse.
            objItem = sbbButtonBar.PopUpItems.Add("    " & strNmConfig)
            objItem.Tag = "CarregaConfiguracoes_" & CStr(intIdHandle)

            ctnTemp.MoveNext()

        Loop

        ctnTemp = Nothing

        sbbButtonBar.PopUpShow("Carrega configurações da pesquisa")

    End Sub

    Private Sub subMarcaDesmarcaTodos(ByVal parMarcarTodos As Boolean)
        ' Shows the hourglass while every row is marked or unmarked and the grid is refreshed.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        Call glfPesquisa.MarcaDesmarcaTodos(parMarcarTodos)
        Call glfPesquisa.GridData.Atualiza()
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    Public Sub DrawGrid()
        ' Uses the same height formula as setComponentsSize. With data the grid refreshes from the
        ' data; with none it only redraws.
        trgPesquisa.Height = Me.fraFiltroAvancado.Height - Me.fraDetalhes.Height - 120
        If glfPesquisa.GridData.Dados.Count > 0 Then
            Call Me.glfPesquisa.GridData.Atualiza()
        Else
            Me.trgPesquisa.Draw = True
        End If

    End Sub
End Class
