<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMaterialLC
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMaterialLC))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Picture3 = New SUControls.SUPictureBox()
        Me.FraSICOM = New SUControls.SUFrame()
        Me.CmdGrava = New SUControls.SUCommandButton()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.mskdsJustificativa = New SUControls.SUMask()
        Me.mskdtAlteracao = New SUControls.SUMask()
        Me.cmdFecha = New SUControls.SUFocusButton()
        Me.trgHistorico = New SUControls.SUGrid()
        Me.SSTab = New SUControls.SUTab()
        Me.SSTab_TabPage0 = New System.Windows.Forms.TabPage()
        Me.Picture1 = New SUControls.SUPictureBox()
        Me.cboTipoMaterialTCE = New SUControls.SUComboBox()
        Me.chkMatEstocavel = New SUControls.SUCheckBox()
        Me.txtvlCompra = New SUControls.SUMask()
        Me.mskcdUnidadeMedida = New SUControls.SUMask()
        Me.txtdaProduto = New SUControls.SUMask()
        Me.mskcdClasseReduzido = New SUControls.SUMask()
        Me.txtdsProduto = New SUControls.SUMask()
        Me.lblTipoMaterialTCE = New SUControls.SULabel()
        Me.lbldsClassificacao = New SUControls.SULabel()
        Me.SSTab_TabPage1 = New System.Windows.Forms.TabPage()
        Me.Picture2 = New SUControls.SUPictureBox()
        Me.txtdsCaracteristica = New SUControls.SUTextBox()
        Me.lblContador = New SUControls.SULabel()
        Me.SSTab_TabPage2 = New System.Windows.Forms.TabPage()
        Me.mskSubFamiliaTCE = New SUControls.SUMask()
        Me.mskFamiliaTCE = New SUControls.SUMask()
        Me.txtNomeTabela = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdProduto = New SUControls.SUMask()
        CType(Me.Picture3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture3.SuspendLayout()
        Me.FraSICOM.SuspendLayout()
        CType(Me.mskdsJustificativa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAlteracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SSTab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab.SuspendLayout()
        Me.SSTab_TabPage0.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.txtvlCompra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUnidadeMedida, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdaProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdClasseReduzido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab_TabPage1.SuspendLayout()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture2.SuspendLayout()
        Me.SSTab_TabPage2.SuspendLayout()
        CType(Me.mskSubFamiliaTCE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskFamiliaTCE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNomeTabela, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Picture3
        '
        Me.Picture3.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Picture3.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBorderStyleNone
        Me.Picture3.Controls.Add(Me.FraSICOM)
        Me.Picture3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture3.ForeColor = System.Drawing.SystemColors.Control
        Me.Picture3.Location = New System.Drawing.Point(4, 440)
        Me.Picture3.Name = "Picture3"
        Me.Picture3.Size = New System.Drawing.Size(721, 321)
        Me.Picture3.TabIndex = 20
        Me.Picture3.Visible = False
        '
        'FraSICOM
        '
        Me.FraSICOM.BackColor = System.Drawing.SystemColors.Control
        Me.FraSICOM.Controls.Add(Me.CmdGrava)
        Me.FraSICOM.Controls.Add(Me.cmdCancela)
        Me.FraSICOM.Controls.Add(Me.mskdsJustificativa)
        Me.FraSICOM.Controls.Add(Me.mskdtAlteracao)
        Me.FraSICOM.Enabled = False
        Me.FraSICOM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraSICOM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraSICOM.Location = New System.Drawing.Point(56, 36)
        Me.FraSICOM.Name = "FraSICOM"
        Me.FraSICOM.Size = New System.Drawing.Size(657, 165)
        Me.FraSICOM.TabIndex = 21
        Me.FraSICOM.TabStop = False
        Me.FraSICOM.Text = "SICOM - Informações necessárias para Prestação de Contas"
        '
        'CmdGrava
        '
        Me.CmdGrava.BackColor = System.Drawing.SystemColors.Control
        Me.CmdGrava.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdGrava.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdGrava.Location = New System.Drawing.Point(468, 132)
        Me.CmdGrava.Name = "CmdGrava"
        Me.CmdGrava.Size = New System.Drawing.Size(73, 21)
        Me.CmdGrava.TabIndex = 24
        Me.CmdGrava.Text = "&Grava"
        Me.CmdGrava.UseVisualStyleBackColor = False
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(560, 132)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(73, 21)
        Me.cmdCancela.TabIndex = 25
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'mskdsJustificativa
        '
        Me.mskdsJustificativa.Caption = "Justificativa da Alteração:"
        Me.mskdsJustificativa.ConsiderNullAsZero = False
        Me.mskdsJustificativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsJustificativa.HelpContextID = 3
        Me.mskdsJustificativa.KeyPreview = True
        Me.mskdsJustificativa.Location = New System.Drawing.Point(8, 48)
        Me.mskdsJustificativa.MaxLength = 100
        Me.mskdsJustificativa.MultiLine = True
        Me.mskdsJustificativa.Name = "mskdsJustificativa"
        Me.mskdsJustificativa.Size = New System.Drawing.Size(637, 67)
        Me.mskdsJustificativa.TabIndex = 23
        '
        'mskdtAlteracao
        '
        Me.mskdtAlteracao.Caption = "Data da Alteração:"
        Me.mskdtAlteracao.ConsiderNullAsZero = False
        Me.mskdtAlteracao.DataType = SUControls.SUMaskDataType.isDate
        Me.mskdtAlteracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAlteracao.HelpContextID = 101
        Me.mskdtAlteracao.KeyPreview = True
        Me.mskdtAlteracao.Location = New System.Drawing.Point(40, 20)
        Me.mskdtAlteracao.Mask = "DD/MM/YYYY"
        Me.mskdtAlteracao.Name = "mskdtAlteracao"
        Me.mskdtAlteracao.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskdtAlteracao.Size = New System.Drawing.Size(185, 20)
        Me.mskdtAlteracao.TabIndex = 22
        '
        'cmdFecha
        '
        Me.cmdFecha.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFecha.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFecha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFecha.Image = CType(resources.GetObject("cmdFecha.Image"), System.Drawing.Image)
        Me.cmdFecha.Location = New System.Drawing.Point(720, 71)
        Me.cmdFecha.Name = "cmdFecha"
        Me.cmdFecha.Picture = CType(resources.GetObject("cmdFecha.Picture"), System.Drawing.Image)
        Me.cmdFecha.Size = New System.Drawing.Size(16, 8)
        Me.cmdFecha.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFecha.TabIndex = 19
        Me.cmdFecha.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFecha.UseVisualStyleBackColor = False
        Me.cmdFecha.Visible = False
        '
        'trgHistorico
        '
        Me.trgHistorico.AutoRedraw = True
        Me.trgHistorico.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgHistorico.Header = "Histório de Alteração"
        Me.trgHistorico.HelpContextID = 510
        Me.trgHistorico.KeyPreview = True
        SuGridColumn1.Header = "Data de Alt."
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sgsNone
        SuGridVListItem1.Data = "S"
        SuGridVListItem1.Text = "S"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 12
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.sgaRight
        SuGridColumn2.Field = "nrItem"
        SuGridColumn2.Header = "Sequência"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.sgaRight
        SuGridColumn2.Length = 7
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sgsNone
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 9
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.sgaLeft
        SuGridColumn3.Field = "daItem"
        SuGridColumn3.Header = "Unid. de Medida"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.sgaLeft
        SuGridColumn3.Length = 35
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sgsNone
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.sgaLeft
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.xls_Number
        SuGridColumn4.Header = "Descrição"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.sgaLeft
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "########.00"
        SuGridColumn4.Required = True
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sgsNone
        SuGridVListItem2.Data = "N 8,2"
        SuGridVListItem2.Text = "N 8,2"
        SuGridVListItem3.Data = "O"
        SuGridVListItem3.Text = "O"
        SuGridColumn4.VList.Add(SuGridVListItem2)
        SuGridColumn4.VList.Add(SuGridVListItem3)
        SuGridColumn4.VListDefault = 1
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 50
        SuGridColumn4.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        Me.trgHistorico.Layouts.Add(SuGridLayout1)
        Me.trgHistorico.LineInsertType = SUControls.SUGridLineInsertType.sglInsertAtEnd
        Me.trgHistorico.Location = New System.Drawing.Point(736, 66)
        Me.trgHistorico.Name = "trgHistorico"
        Me.trgHistorico.RemoveEmptyRowOnExit = True
        Me.trgHistorico.Size = New System.Drawing.Size(737, 355)
        Me.trgHistorico.TabIndex = 18
        Me.trgHistorico.Visible = False
        '
        'SSTab
        '
        Me.SSTab.Controls.Add(Me.SSTab_TabPage0)
        Me.SSTab.Controls.Add(Me.SSTab_TabPage1)
        Me.SSTab.Controls.Add(Me.SSTab_TabPage2)
        Me.SSTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab.Location = New System.Drawing.Point(4, 66)
        Me.SSTab.Multiline = True
        Me.SSTab.Name = "SSTab"
        Me.SSTab.SelectedIndex = 0
        Me.SSTab.ShowToolTips = True
        Me.SSTab.Size = New System.Drawing.Size(737, 357)
        Me.SSTab.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab.Tab = 0
        Me.SSTab.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab.TabIndex = 1
        Me.SSTab.TabMaxWidth = 0.0!
        Me.SSTab.TabStop = False
        '
        'SSTab_TabPage0
        '
        Me.SSTab_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_TabPage0.Controls.Add(Me.Picture1)
        Me.SSTab_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab_TabPage0.Name = "SSTab_TabPage0"
        Me.SSTab_TabPage0.Size = New System.Drawing.Size(729, 329)
        Me.SSTab_TabPage0.TabIndex = 0
        Me.SSTab_TabPage0.Text = "Dados do Produto"
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBorderStyleNone
        Me.Picture1.Controls.Add(Me.cboTipoMaterialTCE)
        Me.Picture1.Controls.Add(Me.chkMatEstocavel)
        Me.Picture1.Controls.Add(Me.txtvlCompra)
        Me.Picture1.Controls.Add(Me.mskcdUnidadeMedida)
        Me.Picture1.Controls.Add(Me.txtdaProduto)
        Me.Picture1.Controls.Add(Me.mskcdClasseReduzido)
        Me.Picture1.Controls.Add(Me.txtdsProduto)
        Me.Picture1.Controls.Add(Me.lblTipoMaterialTCE)
        Me.Picture1.Controls.Add(Me.lbldsClassificacao)
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.Control
        Me.Picture1.Location = New System.Drawing.Point(8, 8)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(721, 321)
        Me.Picture1.TabIndex = 1
        '
        'cboTipoMaterialTCE
        '
        Me.cboTipoMaterialTCE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoMaterialTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoMaterialTCE.Location = New System.Drawing.Point(128, 288)
        Me.cboTipoMaterialTCE.Name = "cboTipoMaterialTCE"
        Me.cboTipoMaterialTCE.Size = New System.Drawing.Size(401, 21)
        Me.cboTipoMaterialTCE.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoMaterialTCE.TabIndex = 7
        Me.cboTipoMaterialTCE.Visible = False
        '
        'chkMatEstocavel
        '
        Me.chkMatEstocavel.BackColor = System.Drawing.SystemColors.Control
        Me.chkMatEstocavel.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMatEstocavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMatEstocavel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMatEstocavel.HelpContextID = 7
        Me.chkMatEstocavel.Location = New System.Drawing.Point(9, 261)
        Me.chkMatEstocavel.Name = "chkMatEstocavel"
        Me.chkMatEstocavel.Size = New System.Drawing.Size(118, 18)
        Me.chkMatEstocavel.TabIndex = 6
        Me.chkMatEstocavel.Text = "&Material Estocável"
        Me.chkMatEstocavel.UseVisualStyleBackColor = False
        Me.chkMatEstocavel.Visible = False
        '
        'txtvlCompra
        '
        Me.txtvlCompra.Alignment = SUControls.SUMaskAlignment.suRightJustify
        Me.txtvlCompra.Caption = "Valor de Compra:"
        Me.txtvlCompra.DataType = SUControls.SUMaskDataType.isDecimal
        Me.txtvlCompra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlCompra.HelpContextID = 6
        Me.txtvlCompra.KeyPreview = True
        Me.txtvlCompra.Location = New System.Drawing.Point(12, 237)
        Me.txtvlCompra.Mask = "#########0,0000"
        Me.txtvlCompra.Name = "txtvlCompra"
        Me.txtvlCompra.Size = New System.Drawing.Size(190, 20)
        Me.txtvlCompra.TabIndex = 5
        '
        'mskcdUnidadeMedida
        '
        Me.mskcdUnidadeMedida.Caption = "Unidade de Medida:"
        Me.mskcdUnidadeMedida.DataType = SUControls.SUMaskDataType.isDecimal
        Me.mskcdUnidadeMedida.DescriptionLength = 47
        Me.mskcdUnidadeMedida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidadeMedida.HelpButton = True
        Me.mskcdUnidadeMedida.HelpContextID = 5
        Me.mskcdUnidadeMedida.KeyPreview = True
        Me.mskcdUnidadeMedida.Location = New System.Drawing.Point(0, 211)
        Me.mskcdUnidadeMedida.Mask = "####"
        Me.mskcdUnidadeMedida.Name = "mskcdUnidadeMedida"
        Me.mskcdUnidadeMedida.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdUnidadeMedida.Size = New System.Drawing.Size(701, 20)
        Me.mskcdUnidadeMedida.TabIndex = 4
        '
        'txtdaProduto
        '
        Me.txtdaProduto.Caption = "Nome Abreviado:"
        Me.txtdaProduto.ConsiderNullAsZero = False
        Me.txtdaProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdaProduto.HelpContextID = 3
        Me.txtdaProduto.KeyPreview = True
        Me.txtdaProduto.Location = New System.Drawing.Point(12, 143)
        Me.txtdaProduto.MaxLength = 100
        Me.txtdaProduto.MultiLine = True
        Me.txtdaProduto.Name = "txtdaProduto"
        Me.txtdaProduto.Size = New System.Drawing.Size(697, 39)
        Me.txtdaProduto.TabIndex = 2
        '
        'mskcdClasseReduzido
        '
        Me.mskcdClasseReduzido.Alignment = SUControls.SUMaskAlignment.suRightJustify
        Me.mskcdClasseReduzido.Caption = "Classificação:"
        Me.mskcdClasseReduzido.DataType = SUControls.SUMaskDataType.isDecimal
        Me.mskcdClasseReduzido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdClasseReduzido.HelpButton = True
        Me.mskcdClasseReduzido.HelpContextID = 4
        Me.mskcdClasseReduzido.KeyPreview = True
        Me.mskcdClasseReduzido.Location = New System.Drawing.Point(28, 187)
        Me.mskcdClasseReduzido.Mask = "#######"
        Me.mskcdClasseReduzido.Name = "mskcdClasseReduzido"
        Me.mskcdClasseReduzido.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdClasseReduzido.Size = New System.Drawing.Size(149, 20)
        Me.mskcdClasseReduzido.TabIndex = 3
        '
        'txtdsProduto
        '
        Me.txtdsProduto.Caption = "Nome:"
        Me.txtdsProduto.ConsiderNullAsZero = False
        Me.txtdsProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsProduto.HelpContextID = 2
        Me.txtdsProduto.KeyPreview = True
        Me.txtdsProduto.Location = New System.Drawing.Point(64, 12)
        Me.txtdsProduto.MaxLength = 700
        Me.txtdsProduto.MultiLine = True
        Me.txtdsProduto.Name = "txtdsProduto"
        Me.txtdsProduto.Size = New System.Drawing.Size(645, 126)
        Me.txtdsProduto.TabIndex = 1
        '
        'lblTipoMaterialTCE
        '
        Me.lblTipoMaterialTCE.AutoSize = True
        Me.lblTipoMaterialTCE.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoMaterialTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoMaterialTCE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoMaterialTCE.Location = New System.Drawing.Point(0, 292)
        Me.lblTipoMaterialTCE.Name = "lblTipoMaterialTCE"
        Me.lblTipoMaterialTCE.Size = New System.Drawing.Size(125, 13)
        Me.lblTipoMaterialTCE.TabIndex = 17
        Me.lblTipoMaterialTCE.Text = "Tipo de Material do TCE:"
        Me.lblTipoMaterialTCE.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblTipoMaterialTCE.Visible = False
        '
        'lbldsClassificacao
        '
        Me.lbldsClassificacao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsClassificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsClassificacao.Location = New System.Drawing.Point(180, 190)
        Me.lbldsClassificacao.Name = "lbldsClassificacao"
        Me.lbldsClassificacao.Size = New System.Drawing.Size(527, 14)
        Me.lbldsClassificacao.TabIndex = 15
        '
        'SSTab_TabPage1
        '
        Me.SSTab_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_TabPage1.Controls.Add(Me.Picture2)
        Me.SSTab_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab_TabPage1.Name = "SSTab_TabPage1"
        Me.SSTab_TabPage1.Size = New System.Drawing.Size(729, 329)
        Me.SSTab_TabPage1.TabIndex = 1
        Me.SSTab_TabPage1.Text = "Característica"
        '
        'Picture2
        '
        Me.Picture2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Picture2.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBorderStyleNone
        Me.Picture2.Controls.Add(Me.txtdsCaracteristica)
        Me.Picture2.Controls.Add(Me.lblContador)
        Me.Picture2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture2.ForeColor = System.Drawing.SystemColors.Control
        Me.Picture2.Location = New System.Drawing.Point(8, 8)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.Size = New System.Drawing.Size(721, 321)
        Me.Picture2.TabIndex = 8
        '
        'txtdsCaracteristica
        '
        Me.txtdsCaracteristica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCaracteristica.HelpContextID = 8
        Me.txtdsCaracteristica.Location = New System.Drawing.Point(4, 20)
        Me.txtdsCaracteristica.MaxLength = 30000
        Me.txtdsCaracteristica.Multiline = True
        Me.txtdsCaracteristica.Name = "txtdsCaracteristica"
        Me.txtdsCaracteristica.ScrollBars = VBLibrary.VBRUN.ScrollBarConstants.vbVertical
        Me.txtdsCaracteristica.Size = New System.Drawing.Size(713, 297)
        Me.txtdsCaracteristica.TabIndex = 8
        '
        'lblContador
        '
        Me.lblContador.BackColor = System.Drawing.SystemColors.Control
        Me.lblContador.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContador.Location = New System.Drawing.Point(660, 4)
        Me.lblContador.Name = "lblContador"
        Me.lblContador.Size = New System.Drawing.Size(53, 17)
        Me.lblContador.TabIndex = 16
        Me.lblContador.Text = "30000"
        Me.lblContador.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblContador.Visible = False
        '
        'SSTab_TabPage2
        '
        Me.SSTab_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_TabPage2.Controls.Add(Me.mskSubFamiliaTCE)
        Me.SSTab_TabPage2.Controls.Add(Me.mskFamiliaTCE)
        Me.SSTab_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTab_TabPage2.Name = "SSTab_TabPage2"
        Me.SSTab_TabPage2.Size = New System.Drawing.Size(729, 329)
        Me.SSTab_TabPage2.TabIndex = 2
        Me.SSTab_TabPage2.Text = "TCE/"
        '
        'mskSubFamiliaTCE
        '
        Me.mskSubFamiliaTCE.Alignment = SUControls.SUMaskAlignment.suRightJustify
        Me.mskSubFamiliaTCE.Caption = "Subfamília:"
        Me.mskSubFamiliaTCE.ConsiderNullAsZero = False
        Me.mskSubFamiliaTCE.DataType = SUControls.SUMaskDataType.isDecimal
        Me.mskSubFamiliaTCE.DescriptionLength = 40
        Me.mskSubFamiliaTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSubFamiliaTCE.HelpButton = True
        Me.mskSubFamiliaTCE.KeyPreview = True
        Me.mskSubFamiliaTCE.Location = New System.Drawing.Point(8, 44)
        Me.mskSubFamiliaTCE.Mask = "#####"
        Me.mskSubFamiliaTCE.Name = "mskSubFamiliaTCE"
        Me.mskSubFamiliaTCE.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskSubFamiliaTCE.Size = New System.Drawing.Size(581, 20)
        Me.mskSubFamiliaTCE.TabIndex = 27
        '
        'mskFamiliaTCE
        '
        Me.mskFamiliaTCE.Alignment = SUControls.SUMaskAlignment.suRightJustify
        Me.mskFamiliaTCE.Caption = "Família:"
        Me.mskFamiliaTCE.ConsiderNullAsZero = False
        Me.mskFamiliaTCE.DataType = SUControls.SUMaskDataType.isDecimal
        Me.mskFamiliaTCE.DescriptionLength = 40
        Me.mskFamiliaTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFamiliaTCE.HelpButton = True
        Me.mskFamiliaTCE.KeyPreview = True
        Me.mskFamiliaTCE.Location = New System.Drawing.Point(24, 20)
        Me.mskFamiliaTCE.Mask = "#####"
        Me.mskFamiliaTCE.Name = "mskFamiliaTCE"
        Me.mskFamiliaTCE.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskFamiliaTCE.Size = New System.Drawing.Size(565, 20)
        Me.mskFamiliaTCE.TabIndex = 26
        '
        'txtNomeTabela
        '
        Me.txtNomeTabela.BackColor = System.Drawing.Color.LightYellow
        Me.txtNomeTabela.ConsiderNullAsZero = False
        Me.txtNomeTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNomeTabela.KeyPreview = True
        Me.txtNomeTabela.Location = New System.Drawing.Point(255, 42)
        Me.txtNomeTabela.MaxLength = 32767
        Me.txtNomeTabela.Name = "txtNomeTabela"
        Me.txtNomeTabela.Size = New System.Drawing.Size(93, 20)
        Me.txtNomeTabela.TabIndex = 9
        Me.txtNomeTabela.TabStop = False
        Me.txtNomeTabela.Text = "Tipo da Tabela"
        Me.txtNomeTabela.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton7.AccessKey = "G"
        SuButtonBarButton7.Default = True
        SuButtonBarButton7.Enabled = False
        SuButtonBarButton7.Text = "Grava"
        SuButtonBarButton8.AccessKey = "E"
        SuButtonBarButton8.CausesValidation = False
        SuButtonBarButton8.Default = True
        SuButtonBarButton8.Enabled = False
        SuButtonBarButton8.Text = "Exclui"
        SuButtonBarButton9.AccessKey = "H"
        SuButtonBarButton9.CausesValidation = False
        SuButtonBarButton9.Enabled = False
        SuButtonBarButton9.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
        SuButtonBarButton9.Text = "Histórico"
        SuButtonBarButton10.AccessKey = "L"
        SuButtonBarButton10.CausesValidation = False
        SuButtonBarButton10.Default = True
        SuButtonBarButton10.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton8)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton10)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(748, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'mskcdProduto
        '
        Me.mskcdProduto.Alignment = SUControls.SUMaskAlignment.suRightJustify
        Me.mskcdProduto.Caption = "Código:"
        Me.mskcdProduto.DataType = SUControls.SUMaskDataType.isDecimal
        Me.mskcdProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdProduto.HelpButton = True
        Me.mskcdProduto.HelpContextID = 1
        Me.mskcdProduto.KeyPreview = True
        Me.mskcdProduto.Location = New System.Drawing.Point(68, 42)
        Me.mskcdProduto.Mask = "######"
        Me.mskcdProduto.Name = "mskcdProduto"
        Me.mskcdProduto.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdProduto.Size = New System.Drawing.Size(113, 20)
        Me.mskcdProduto.TabIndex = 0
        '
        'frmMaterialLC
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(748, 427)
        Me.Controls.Add(Me.cmdFecha)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Picture3)
        Me.Controls.Add(Me.trgHistorico)
        Me.Controls.Add(Me.SSTab)
        Me.Controls.Add(Me.txtNomeTabela)
        Me.Controls.Add(Me.mskcdProduto)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(1533, 104)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMaterialLC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "MNESTILO"
        Me.Text = "Cadastro de Produtos"
        CType(Me.Picture3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture3.ResumeLayout(False)
        Me.FraSICOM.ResumeLayout(False)
        CType(Me.mskdsJustificativa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAlteracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgHistorico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SSTab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab.ResumeLayout(False)
        Me.SSTab_TabPage0.ResumeLayout(False)
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        Me.Picture1.PerformLayout()
        CType(Me.txtvlCompra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUnidadeMedida, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdaProduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdClasseReduzido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsProduto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab_TabPage1.ResumeLayout(False)
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture2.ResumeLayout(False)
        Me.Picture2.PerformLayout()
        Me.SSTab_TabPage2.ResumeLayout(False)
        CType(Me.mskSubFamiliaTCE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskFamiliaTCE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNomeTabela, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdProduto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Picture3 As SUControls.SUPictureBox
    Public WithEvents FraSICOM As SUControls.SUFrame
    Public WithEvents CmdGrava As SUControls.SUCommandButton
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents mskdsJustificativa As SUControls.SUMask
    Public WithEvents mskdtAlteracao As SUControls.SUMask
    Public WithEvents cmdFecha As SUControls.SUFocusButton
    Public WithEvents trgHistorico As SUControls.SUGrid
    Public WithEvents SSTab As SUControls.SUTab
    Public WithEvents SSTab_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Picture1 As SUControls.SUPictureBox
    Public WithEvents cboTipoMaterialTCE As SUControls.SUComboBox
    Public WithEvents chkMatEstocavel As SUControls.SUCheckBox
    Public WithEvents txtvlCompra As SUControls.SUMask
    Public WithEvents mskcdUnidadeMedida As SUControls.SUMask
    Public WithEvents txtdaProduto As SUControls.SUMask
    Public WithEvents mskcdClasseReduzido As SUControls.SUMask
    Public WithEvents txtdsProduto As SUControls.SUMask
    Public WithEvents lblTipoMaterialTCE As SUControls.SULabel
    Public WithEvents lbldsClassificacao As SUControls.SULabel
    Public WithEvents SSTab_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Picture2 As SUControls.SUPictureBox
    Public WithEvents txtdsCaracteristica As SUControls.SUTextBox
    Public WithEvents lblContador As SUControls.SULabel
    Public WithEvents SSTab_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents mskSubFamiliaTCE As SUControls.SUMask
    Public WithEvents mskFamiliaTCE As SUControls.SUMask
    Public WithEvents txtNomeTabela As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdProduto As SUControls.SUMask
End Class
