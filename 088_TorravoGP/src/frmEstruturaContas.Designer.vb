<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEstruturaContas
	Inherits Torravo.GP.frmBase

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
    Public WithEvents mskcdtipointegracao As SUControls.SUMask
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEstruturaContas))
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdtipointegracao = New SUControls.SUMask()
        Me.chkObrigacaoEmpresa = New SUControls.SUCheckBox()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.txttpRegistro = New SUControls.SUMask()
        Me.txtcdTipo = New SUControls.SUMask()
        Me.cmdProximoTipo = New SUControls.SUFocusButton()
        Me.cmdTipoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroTipo = New SUControls.SUFocusButton()
        Me.cmdUltimoTipo = New SUControls.SUFocusButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsTipo = New SUControls.SUMask()
        Me.lblTipoRegistro_000 = New SUControls.SULabel()
        Me.lblTipoRegistro_001 = New SUControls.SULabel()
        Me.Label2_000 = New SUControls.SULabel()
        CType(Me.mskcdtipointegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txttpRegistro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdTipo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsTipo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdtipointegracao
        '
        Me.mskcdtipointegracao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdtipointegracao.Caption = "Tipo de Integração:"
        Me.mskcdtipointegracao.ConsiderNullAsZero = False
        Me.mskcdtipointegracao.DataType = SUControls.SUMaskDataType.Str
        Me.mskcdtipointegracao.DescriptionLength = 40
        Me.mskcdtipointegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdtipointegracao.HelpButton = True
        Me.mskcdtipointegracao.KeyPreview = True
        Me.mskcdtipointegracao.Location = New System.Drawing.Point(22, 41)
        Me.mskcdtipointegracao.Mask = "##"
        Me.mskcdtipointegracao.Name = "mskcdtipointegracao"
        Me.mskcdtipointegracao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdtipointegracao.Size = New System.Drawing.Size(597, 20)
        Me.mskcdtipointegracao.TabIndex = 0
        '
        'chkObrigacaoEmpresa
        '
        Me.chkObrigacaoEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.chkObrigacaoEmpresa.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkObrigacaoEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkObrigacaoEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkObrigacaoEmpresa.Location = New System.Drawing.Point(16, 113)
        Me.chkObrigacaoEmpresa.Name = "chkObrigacaoEmpresa"
        Me.chkObrigacaoEmpresa.Size = New System.Drawing.Size(128, 18)
        Me.chkObrigacaoEmpresa.TabIndex = 4
        Me.chkObrigacaoEmpresa.Text = "&Obrigação Empresa:"
        Me.chkObrigacaoEmpresa.UseVisualStyleBackColor = False
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Str
        SuGridColumn1.Header = "Nível"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "###"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 6
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn2.Length = 50
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 39
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Máscara"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn3.LeaveIfEmpty = True
        SuGridColumn3.LeaveIfZero = True
        SuGridColumn3.Length = 1
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SuGridVListItem1.Data = "A"
        SuGridVListItem1.Text = ""
        SuGridVListItem2.Data = "S"
        SuGridVListItem2.Text = "Informado"
        SuGridVListItem3.Data = "N"
        SuGridVListItem3.Text = "Não Informado"
        SuGridVListItem4.Data = "I"
        SuGridVListItem4.Text = "Indicador Funcional"
        SuGridColumn3.VList.Add(SuGridVListItem1)
        SuGridColumn3.VList.Add(SuGridVListItem2)
        SuGridColumn3.VList.Add(SuGridVListItem3)
        SuGridColumn3.VList.Add(SuGridVListItem4)
        SuGridColumn3.VListDefault = 1
        SuGridColumn3.VListStyle = 17
        SuGridColumn3.VListTranslate = True
        SuGridColumn3.VListType = SUControls.SUGridVListType.Load
        SuGridColumn3.Width = 12
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.Str
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Indicador"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn4.HelpButton = True
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "###0"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 10
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn5.Header = "Descrição"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn5.Length = 0
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 30
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn6.Header = "Seq."
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn6.Length = 4
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SuGridVListItem5.Data = "-1"
        SuGridVListItem5.Picture = CType(resources.GetObject("SuGridVListItem5.Picture"), System.Drawing.Image)
        SuGridVListItem5.Text = ""
        SuGridVListItem6.Data = "0"
        SuGridVListItem6.Text = ""
        SuGridColumn6.VList.Add(SuGridVListItem5)
        SuGridColumn6.VList.Add(SuGridVListItem6)
        SuGridColumn6.VListDefault = 1
        SuGridColumn6.VListStyle = 16
        SuGridColumn6.VListTranslate = True
        SuGridColumn6.Width = 4
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "Conta Contabil"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn7.HelpButton = True
        SuGridColumn7.Length = 1
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SuGridVListItem7.Data = "A"
        SuGridVListItem7.Text = ""
        SuGridVListItem8.Data = "Sim"
        SuGridVListItem8.Text = "Sim"
        SuGridVListItem9.Data = "Não"
        SuGridVListItem9.Text = "Não"
        SuGridColumn7.VList.Add(SuGridVListItem7)
        SuGridColumn7.VList.Add(SuGridVListItem8)
        SuGridColumn7.VList.Add(SuGridVListItem9)
        SuGridColumn7.VListStyle = 17
        SuGridColumn7.VListTranslate = True
        SuGridColumn7.VListType = SUControls.SUGridVListType.Load
        SuGridColumn7.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        Me.tgrnrCampo.Layouts.Add(SuGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.End
        Me.tgrnrCampo.Location = New System.Drawing.Point(10, 135)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.Size = New System.Drawing.Size(660, 286)
        Me.tgrnrCampo.TabIndex = 6
        Me.tgrnrCampo.Tag = "0"
        '
        'txttpRegistro
        '
        Me.txttpRegistro.ConsiderNullAsZero = False
        Me.txttpRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txttpRegistro.KeyPreview = True
        Me.txttpRegistro.Location = New System.Drawing.Point(454, 65)
        Me.txttpRegistro.MaxLength = 1
        Me.txttpRegistro.Name = "txttpRegistro"
        Me.txttpRegistro.Size = New System.Drawing.Size(23, 20)
        Me.txttpRegistro.TabIndex = 3
        '
        'txtcdTipo
        '
        Me.txtcdTipo.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtcdTipo.Caption = "Sequência da Conta:"
        Me.txtcdTipo.ConsiderNullAsZero = False
        Me.txtcdTipo.DataType = SUControls.SUMaskDataType.Str
        Me.txtcdTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdTipo.HelpButton = True
        Me.txtcdTipo.KeyPreview = True
        Me.txtcdTipo.Location = New System.Drawing.Point(18, 65)
        Me.txtcdTipo.Mask = "#"
        Me.txtcdTipo.Name = "txtcdTipo"
        Me.txtcdTipo.Size = New System.Drawing.Size(264, 20)
        Me.txtcdTipo.TabIndex = 1
        '
        'cmdProximoTipo
        '
        Me.cmdProximoTipo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoTipo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoTipo.Image = CType(resources.GetObject("cmdProximoTipo.Image"), System.Drawing.Image)
        Me.cmdProximoTipo.Location = New System.Drawing.Point(316, 65)
        Me.cmdProximoTipo.Name = "cmdProximoTipo"
        Me.cmdProximoTipo.Picture = CType(resources.GetObject("cmdProximoTipo.Picture"), System.Drawing.Image)
        Me.cmdProximoTipo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoTipo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoTipo.TabIndex = 9
        Me.cmdProximoTipo.TabStop = False
        Me.cmdProximoTipo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoTipo.UseVisualStyleBackColor = False
        '
        'cmdTipoAnterior
        '
        Me.cmdTipoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdTipoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTipoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTipoAnterior.Image = CType(resources.GetObject("cmdTipoAnterior.Image"), System.Drawing.Image)
        Me.cmdTipoAnterior.Location = New System.Drawing.Point(299, 65)
        Me.cmdTipoAnterior.Name = "cmdTipoAnterior"
        Me.cmdTipoAnterior.Picture = CType(resources.GetObject("cmdTipoAnterior.Picture"), System.Drawing.Image)
        Me.cmdTipoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdTipoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdTipoAnterior.TabIndex = 8
        Me.cmdTipoAnterior.TabStop = False
        Me.cmdTipoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdTipoAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroTipo
        '
        Me.cmdPrimeiroTipo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroTipo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroTipo.Image = CType(resources.GetObject("cmdPrimeiroTipo.Image"), System.Drawing.Image)
        Me.cmdPrimeiroTipo.Location = New System.Drawing.Point(282, 65)
        Me.cmdPrimeiroTipo.Name = "cmdPrimeiroTipo"
        Me.cmdPrimeiroTipo.Picture = CType(resources.GetObject("cmdPrimeiroTipo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroTipo.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroTipo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroTipo.TabIndex = 7
        Me.cmdPrimeiroTipo.TabStop = False
        Me.cmdPrimeiroTipo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroTipo.UseVisualStyleBackColor = False
        '
        'cmdUltimoTipo
        '
        Me.cmdUltimoTipo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoTipo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoTipo.Image = CType(resources.GetObject("cmdUltimoTipo.Image"), System.Drawing.Image)
        Me.cmdUltimoTipo.Location = New System.Drawing.Point(333, 65)
        Me.cmdUltimoTipo.Name = "cmdUltimoTipo"
        Me.cmdUltimoTipo.Picture = CType(resources.GetObject("cmdUltimoTipo.Picture"), System.Drawing.Image)
        Me.cmdUltimoTipo.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoTipo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoTipo.TabIndex = 10
        Me.cmdUltimoTipo.TabStop = False
        Me.cmdUltimoTipo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoTipo.UseVisualStyleBackColor = False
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
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(680, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'txtdsTipo
        '
        Me.txtdsTipo.ConsiderNullAsZero = False
        Me.txtdsTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsTipo.KeyPreview = True
        Me.txtdsTipo.Location = New System.Drawing.Point(126, 89)
        Me.txtdsTipo.MaxLength = 30
        Me.txtdsTipo.Name = "txtdsTipo"
        Me.txtdsTipo.Size = New System.Drawing.Size(249, 20)
        Me.txtdsTipo.TabIndex = 2
        '
        'lblTipoRegistro_000
        '
        Me.lblTipoRegistro_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoRegistro_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblTipoRegistro_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoRegistro_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoRegistro_000.Location = New System.Drawing.Point(147, 115)
        Me.lblTipoRegistro_000.Name = "lblTipoRegistro_000"
        Me.lblTipoRegistro_000.Size = New System.Drawing.Size(339, 17)
        Me.lblTipoRegistro_000.TabIndex = 11
        Me.lblTipoRegistro_000.Text = "Informe abaixo os níveis que compõe a máscara da conta"
        '
        'lblTipoRegistro_001
        '
        Me.lblTipoRegistro_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoRegistro_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblTipoRegistro_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoRegistro_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoRegistro_001.Location = New System.Drawing.Point(358, 67)
        Me.lblTipoRegistro_001.Name = "lblTipoRegistro_001"
        Me.lblTipoRegistro_001.Size = New System.Drawing.Size(94, 17)
        Me.lblTipoRegistro_001.TabIndex = 12
        Me.lblTipoRegistro_001.Text = "Tipo de Registro:"
        Me.lblTipoRegistro_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2_000
        '
        Me.Label2_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label2_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label2_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2_000.Location = New System.Drawing.Point(23, 91)
        Me.Label2_000.Name = "Label2_000"
        Me.Label2_000.Size = New System.Drawing.Size(102, 17)
        Me.Label2_000.TabIndex = 13
        Me.Label2_000.Text = "Descrição:"
        Me.Label2_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmEstruturaContas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(680, 426)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdtipointegracao)
        Me.Controls.Add(Me.chkObrigacaoEmpresa)
        Me.Controls.Add(Me.tgrnrCampo)
        Me.Controls.Add(Me.txttpRegistro)
        Me.Controls.Add(Me.txtcdTipo)
        Me.Controls.Add(Me.cmdProximoTipo)
        Me.Controls.Add(Me.cmdTipoAnterior)
        Me.Controls.Add(Me.cmdPrimeiroTipo)
        Me.Controls.Add(Me.cmdUltimoTipo)
        Me.Controls.Add(Me.txtdsTipo)
        Me.Controls.Add(Me.lblTipoRegistro_000)
        Me.Controls.Add(Me.lblTipoRegistro_001)
        Me.Controls.Add(Me.Label2_000)
        Me.HelpContextID = 112210
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(256, 128)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEstruturaContas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Estrutura das Contas"
        CType(Me.mskcdtipointegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txttpRegistro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdTipo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsTipo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkObrigacaoEmpresa As SUControls.SUCheckBox
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents txttpRegistro As SUControls.SUMask
    Public WithEvents txtcdTipo As SUControls.SUMask
    Public WithEvents cmdProximoTipo As SUControls.SUFocusButton
    Public WithEvents cmdTipoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroTipo As SUControls.SUFocusButton
    Public WithEvents cmdUltimoTipo As SUControls.SUFocusButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsTipo As SUControls.SUMask
    Public WithEvents lblTipoRegistro_000 As SUControls.SULabel
    Public WithEvents lblTipoRegistro_001 As SUControls.SULabel
    Public WithEvents Label2_000 As SUControls.SULabel
End Class
