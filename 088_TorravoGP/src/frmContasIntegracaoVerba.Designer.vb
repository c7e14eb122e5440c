Imports SULibrary
Imports SUControls
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContasIntegracaoVerba
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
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
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContasIntegracaoVerba))
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.panCopia = New SUControls.SUPictureBox()
        Me.cmdCancelCopia = New SUControls.SUCommandButton()
        Me.cmdOKCopia = New SUControls.SUCommandButton()
        Me.mskcdVerbaCopia = New SUControls.SUMask()
        Me.cmdConsultaIndicadorCad = New SUControls.SUFocusButton()
        Me.mskCdVerbaRetencao = New SUControls.SUMask()
        Me.msknrSequenciaIndicador = New SUControls.SUMask()
        Me.chkinTotalFilial = New SUControls.SUCheckBox()
        Me.mskcdtipointegracao = New SUControls.SUMask()
        Me.cboNaturezaConta = New SUControls.SUComboBox()
        Me.cmdConsultaVerbaContabil = New SUControls.SUFocusButton()
        Me.cmdConsultaTipo = New SUControls.SUFocusButton()
        Me.txtcdTipo = New SUControls.SUMask()
        Me.mskCdVerbaContabil = New SUControls.SUMask()
        Me.tgrContas = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lbldsVerbaRetencao = New SUControls.SULabel()
        Me.lbldsSequenciaIndicador = New SUControls.SULabel()
        Me.lbldsTipoIntegracao = New SUControls.SULabel()
        Me.Label1_006 = New SUControls.SULabel()
        Me.lbldsClassificacao = New SUControls.SULabel()
        Me.lblDsVerbaContabil = New SUControls.SULabel()
        CType(Me.panCopia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panCopia.SuspendLayout()
        CType(Me.mskcdVerbaCopia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerbaRetencao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrSequenciaIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdtipointegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdTipo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerbaContabil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrContas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panCopia
        '
        Me.panCopia.BackColor = System.Drawing.SystemColors.Control
        Me.panCopia.BorderStyle = VBLibrary.VB6BorderStyleConstants.fvbBorderNone
        Me.panCopia.Controls.Add(Me.cmdCancelCopia)
        Me.panCopia.Controls.Add(Me.cmdOKCopia)
        Me.panCopia.Controls.Add(Me.mskcdVerbaCopia)
        Me.panCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panCopia.ForeColor = System.Drawing.SystemColors.Control
        Me.panCopia.Location = New System.Drawing.Point(381, 57)
        Me.panCopia.Name = "panCopia"
        Me.panCopia.Size = New System.Drawing.Size(220, 94)
        Me.panCopia.TabIndex = 21
        Me.panCopia.Visible = False
        '
        'cmdCancelCopia
        '
        Me.cmdCancelCopia.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelCopia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelCopia.Location = New System.Drawing.Point(116, 56)
        Me.cmdCancelCopia.Name = "cmdCancelCopia"
        Me.cmdCancelCopia.Size = New System.Drawing.Size(77, 23)
        Me.cmdCancelCopia.TabIndex = 23
        Me.cmdCancelCopia.Text = "&Cancela"
        Me.cmdCancelCopia.UseVisualStyleBackColor = False
        '
        'cmdOKCopia
        '
        Me.cmdOKCopia.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOKCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOKCopia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOKCopia.Location = New System.Drawing.Point(24, 56)
        Me.cmdOKCopia.Name = "cmdOKCopia"
        Me.cmdOKCopia.Size = New System.Drawing.Size(77, 23)
        Me.cmdOKCopia.TabIndex = 22
        Me.cmdOKCopia.Text = "O&K"
        Me.cmdOKCopia.UseVisualStyleBackColor = False
        '
        'mskcdVerbaCopia
        '
        Me.mskcdVerbaCopia.Caption = "Nova Verba Cópia:"
        Me.mskcdVerbaCopia.ConsiderNullAsZero = False
        Me.mskcdVerbaCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaCopia.HelpButton = True
        Me.mskcdVerbaCopia.KeyPreview = True
        Me.mskcdVerbaCopia.Location = New System.Drawing.Point(12, 16)
        Me.mskcdVerbaCopia.MaxLength = 8
        Me.mskcdVerbaCopia.Name = "mskcdVerbaCopia"
        Me.mskcdVerbaCopia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdVerbaCopia.Size = New System.Drawing.Size(195, 20)
        Me.mskcdVerbaCopia.TabIndex = 24
        '
        'cmdConsultaIndicadorCad
        '
        Me.cmdConsultaIndicadorCad.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaIndicadorCad.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaIndicadorCad.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaIndicadorCad.Location = New System.Drawing.Point(202, 83)
        Me.cmdConsultaIndicadorCad.Name = "cmdConsultaIndicadorCad"
        Me.cmdConsultaIndicadorCad.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaIndicadorCad.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaIndicadorCad.TabIndex = 11
        Me.cmdConsultaIndicadorCad.TabStop = False
        Me.cmdConsultaIndicadorCad.Text = "?"
        Me.cmdConsultaIndicadorCad.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaIndicadorCad.UseVisualStyleBackColor = False
        '
        'mskCdVerbaRetencao
        '
        Me.mskCdVerbaRetencao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdVerbaRetencao.Caption = "Verba de Retenção:"
        Me.mskCdVerbaRetencao.ConsiderNullAsZero = False
        Me.mskCdVerbaRetencao.DataType = SUControls.SUMaskDataType.Int
        Me.mskCdVerbaRetencao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerbaRetencao.HelpButton = True
        Me.mskCdVerbaRetencao.KeyPreview = True
        Me.mskCdVerbaRetencao.Location = New System.Drawing.Point(40, 151)
        Me.mskCdVerbaRetencao.Mask = "####"
        Me.mskCdVerbaRetencao.Name = "mskCdVerbaRetencao"
        Me.mskCdVerbaRetencao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdVerbaRetencao.Size = New System.Drawing.Size(162, 20)
        Me.mskCdVerbaRetencao.TabIndex = 5
        '
        'msknrSequenciaIndicador
        '
        Me.msknrSequenciaIndicador.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrSequenciaIndicador.Caption = "Sequência do Indicador:"
        Me.msknrSequenciaIndicador.ConsiderNullAsZero = False
        Me.msknrSequenciaIndicador.DataType = SUControls.SUMaskDataType.Int
        Me.msknrSequenciaIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrSequenciaIndicador.HelpButton = True
        Me.msknrSequenciaIndicador.KeyPreview = True
        Me.msknrSequenciaIndicador.Location = New System.Drawing.Point(20, 83)
        Me.msknrSequenciaIndicador.Mask = "####"
        Me.msknrSequenciaIndicador.Name = "msknrSequenciaIndicador"
        Me.msknrSequenciaIndicador.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrSequenciaIndicador.Size = New System.Drawing.Size(182, 20)
        Me.msknrSequenciaIndicador.TabIndex = 2
        '
        'chkinTotalFilial
        '
        Me.chkinTotalFilial.BackColor = System.Drawing.SystemColors.Control
        Me.chkinTotalFilial.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinTotalFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinTotalFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinTotalFilial.Location = New System.Drawing.Point(622, 44)
        Me.chkinTotalFilial.Name = "chkinTotalFilial"
        Me.chkinTotalFilial.Size = New System.Drawing.Size(104, 18)
        Me.chkinTotalFilial.TabIndex = 1
        Me.chkinTotalFilial.Text = "Ge&ral por Filial:"
        Me.chkinTotalFilial.UseVisualStyleBackColor = False
        '
        'mskcdtipointegracao
        '
        Me.mskcdtipointegracao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdtipointegracao.Caption = "Tipo de Integração:"
        Me.mskcdtipointegracao.ConsiderNullAsZero = False
        Me.mskcdtipointegracao.DataType = SUControls.SUMaskDataType.Int
        Me.mskcdtipointegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdtipointegracao.HelpButton = True
        Me.mskcdtipointegracao.KeyPreview = True
        Me.mskcdtipointegracao.Location = New System.Drawing.Point(40, 39)
        Me.mskcdtipointegracao.Mask = "##"
        Me.mskcdtipointegracao.Name = "mskcdtipointegracao"
        Me.mskcdtipointegracao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdtipointegracao.Size = New System.Drawing.Size(146, 20)
        Me.mskcdtipointegracao.TabIndex = 0
        '
        'cboNaturezaConta
        '
        Me.cboNaturezaConta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNaturezaConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNaturezaConta.Location = New System.Drawing.Point(144, 127)
        Me.cboNaturezaConta.Name = "cboNaturezaConta"
        Me.cboNaturezaConta.Size = New System.Drawing.Size(169, 21)
        Me.cboNaturezaConta.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboNaturezaConta.TabIndex = 4
        '
        'cmdConsultaVerbaContabil
        '
        Me.cmdConsultaVerbaContabil.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaVerbaContabil.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaVerbaContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaVerbaContabil.Location = New System.Drawing.Point(202, 61)
        Me.cmdConsultaVerbaContabil.Name = "cmdConsultaVerbaContabil"
        Me.cmdConsultaVerbaContabil.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaVerbaContabil.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaVerbaContabil.TabIndex = 9
        Me.cmdConsultaVerbaContabil.TabStop = False
        Me.cmdConsultaVerbaContabil.Text = "?"
        Me.cmdConsultaVerbaContabil.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaVerbaContabil.UseVisualStyleBackColor = False
        '
        'cmdConsultaTipo
        '
        Me.cmdConsultaTipo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaTipo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaTipo.Location = New System.Drawing.Point(300, 105)
        Me.cmdConsultaTipo.Name = "cmdConsultaTipo"
        Me.cmdConsultaTipo.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaTipo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaTipo.TabIndex = 13
        Me.cmdConsultaTipo.TabStop = False
        Me.cmdConsultaTipo.Text = "?"
        Me.cmdConsultaTipo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaTipo.UseVisualStyleBackColor = False
        '
        'txtcdTipo
        '
        Me.txtcdTipo.Caption = "Sequência da Conta:"
        Me.txtcdTipo.ConsiderNullAsZero = False
        Me.txtcdTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdTipo.HelpButton = True
        Me.txtcdTipo.KeyPreview = True
        Me.txtcdTipo.Location = New System.Drawing.Point(36, 105)
        Me.txtcdTipo.MaxLength = 2
        Me.txtcdTipo.Name = "txtcdTipo"
        Me.txtcdTipo.Size = New System.Drawing.Size(264, 20)
        Me.txtcdTipo.TabIndex = 3
        '
        'mskCdVerbaContabil
        '
        Me.mskCdVerbaContabil.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdVerbaContabil.Caption = "Verba Contábil:"
        Me.mskCdVerbaContabil.ConsiderNullAsZero = False
        Me.mskCdVerbaContabil.DataType = SUControls.SUMaskDataType.Int
        Me.mskCdVerbaContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerbaContabil.HelpButton = True
        Me.mskCdVerbaContabil.KeyPreview = True
        Me.mskCdVerbaContabil.Location = New System.Drawing.Point(64, 61)
        Me.mskCdVerbaContabil.Mask = "###0"
        Me.mskCdVerbaContabil.Name = "mskCdVerbaContabil"
        Me.mskCdVerbaContabil.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdVerbaContabil.Size = New System.Drawing.Size(138, 20)
        Me.mskCdVerbaContabil.TabIndex = 1
        '
        'tgrContas
        '
        Me.tgrContas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tgrContas.AutoRedraw = True
        Me.tgrContas.Editable = True
        Me.tgrContas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrContas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrContas.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.HorizontalCenter
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Text
        SuGridColumn1.Editable = True
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.HorizontalCenter
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "N"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = SUControls.SUGridVListStyle.None
        SuGridColumn1.Width = 18
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Editable = True
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn2.Length = 0
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = SUControls.SUGridVListStyle.None
        SuGridColumn2.Width = 30
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn3.Length = 3
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = SUControls.SUGridVListStyle.None
        SuGridColumn3.Width = 26
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn4.Editable = True
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn4.Length = 0
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.VListStyle = SUControls.SUGridVListStyle.None
        SuGridColumn4.Width = 60
        SuGridColumn4.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        Me.tgrContas.Layouts.Add(SuGridLayout1)
        Me.tgrContas.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.tgrContas.Location = New System.Drawing.Point(4, 176)
        Me.tgrContas.Name = "tgrContas"
        Me.tgrContas.Size = New System.Drawing.Size(1220, 358)
        Me.tgrContas.TabIndex = 6
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Copia"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1228, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'lbldsVerbaRetencao
        '
        Me.lbldsVerbaRetencao.BackColor = System.Drawing.Color.White
        Me.lbldsVerbaRetencao.BackStyle = VBLibrary.VB6BackStyleConstants.fvbTransparent
        Me.lbldsVerbaRetencao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsVerbaRetencao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsVerbaRetencao.Location = New System.Drawing.Point(220, 155)
        Me.lbldsVerbaRetencao.Name = "lbldsVerbaRetencao"
        Me.lbldsVerbaRetencao.Size = New System.Drawing.Size(221, 17)
        Me.lbldsVerbaRetencao.TabIndex = 10
        '
        'lbldsSequenciaIndicador
        '
        Me.lbldsSequenciaIndicador.BackColor = System.Drawing.Color.White
        Me.lbldsSequenciaIndicador.BackStyle = VBLibrary.VB6BackStyleConstants.fvbTransparent
        Me.lbldsSequenciaIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsSequenciaIndicador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsSequenciaIndicador.Location = New System.Drawing.Point(222, 85)
        Me.lbldsSequenciaIndicador.Name = "lbldsSequenciaIndicador"
        Me.lbldsSequenciaIndicador.Size = New System.Drawing.Size(251, 17)
        Me.lbldsSequenciaIndicador.TabIndex = 14
        '
        'lbldsTipoIntegracao
        '
        Me.lbldsTipoIntegracao.BackColor = System.Drawing.Color.White
        Me.lbldsTipoIntegracao.BackStyle = VBLibrary.VB6BackStyleConstants.fvbTransparent
        Me.lbldsTipoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTipoIntegracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTipoIntegracao.Location = New System.Drawing.Point(200, 43)
        Me.lbldsTipoIntegracao.Name = "lbldsTipoIntegracao"
        Me.lbldsTipoIntegracao.Size = New System.Drawing.Size(297, 15)
        Me.lbldsTipoIntegracao.TabIndex = 15
        '
        'Label1_006
        '
        Me.Label1_006.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_006.BackStyle = VBLibrary.VB6BackStyleConstants.fvbTransparent
        Me.Label1_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_006.Location = New System.Drawing.Point(41, 132)
        Me.Label1_006.Name = "Label1_006"
        Me.Label1_006.Size = New System.Drawing.Size(102, 13)
        Me.Label1_006.TabIndex = 16
        Me.Label1_006.Text = "Natureza da Conta:"
        Me.Label1_006.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsClassificacao
        '
        Me.lbldsClassificacao.BackColor = System.Drawing.Color.White
        Me.lbldsClassificacao.BackStyle = VBLibrary.VB6BackStyleConstants.fvbTransparent
        Me.lbldsClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsClassificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsClassificacao.Location = New System.Drawing.Point(319, 107)
        Me.lbldsClassificacao.Name = "lbldsClassificacao"
        Me.lbldsClassificacao.Size = New System.Drawing.Size(207, 19)
        Me.lbldsClassificacao.TabIndex = 18
        '
        'lblDsVerbaContabil
        '
        Me.lblDsVerbaContabil.BackColor = System.Drawing.Color.White
        Me.lblDsVerbaContabil.BackStyle = VBLibrary.VB6BackStyleConstants.fvbTransparent
        Me.lblDsVerbaContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsVerbaContabil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsVerbaContabil.Location = New System.Drawing.Point(222, 65)
        Me.lblDsVerbaContabil.Name = "lblDsVerbaContabil"
        Me.lblDsVerbaContabil.Size = New System.Drawing.Size(221, 17)
        Me.lblDsVerbaContabil.TabIndex = 19
        '
        'frmContasIntegracaoVerba
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1228, 538)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.panCopia)
        Me.Controls.Add(Me.cmdConsultaIndicadorCad)
        Me.Controls.Add(Me.mskCdVerbaRetencao)
        Me.Controls.Add(Me.msknrSequenciaIndicador)
        Me.Controls.Add(Me.chkinTotalFilial)
        Me.Controls.Add(Me.mskcdtipointegracao)
        Me.Controls.Add(Me.cboNaturezaConta)
        Me.Controls.Add(Me.cmdConsultaVerbaContabil)
        Me.Controls.Add(Me.cmdConsultaTipo)
        Me.Controls.Add(Me.txtcdTipo)
        Me.Controls.Add(Me.mskCdVerbaContabil)
        Me.Controls.Add(Me.tgrContas)
        Me.Controls.Add(Me.lbldsVerbaRetencao)
        Me.Controls.Add(Me.lbldsSequenciaIndicador)
        Me.Controls.Add(Me.lbldsTipoIntegracao)
        Me.Controls.Add(Me.Label1_006)
        Me.Controls.Add(Me.lbldsClassificacao)
        Me.Controls.Add(Me.lblDsVerbaContabil)
        Me.HelpContextID = 112180
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(72, 318)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmContasIntegracaoVerba"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Contas de Integração por Verba"
        CType(Me.panCopia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panCopia.ResumeLayout(False)
        CType(Me.mskcdVerbaCopia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerbaRetencao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrSequenciaIndicador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdtipointegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdTipo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerbaContabil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrContas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents panCopia As SUControls.SUPictureBox
    Public WithEvents cmdCancelCopia As SUControls.SUCommandButton
    Public WithEvents cmdOKCopia As SUControls.SUCommandButton
    Public WithEvents mskcdVerbaCopia As SUControls.SUMask
    Public WithEvents cmdConsultaIndicadorCad As SUControls.SUFocusButton
    Public WithEvents mskCdVerbaRetencao As SUControls.SUMask
    Public WithEvents msknrSequenciaIndicador As SUControls.SUMask
    Public WithEvents chkinTotalFilial As SUControls.SUCheckBox
    Public WithEvents mskcdtipointegracao As SUControls.SUMask
    Public WithEvents cboNaturezaConta As SUControls.SUComboBox
    Public WithEvents cmdConsultaVerbaContabil As SUControls.SUFocusButton
    Public WithEvents cmdConsultaTipo As SUControls.SUFocusButton
    Public WithEvents txtcdTipo As SUControls.SUMask
    Public WithEvents mskCdVerbaContabil As SUControls.SUMask
    Public WithEvents tgrContas As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldsVerbaRetencao As SUControls.SULabel
    Public WithEvents lbldsSequenciaIndicador As SUControls.SULabel
    Public WithEvents lbldsTipoIntegracao As SUControls.SULabel
    Public WithEvents Label1_006 As SUControls.SULabel
    Public WithEvents lbldsClassificacao As SUControls.SULabel
    Public WithEvents lblDsVerbaContabil As SUControls.SULabel
End Class
