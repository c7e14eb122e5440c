''' <summary>
''' Builds a floating, collapsible panel on a VB6Form parent, with a blue title bar and a white
''' content area that subclasses fill. The constructor stores the settings and calls
''' CriarControlesIniciais, which creates the outer panel, the title label, the minimize/maximize
''' button and the inner panel, positions the outer panel and adds it to the parent form. Only then
''' does it call the subclass's AdicionarControles. Minimizing shrinks the outer panel to its
''' title-bar height, and maximizing restores the height captured at construction. Extra title-bar
''' buttons are laid out right to left according to how many buttons are already registered.
''' </summary>
Public MustInherit Class PainelFormBase

    ''' <summary>
    ''' Starts as Maximizado and is switched only by Minimize and Maximize, so the toggle button,
    ''' the public methods and subclasses all read the same state.
    ''' </summary>
    Protected Enum Estado
        Maximizado
        Minimizado
    End Enum

    ''' <summary>
    ''' Every title-bar button uses this width and a height of 15, and ObterPosicaoXNovoBotao relies
    ''' on that to compute slot positions.
    ''' </summary>
    Private Const BTN_WIDTH As Integer = 21
    Private ReadOnly _parentForm As VBLibrary.VB6Form
    Private ReadOnly _titulo As String
    Private ReadOnly _iniciarInvisivel As Boolean
    Private ReadOnly _posicaoNoForm As Enums.PosicaoPainelForm

    Private ReadOnly _width As Integer
    Private ReadOnly _height As Integer

    Private painel As Panel
    Private painelObjetos As Panel
    Private lblTitulo As Label

    ''' <summary>
    ''' Set once from the constructor's height and never changed; Maximize restores exactly this
    ''' value.
    ''' </summary>
    Private pnAlturaOriginal As Integer

    Private btnMinimizarMaximizar As GPFocuslessButton

    Private _estadoPainel As Estado = Estado.Maximizado

    ''' <summary>
    ''' Holds the title-bar buttons in the order they were added, with the minimize/maximize button
    ''' always first. Its count is the slot index given to the next button.
    ''' </summary>
    Private botoesBarraDeTiutlo As List(Of GPFocuslessButton) = New List(Of GPFocuslessButton)

    Protected MustOverride Sub AdicionarControles()

    Sub New(parentForm As VBLibrary.VB6Form, titulo As String, iniciarInvisivel As Boolean, posicaoNoForm As Enums.PosicaoPainelForm, width As Integer, height As Integer)

        _parentForm = parentForm
        _titulo = titulo
        _iniciarInvisivel = iniciarInvisivel
        _posicaoNoForm = posicaoNoForm
        _width = width
        _height = height

        pnAlturaOriginal = _height

        CriarControlesIniciais()

        ' This runs inside the base constructor, so PainelDeObjetos already exists, but the
        ' subclass's own field initializers and constructor body have not run yet.
        AdicionarControles()

    End Sub


    Protected ReadOnly Property EstadoPainel As Estado
        Get
            Return _estadoPainel
        End Get
    End Property

    Public Property Visible As Boolean
        Get
            Return painel.Visible
        End Get
        Set(value As Boolean)
            painel.Visible = value
        End Set
    End Property

    Public Sub Minimizar()
        ' The state check means repeated calls do nothing; Maximizar below works the same way.
        If _estadoPainel = Estado.Maximizado Then Minimize()
    End Sub

    Public Sub Maximizar()
        If _estadoPainel = Estado.Minimizado Then Maximize()
    End Sub

    ''' <summary>
    ''' Removes the panel from the parent before disposing it; overrides that free their own
    ''' resources should still call this.
    ''' </summary>
    Public Overridable Sub Finalizar()
        _parentForm.Controls.Remove(painel)
        painel.Dispose()
    End Sub

#Region "[Controles]"

    Protected ReadOnly Property PainelDeObjetos As Panel
        Get
            Return painelObjetos
        End Get
    End Property

    Private Sub CriarControlesIniciais()

        ' Only LadoDireitoAbaixoButtonBar and LadoDireitoAntesBotoesPosicaoButtonBar read this
        ' bar, so those positions need an SUButtonBar among the form's direct controls.
        Dim buttonBar As SUControls.SUButtonBar = LocalizarButtonBar()

        painel = New Panel()

        '  CONFIGURAÇÕES GERAIS

        painel.BackColor = Color.CornflowerBlue

        painel.Size = New Size(_width, _height)

        painel.Visible = Not _iniciarInvisivel

        painel.TabStop = False

        ' CONFIGURAÇÕES DE LOCALIZAÇÃO NO FORM (DEPENDENDO DA POSIÇÃO ESCOLHIDA PELO USUÁRIO)
        Select Case _posicaoNoForm

            Case Enums.PosicaoPainelForm.LadoDireitoTopo
                ' Right-aligned from the parent's outer width. For example, a form 800 wide and a
                ' panel 200 wide give x = 800 - 200 - 17 = 583.
                painel.Location = New Point(_parentForm.Size.Width - painel.Size.Width - 17, 1)

            Case Enums.PosicaoPainelForm.LadoDireitoAbaixoButtonBar
                painel.Location = New Point(_parentForm.Size.Width - painel.Size.Width - 22, buttonBar.Size.Height)

            Case Enums.PosicaoPainelForm.LadoDireitoAntesBotoesPosicaoButtonBar
                ' Leaves 120 px at the right when the bar shows its positioning buttons, otherwise
                ' 22. With an 800-wide form and a 200-wide panel, that gives x = 480 or 578. The y
                ' value places the panel 20 px above the bar's bottom edge.
                Dim offset As Integer = If(buttonBar.PositioningBar, 120, 22)
                painel.Location = New Point(_parentForm.Size.Width - painel.Size.Width - offset, buttonBar.Size.Height - 20)

        End Select

        '  CONTROLES

        '   lblTitle
        lblTitulo = New Label()
        lblTitulo.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        lblTitulo.BackColor = Color.CornflowerBlue
        lblTitulo.Font = New Font("Microsoft Sans Serif", 9.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        lblTitulo.ForeColor = Color.White
        lblTitulo.Location = New Point(0, 2)
        lblTitulo.Name = "lblTitle"
        lblTitulo.Size = New Size(_width, 15)
        lblTitulo.Text = _titulo
        lblTitulo.TextAlign = ContentAlignment.MiddleCenter
        painel.Controls.Add(lblTitulo)

        '   btnMinimizeMaximize
        btnMinimizarMaximizar = New GPFocuslessButton()
        btnMinimizarMaximizar.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        btnMinimizarMaximizar.BackColor = System.Drawing.Color.CornflowerBlue
        btnMinimizarMaximizar.FlatAppearance.BorderSize = 0
        btnMinimizarMaximizar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        btnMinimizarMaximizar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        btnMinimizarMaximizar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        btnMinimizarMaximizar.Image = Global.Torravo.GP.My.Resources.Resources.minimizar
        btnMinimizarMaximizar.Size = New System.Drawing.Size(BTN_WIDTH, 15)
        ' Sets the right-most slot: 2 px from the right edge and 2 px from the top. A 200-wide
        ' panel gives x = 177.
        btnMinimizarMaximizar.Location = New Point(_width - btnMinimizarMaximizar.Size.Width - 2, 2)
        btnMinimizarMaximizar.Name = "btnMinimizeMaximize"
        btnMinimizarMaximizar.TabIndex = 17
        btnMinimizarMaximizar.TextImageRelation = TextImageRelation.ImageBeforeText
        btnMinimizarMaximizar.TabStop = False
        _parentForm.ToolTip1.SetToolTip(btnMinimizarMaximizar, "Minimizar")
        btnMinimizarMaximizar.UseVisualStyleBackColor = False
        AddHandler btnMinimizarMaximizar.Click, AddressOf btnMinimizeMaximize_Click
        painel.Controls.Add(btnMinimizarMaximizar)
        btnMinimizarMaximizar.BringToFront()


        ' Registering this button first makes it slot 0, so buttons added later go to its left.
        Me.botoesBarraDeTiutlo.Add(btnMinimizarMaximizar)

        '   O PAINEL DE OBJETOS É UM PAINEL FILHO QUE SERÁ USADO PELAS CLASSES QUE HERDAM

        painelObjetos = New Panel()
        painelObjetos.TabStop = False
        painelObjetos.BackColor = Color.White
        ' The title bar is 15 + 2*2 = 19 px tall. A 200x300 panel gets a 198x280 content area at
        ' (1,19), which leaves a 1 px blue border on the left, right and bottom.
        painelObjetos.Size = New Size(painel.Width - 2, painel.Height - (btnMinimizarMaximizar.Size.Height + (btnMinimizarMaximizar.Location.Y * 2)) - 1)
        painelObjetos.Location = New Point(1, btnMinimizarMaximizar.Size.Height + btnMinimizarMaximizar.Location.Y * 2)

        painel.Controls.Add(painelObjetos)

        _parentForm.Controls.Add(painel)

        ' Brings the panel in front of controls the form already has, so it floats over them.
        painel.BringToFront()

    End Sub

    Private Sub btnMinimizeMaximize_Click(sender As Object, e As EventArgs)
        If _estadoPainel = Estado.Maximizado Then
            Minimize()
        Else
            Maximize()
        End If
    End Sub

    ''' <summary>
    ''' Subclasses call this only after construction has created the panel, for example from
    ''' AdicionarControles. The handler is attached as given and is never removed.
    ''' </summary>
    Protected Sub AdicionarBotaoNaBarraDeTitulo(toolTipText As String, imagem As Image, clickEventHandler As EventHandler)

        Dim newBtn As GPFocuslessButton : newBtn = New GPFocuslessButton()
        newBtn.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        newBtn.BackColor = System.Drawing.Color.CornflowerBlue
        newBtn.FlatAppearance.BorderSize = 0
        newBtn.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        newBtn.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        newBtn.FlatStyle = FlatStyle.Flat
        newBtn.Image = imagem
        newBtn.Size = New System.Drawing.Size(BTN_WIDTH, 15)
        ' The name comes from the slot index, so the first added button is "btn_1".
        newBtn.Name = String.Format("btn_{0}", Me.botoesBarraDeTiutlo.Count.ToString)
        newBtn.TabIndex = 17
        newBtn.TextImageRelation = TextImageRelation.ImageBeforeText
        newBtn.TabStop = False
        _parentForm.ToolTip1.SetToolTip(newBtn, toolTipText)
        newBtn.UseVisualStyleBackColor = False

        ' The position is computed before the button is registered, so the current count is this
        ' button's slot.
        newBtn.Location = New Point(Me.ObterPosicaoXNovoBotao, 2)

        AddHandler newBtn.Click, clickEventHandler

        painel.Controls.Add(newBtn)
        newBtn.BringToFront()

        Me.botoesBarraDeTiutlo.Add(newBtn)

    End Sub

    Private Function ObterPosicaoXNovoBotao() As Integer
        Dim posicaoPrimeiroBotao As Integer : posicaoPrimeiroBotao = _width - 2 - BTN_WIDTH
        Dim nBotoes As Integer : nBotoes = Me.botoesBarraDeTiutlo.Count
        ' Each slot is one button width plus a 2 px gap to the left. With a width of 200: slot 0
        ' is 177, slot 1 is 154 and slot 2 is 131.
        ObterPosicaoXNovoBotao = posicaoPrimeiroBotao - (nBotoes * BTN_WIDTH + (nBotoes * 2))
    End Function

#End Region

#Region "[Mínimize/Maximize]"

    Private Sub Maximize()
        ' Restores only the outer height. The inner panel keeps its size throughout, so its
        ' content becomes visible again.
        painel.Height = pnAlturaOriginal

        btnMinimizarMaximizar.Image = My.Resources.resources.minimizar

        _estadoPainel = Estado.Maximizado

        _parentForm.ToolTip1.SetToolTip(btnMinimizarMaximizar, "Minimizar")
    End Sub

    Private Sub Minimize()
        ' Equals the title-bar height, 15 + 2*2 = 19. The content area is clipped by the outer
        ' panel, not resized.
        Dim newHeight As Integer = btnMinimizarMaximizar.Size.Height + (btnMinimizarMaximizar.Location.Y * 2)

        painel.Height = newHeight

        btnMinimizarMaximizar.Image = My.Resources.resources.maximizar

        _estadoPainel = Estado.Minimizado

        _parentForm.ToolTip1.SetToolTip(btnMinimizarMaximizar, "Maximizar")

        ' Repaints the form so the area the shrunken panel no longer covers is redrawn.
        _parentForm.Refresh()

    End Sub

#End Region

#Region "[Auxiliares]"

    Private Function LocalizarButtonBar() As SUControls.SUButtonBar
        Dim bb As SUControls.SUButtonBar = Nothing
        ' Searches only the form's direct children and returns the first match, or Nothing if
        ' there is none.
        For Each obj In _parentForm.Controls
            If TypeOf obj Is SUControls.SUButtonBar Then
                bb = DirectCast(obj, SUControls.SUButtonBar)
                Exit For
            End If
        Next
        Return bb
    End Function

#End Region

End Class
