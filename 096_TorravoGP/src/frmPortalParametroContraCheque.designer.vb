Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPortalParametroContraCheque
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrPortalParametroContraCheque)

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer 'Não é necessário confirmar a notação para:###MemberName="components"###

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SbbButtonBar_Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButtonBar_Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButtonBar_Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim GridLayout6 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridLayout8 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.cmdNavegaTab = New SUControls.SUCommandButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.tabParametros = New SUControls.SUTab()
        Me.tabParametros_TabPage0 = New System.Windows.Forms.TabPage()
        Me.lbldsBase = New SUControls.SULabel()
        Me.lblTipoCalculo = New SUControls.SULabel()
        Me.lblSequenciaHabilitacao = New SUControls.SULabel()
        Me.trgVerbas = New SUControls.SUGrid()
        Me.trgBases = New SUControls.SUGrid()
        Me.mskDtCompetencia = New SUControls.SUMask()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.tabParametros_TabPage1 = New System.Windows.Forms.TabPage()
        Me.mskCdMensagemAniversario = New SUControls.SUMask()
        Me.mskCdMensagemGeral = New SUControls.SUMask()
        Me.mskCdModeloContracheque = New SUControls.SUMask()
        Me.mskCdNivel = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tabParametros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabParametros.SuspendLayout()
        Me.tabParametros_TabPage0.SuspendLayout()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgBases, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabParametros_TabPage1.SuspendLayout()
        CType(Me.mskCdMensagemAniversario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdMensagemGeral, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdModeloContracheque, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdNavegaTab
        '
        Me.cmdNavegaTab.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNavegaTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNavegaTab.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNavegaTab.Location = New System.Drawing.Point(512, 408)
        Me.cmdNavegaTab.Name = "cmdNavegaTab"
        Me.cmdNavegaTab.Size = New System.Drawing.Size(33, 33)
        Me.cmdNavegaTab.TabIndex = 5
        Me.cmdNavegaTab.Text = "Tab"
        Me.cmdNavegaTab.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SbbButtonBar_Button1.AccessKey = "G"
        SbbButtonBar_Button1.Default = True
        SbbButtonBar_Button1.Enabled = False
        SbbButtonBar_Button1.Text = "Grava"
        SbbButtonBar_Button2.AccessKey = "E"
        SbbButtonBar_Button2.CausesValidation = False
        SbbButtonBar_Button2.Default = True
        SbbButtonBar_Button2.Enabled = False
        SbbButtonBar_Button2.Text = "Exclui"
        SbbButtonBar_Button3.AccessKey = "L"
        SbbButtonBar_Button3.CausesValidation = False
        SbbButtonBar_Button3.Default = True
        SbbButtonBar_Button3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SbbButtonBar_Button1)
        Me.sbbButtonBar.Buttons.Add(SbbButtonBar_Button2)
        Me.sbbButtonBar.Buttons.Add(SbbButtonBar_Button3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(681, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'tabParametros
        '
        Me.tabParametros.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabParametros.Controls.Add(Me.tabParametros_TabPage0)
        Me.tabParametros.Controls.Add(Me.tabParametros_TabPage1)
        Me.tabParametros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabParametros.ItemSize = New System.Drawing.Size(62, 0)
        Me.tabParametros.Location = New System.Drawing.Point(8, 48)
        Me.tabParametros.Multiline = True
        Me.tabParametros.Name = "tabParametros"
        Me.tabParametros.SelectedIndex = 0
        Me.tabParametros.ShowToolTips = True
        Me.tabParametros.Size = New System.Drawing.Size(669, 307)
        Me.tabParametros.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tabParametros.Tab = CType(0, Short)
        Me.tabParametros.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tabParametros.TabIndex = 12
        Me.tabParametros.TabMaxWidth = 0.0!
        '
        'tabParametros_TabPage0
        '
        Me.tabParametros_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tabParametros_TabPage0.Controls.Add(Me.lbldsBase)
        Me.tabParametros_TabPage0.Controls.Add(Me.lblTipoCalculo)
        Me.tabParametros_TabPage0.Controls.Add(Me.lblSequenciaHabilitacao)
        Me.tabParametros_TabPage0.Controls.Add(Me.trgVerbas)
        Me.tabParametros_TabPage0.Controls.Add(Me.trgBases)
        Me.tabParametros_TabPage0.Controls.Add(Me.mskDtCompetencia)
        Me.tabParametros_TabPage0.Controls.Add(Me.cboTpCalculo)
        Me.tabParametros_TabPage0.Controls.Add(Me.cboSqCalculo)
        Me.tabParametros_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabParametros_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.tabParametros_TabPage0.Name = "tabParametros_TabPage0"
        Me.tabParametros_TabPage0.Size = New System.Drawing.Size(661, 281)
        Me.tabParametros_TabPage0.TabIndex = 0
        Me.tabParametros_TabPage0.Text = "Verbas"
        '
        'lbldsBase
        '
        Me.lbldsBase.AutoSize = True
        Me.lbldsBase.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsBase.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lbldsBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsBase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsBase.Location = New System.Drawing.Point(234, 90)
        Me.lbldsBase.Name = "lbldsBase"
        Me.lbldsBase.Size = New System.Drawing.Size(0, 13)
        Me.lbldsBase.TabIndex = 11
        Me.lbldsBase.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblTipoCalculo
        '
        Me.lblTipoCalculo.AutoSize = True
        Me.lblTipoCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoCalculo.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoCalculo.Location = New System.Drawing.Point(67, 61)
        Me.lblTipoCalculo.Name = "lblTipoCalculo"
        Me.lblTipoCalculo.Size = New System.Drawing.Size(84, 13)
        Me.lblTipoCalculo.TabIndex = 13
        Me.lblTipoCalculo.Text = "Tipo de Cálculo:"
        Me.lblTipoCalculo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSequenciaHabilitacao
        '
        Me.lblSequenciaHabilitacao.AutoSize = True
        Me.lblSequenciaHabilitacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblSequenciaHabilitacao.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblSequenciaHabilitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSequenciaHabilitacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSequenciaHabilitacao.Location = New System.Drawing.Point(19, 89)
        Me.lblSequenciaHabilitacao.Name = "lblSequenciaHabilitacao"
        Me.lblSequenciaHabilitacao.Size = New System.Drawing.Size(132, 13)
        Me.lblSequenciaHabilitacao.TabIndex = 14
        Me.lblSequenciaHabilitacao.Text = "Sequência de Habilitação:"
        Me.lblSequenciaHabilitacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'trgVerbas
        '
        Me.trgVerbas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trgVerbas.AutoRedraw = True
        Me.trgVerbas.Editable = True
        Me.trgVerbas.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas.InsertEmptyRowOnEnter = True
        Me.trgVerbas.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Right_
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Numero
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Right_
        SUGridColumn1.HelpButton = True
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Nenhum
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 8
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Esquerda
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Numero
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Esquerda
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "##0"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Nenhum
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 30
        SUGridColumn2.ZeroIsValid = False
        GridLayout6.Columns.Add(SUGridColumn1)
        GridLayout6.Columns.Add(SUGridColumn2)
        Me.trgVerbas.Layouts.Add(GridLayout6)
        Me.trgVerbas.LineInsertType = SUControls.SUGridLineInsertType.Baixo_
        Me.trgVerbas.Location = New System.Drawing.Point(223, 113)
        Me.trgVerbas.Name = "trgVerbas"
        Me.trgVerbas.Size = New System.Drawing.Size(428, 160)
        Me.trgVerbas.TabIndex = 4
        '
        'trgBases
        '
        Me.trgBases.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.trgBases.AutoRedraw = True
        Me.trgBases.ExitMode = SUControls.SUGridSelectionExitMode.Cima
        Me.trgBases.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgBases.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgBases.HorzScrollBar = SUControls.SUGridScrollBar.Nenhum
        Me.trgBases.KeyPreview = True
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Esquerda
        SUGridColumn3.Header = "Base"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Esquerda
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 30
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Nenhum
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 30
        SUGridColumn3.ZeroIsValid = False
        GridLayout8.Columns.Add(SUGridColumn3)
        Me.trgBases.Layouts.Add(GridLayout8)
        Me.trgBases.LineInsertType = SUControls.SUGridLineInsertType.Baixo_
        Me.trgBases.Location = New System.Drawing.Point(8, 113)
        Me.trgBases.Name = "trgBases"
        Me.trgBases.Size = New System.Drawing.Size(204, 160)
        Me.trgBases.TabIndex = 3
        Me.trgBases.VertScrollBar = SUControls.SUGridScrollBar.Nenhum
        '
        'mskDtCompetencia
        '
        Me.mskDtCompetencia.Caption = "Competência:"
        Me.mskDtCompetencia.ConsiderNullAsZero = False
        Me.mskDtCompetencia.DataType = SUControls.SUMaskDataType.TipoData
        Me.mskDtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCompetencia.HelpButton = True
        Me.mskDtCompetencia.KeyPreview = True
        Me.mskDtCompetencia.Location = New System.Drawing.Point(76, 32)
        Me.mskDtCompetencia.Mask = "MM/YYYY"
        Me.mskDtCompetencia.Name = "mskDtCompetencia"
        Me.mskDtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.Mais
        Me.mskDtCompetencia.Size = New System.Drawing.Size(155, 20)
        Me.mskDtCompetencia.TabIndex = 0
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(152, 57)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(179, 21)
        Me.cboTpCalculo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 1
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(152, 84)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(47, 21)
        Me.cboSqCalculo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 2
        '
        'tabParametros_TabPage1
        '
        Me.tabParametros_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.tabParametros_TabPage1.Controls.Add(Me.mskCdMensagemAniversario)
        Me.tabParametros_TabPage1.Controls.Add(Me.mskCdMensagemGeral)
        Me.tabParametros_TabPage1.Controls.Add(Me.mskCdModeloContracheque)
        Me.tabParametros_TabPage1.Controls.Add(Me.mskCdNivel)
        Me.tabParametros_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabParametros_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.tabParametros_TabPage1.Name = "tabParametros_TabPage1"
        Me.tabParametros_TabPage1.Size = New System.Drawing.Size(661, 255)
        Me.tabParametros_TabPage1.TabIndex = 1
        Me.tabParametros_TabPage1.Text = "Outros"
        '
        'mskCdMensagemAniversario
        '
        Me.mskCdMensagemAniversario.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskCdMensagemAniversario.Caption = "Mensagem de Aniversário:"
        Me.mskCdMensagemAniversario.CausesValidation = False
        Me.mskCdMensagemAniversario.ConsiderNullAsZero = False
        Me.mskCdMensagemAniversario.DataType = SUControls.SUMaskDataType.TipoNumero
        Me.mskCdMensagemAniversario.DescriptionLength = 20
        Me.mskCdMensagemAniversario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdMensagemAniversario.HelpButton = True
        Me.mskCdMensagemAniversario.KeyPreview = True
        Me.mskCdMensagemAniversario.Location = New System.Drawing.Point(4, 128)
        Me.mskCdMensagemAniversario.Mask = "0000"
        Me.mskCdMensagemAniversario.Name = "mskCdMensagemAniversario"
        Me.mskCdMensagemAniversario.Scrollbars = SUControls.SUMaskScrollbars.Mais
        Me.mskCdMensagemAniversario.Size = New System.Drawing.Size(526, 20)
        Me.mskCdMensagemAniversario.TabIndex = 9
        '
        'mskCdMensagemGeral
        '
        Me.mskCdMensagemGeral.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskCdMensagemGeral.Caption = "Mensagem Geral:"
        Me.mskCdMensagemGeral.CausesValidation = False
        Me.mskCdMensagemGeral.ConsiderNullAsZero = False
        Me.mskCdMensagemGeral.DataType = SUControls.SUMaskDataType.TipoNumero
        Me.mskCdMensagemGeral.DescriptionLength = 20
        Me.mskCdMensagemGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdMensagemGeral.HelpButton = True
        Me.mskCdMensagemGeral.KeyPreview = True
        Me.mskCdMensagemGeral.Location = New System.Drawing.Point(49, 96)
        Me.mskCdMensagemGeral.Mask = "0000"
        Me.mskCdMensagemGeral.Name = "mskCdMensagemGeral"
        Me.mskCdMensagemGeral.Scrollbars = SUControls.SUMaskScrollbars.Mais
        Me.mskCdMensagemGeral.Size = New System.Drawing.Size(482, 20)
        Me.mskCdMensagemGeral.TabIndex = 8
        '
        'mskCdModeloContracheque
        '
        Me.mskCdModeloContracheque.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskCdModeloContracheque.Caption = "Modelo do Contracheque:"
        Me.mskCdModeloContracheque.ConsiderNullAsZero = False
        Me.mskCdModeloContracheque.DataType = SUControls.SUMaskDataType.TipoNumero
        Me.mskCdModeloContracheque.DescriptionLength = 20
        Me.mskCdModeloContracheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdModeloContracheque.HelpButton = True
        Me.mskCdModeloContracheque.KeyPreview = True
        Me.mskCdModeloContracheque.Location = New System.Drawing.Point(9, 64)
        Me.mskCdModeloContracheque.Mask = "0000"
        Me.mskCdModeloContracheque.Name = "mskCdModeloContracheque"
        Me.mskCdModeloContracheque.Scrollbars = SUControls.SUMaskScrollbars.Mais
        Me.mskCdModeloContracheque.Size = New System.Drawing.Size(522, 20)
        Me.mskCdModeloContracheque.TabIndex = 7
        '
        'mskCdNivel
        '
        Me.mskCdNivel.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskCdNivel.Caption = "Nível:"
        Me.mskCdNivel.ConsiderNullAsZero = False
        Me.mskCdNivel.DataType = SUControls.SUMaskDataType.TipoNumero
        Me.mskCdNivel.DescriptionLength = 20
        Me.mskCdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdNivel.HelpButton = True
        Me.mskCdNivel.KeyPreview = True
        Me.mskCdNivel.Location = New System.Drawing.Point(100, 36)
        Me.mskCdNivel.Mask = "#0"
        Me.mskCdNivel.Name = "mskCdNivel"
        Me.mskCdNivel.Scrollbars = SUControls.SUMaskScrollbars.Mais
        Me.mskCdNivel.Size = New System.Drawing.Size(431, 20)
        Me.mskCdNivel.TabIndex = 6
        '
        'frmPortalParametroContraCheque
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(681, 360)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdNavegaTab)
        Me.Controls.Add(Me.tabParametros)
        Me.HelpContextID = 206
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(126, 318)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPortalParametroContraCheque"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parâmetros do Contracheque"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabParametros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabParametros.ResumeLayout(False)
        Me.tabParametros_TabPage0.ResumeLayout(False)
        Me.tabParametros_TabPage0.PerformLayout()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgBases, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabParametros_TabPage1.ResumeLayout(False)
        CType(Me.mskCdMensagemAniversario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdMensagemGeral, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdModeloContracheque, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents cmdNavegaTab As SUControls.SUCommandButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents tabParametros As SUControls.SUTab
    Public WithEvents tabParametros_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents lbldsBase As SUControls.SULabel
    Public WithEvents lblTipoCalculo As SUControls.SULabel
    Public WithEvents lblSequenciaHabilitacao As SUControls.SULabel
    Public WithEvents trgVerbas As SUControls.SUGrid
    Public WithEvents trgBases As SUControls.SUGrid
    Public WithEvents mskDtCompetencia As SUControls.SUMask
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents tabParametros_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents mskCdMensagemAniversario As SUControls.SUMask
    Public WithEvents mskCdMensagemGeral As SUControls.SUMask
    Public WithEvents mskCdModeloContracheque As SUControls.SUMask
    Public WithEvents mskCdNivel As SUControls.SUMask
End Class
