<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAcertoDeCampos
    Inherits Torravo.GP.frmBase

#Region " Windows Form Designer generated code "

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim cols1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim Column1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim btUpdate As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim btPrint As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim btSelect As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAcertoDeCampos))
        Dim btLimpa As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.chkNulo = New SUControls.SUCheckBox
        Me.chkOriginal = New SUControls.SUCheckBox
        Me.mskCdVerba = New SUControls.SUMask
        Me.txtNovoValor = New SUControls.SUMask
        Me.mskcdCampo = New SUControls.SUMask
        Me.txtValor = New SUControls.SUMask
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton
        Me.pnlAviso = New SUControls.SUSSPanel
        Me.trgDataControl = New SUControls.SUGrid
        Me.cboTabela = New SUControls.SUComboBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskcdFundoPrevidencia = New SUControls.SUMask
        Me.lblConsiderados = New SUControls.SULabel
        Me.Label3 = New SUControls.SULabel
        Me.Label4 = New SUControls.SULabel
        Me.lbllidos = New SUControls.SULabel
        Me.lblDsCampo = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNovoValor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFundoPrevidencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkNulo
        '
        Me.chkNulo.BackColor = System.Drawing.SystemColors.Control
        Me.chkNulo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNulo.Location = New System.Drawing.Point(2, 87)
        Me.chkNulo.Name = "chkNulo"
        Me.chkNulo.Size = New System.Drawing.Size(166, 18)
        Me.chkNulo.TabIndex = 7
        Me.chkNulo.TabStop = False
        Me.chkNulo.Text = "S&omente Conteúdo Nulo:"
        Me.chkNulo.UseVisualStyleBackColor = False
        '
        'chkOriginal
        '
        Me.chkOriginal.BackColor = System.Drawing.SystemColors.Control
        Me.chkOriginal.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkOriginal.Checked = True
        Me.chkOriginal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOriginal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOriginal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOriginal.Location = New System.Drawing.Point(5, 66)
        Me.chkOriginal.Name = "chkOriginal"
        Me.chkOriginal.Size = New System.Drawing.Size(163, 18)
        Me.chkOriginal.TabIndex = 3
        Me.chkOriginal.TabStop = False
        Me.chkOriginal.Text = "Consi&dera Conteúdo Original:"
        Me.chkOriginal.UseVisualStyleBackColor = False
        '
        'mskCdVerba
        '
        Me.mskCdVerba.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdVerba.Caption = "Verba:"
        Me.mskCdVerba.ConsiderNullAsZero = False
        Me.mskCdVerba.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba.HelpButton = True
        Me.mskCdVerba.KeyPreview = True
        Me.mskCdVerba.Location = New System.Drawing.Point(548, 39)
        Me.mskCdVerba.Mask = "###0"
        Me.mskCdVerba.Name = "mskCdVerba"
        Me.mskCdVerba.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdVerba.Size = New System.Drawing.Size(98, 20)
        Me.mskCdVerba.TabIndex = 2
        Me.mskCdVerba.Visible = False
        '
        'txtNovoValor
        '
        Me.txtNovoValor.Caption = "Para:"
        Me.txtNovoValor.ConsiderNullAsZero = False
        Me.txtNovoValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNovoValor.KeyPreview = True
        Me.txtNovoValor.Location = New System.Drawing.Point(242, 83)
        Me.txtNovoValor.MaxLength = 17
        Me.txtNovoValor.Name = "txtNovoValor"
        Me.txtNovoValor.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtNovoValor.Size = New System.Drawing.Size(341, 20)
        Me.txtNovoValor.TabIndex = 5
        '
        'mskcdCampo
        '
        Me.mskcdCampo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdCampo.Caption = "Campo:"
        Me.mskcdCampo.ConsiderNullAsZero = False
        Me.mskcdCampo.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCampo.HelpButton = True
        Me.mskcdCampo.KeyPreview = True
        Me.mskcdCampo.Location = New System.Drawing.Point(234, 39)
        Me.mskcdCampo.Mask = "###0"
        Me.mskcdCampo.Name = "mskcdCampo"
        Me.mskcdCampo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdCampo.Size = New System.Drawing.Size(102, 20)
        Me.mskcdCampo.TabIndex = 1
        '
        'txtValor
        '
        Me.txtValor.Caption = "De:"
        Me.txtValor.ConsiderNullAsZero = False
        Me.txtValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValor.HelpButton = True
        Me.txtValor.KeyPreview = True
        Me.txtValor.Location = New System.Drawing.Point(250, 61)
        Me.txtValor.MaxLength = 32767
        Me.txtValor.Name = "txtValor"
        Me.txtValor.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtValor.Size = New System.Drawing.Size(352, 20)
        Me.txtValor.TabIndex = 4
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(440, 198)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 9
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.vbCenterAlignment
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BackStyle = VBLibrary.Threed.Constants_BackStyle.vbBTransparent
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.vbfloodNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(150, 196)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vbPictureBackgroundOriginalSize
        Me.pnlAviso.Size = New System.Drawing.Size(292, 21)
        Me.pnlAviso.TabIndex = 10
        Me.pnlAviso.Text = "Aguarde..."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'trgDataControl
        '
        Me.trgDataControl.AutoRedraw = True
        Me.trgDataControl.DataMode = SUControls.SUGridDataMode.Object
        Me.trgDataControl.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDataControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDataControl.KeyPreview = True
        Column1.Alignment = SUControls.SUGridAlignment.Right
        Column1.Field = "cdMatricula"
        Column1.Header = "Matrícula"
        Column1.LeaveIfEmpty = True
        Column1.LeaveIfZero = True
        Column1.Length = 0
        Column1.Required = True
        Column1.Scrollbar = SUControls.SUGridScrollBar.None
        Column1.VListStyle = 0
        Column1.Width = 12
        Column1.ZeroIsValid = False
        Column2.Alignment = SUControls.SUGridAlignment.Right
        Column2.ColumnType = SUControls.SUGridColumnType.Text
        Column2.DataType = SUControls.SUGridColumnDataType.Integer
        Column2.Field = "sqContrato"
        Column2.Header = "Cont"
        Column2.Length = 2
        Column2.Mask = "##"
        Column2.Scrollbar = SUControls.SUGridScrollBar.None
        Column2.VListStyle = 0
        Column2.Width = 5
        Column2.ZeroIsValid = False
        Column3.Alignment = SUControls.SUGridAlignment.Left
        Column3.ColumnType = SUControls.SUGridColumnType.Text
        Column3.Field = "nmFuncionario"
        Column3.Header = "Nome"
        Column3.HeaderAlign = SUControls.SUGridAlignment.Left
        Column3.Length = 10
        Column3.Scrollbar = SUControls.SUGridScrollBar.None
        Column3.VListStyle = 0
        Column3.Width = 31
        Column3.ZeroIsValid = False
        Column4.Alignment = SUControls.SUGridAlignment.Left
        Column4.ColumnType = SUControls.SUGridColumnType.Text
        Column4.Field = "cdDependente"
        Column4.Header = "Dep."
        Column4.HeaderAlign = SUControls.SUGridAlignment.Left
        Column4.Length = 0
        Column4.Scrollbar = SUControls.SUGridScrollBar.None
        Column4.VListStyle = 0
        Column4.Width = 5
        Column4.ZeroIsValid = False
        Column5.Alignment = SUControls.SUGridAlignment.Left
        Column5.ColumnType = SUControls.SUGridColumnType.Text
        Column5.Field = "nmDependente"
        Column5.Header = "Nome Dependente"
        Column5.HeaderAlign = SUControls.SUGridAlignment.Left
        Column5.Length = 0
        Column5.Scrollbar = SUControls.SUGridScrollBar.None
        Column5.VListStyle = 0
        Column5.Width = 26
        Column5.ZeroIsValid = False
        Column6.Alignment = SUControls.SUGridAlignment.Right
        Column6.ColumnType = SUControls.SUGridColumnType.Text
        Column6.Field = "dsConteudo"
        Column6.Header = "Conteúdo"
        Column6.Length = 14
        Column6.Required = True
        Column6.Scrollbar = SUControls.SUGridScrollBar.None
        Column6.VListStyle = 0
        Column6.Width = 85
        Column6.ZeroIsValid = False
        cols1.Columns.Add(Column1)
        cols1.Columns.Add(Column2)
        cols1.Columns.Add(Column3)
        cols1.Columns.Add(Column4)
        cols1.Columns.Add(Column5)
        cols1.Columns.Add(Column6)
        cols1.NumberFormat = SUControls.SUGridNumberFormat.US
        Me.trgDataControl.Layouts.Add(cols1)
        Me.trgDataControl.LineInsertType = SUControls.SUGridLineInsertType.BeforeCurrentRow
        Me.trgDataControl.Location = New System.Drawing.Point(6, 108)
        Me.trgDataControl.Name = "trgDataControl"
        Me.trgDataControl.Size = New System.Drawing.Size(768, 214)
        Me.trgDataControl.TabIndex = 8
        '
        'cboTabela
        '
        Me.cboTabela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTabela.Location = New System.Drawing.Point(59, 38)
        Me.cboTabela.Name = "cboTabela"
        Me.cboTabela.Size = New System.Drawing.Size(170, 21)
        Me.cboTabela.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTabela.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        btUpdate.AccessKey = "G"
        btUpdate.Default = True
        btUpdate.Enabled = False
        btUpdate.Text = "Grava"
        btPrint.AccessKey = "I"
        btPrint.Default = True
        btPrint.Text = "Imprime"
        btSelect.AccessKey = "S"
        btSelect.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        btSelect.Text = "Seleciona"
        btLimpa.AccessKey = "L"
        btLimpa.CausesValidation = False
        btLimpa.Default = True
        btLimpa.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(btUpdate)
        Me.sbbButtonBar.Buttons.Add(btPrint)
        Me.sbbButtonBar.Buttons.Add(btSelect)
        Me.sbbButtonBar.Buttons.Add(btLimpa)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(778, 39)
        Me.sbbButtonBar.TabIndex = 11
        '
        'mskcdFundoPrevidencia
        '
        Me.mskcdFundoPrevidencia.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdFundoPrevidencia.Caption = "Fundo de Previdência:"
        Me.mskcdFundoPrevidencia.ConsiderNullAsZero = False
        Me.mskcdFundoPrevidencia.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdFundoPrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFundoPrevidencia.HelpButton = True
        Me.mskcdFundoPrevidencia.KeyPreview = True
        Me.mskcdFundoPrevidencia.Location = New System.Drawing.Point(607, 83)
        Me.mskcdFundoPrevidencia.Mask = "###0"
        Me.mskcdFundoPrevidencia.Name = "mskcdFundoPrevidencia"
        Me.mskcdFundoPrevidencia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdFundoPrevidencia.Size = New System.Drawing.Size(170, 20)
        Me.mskcdFundoPrevidencia.TabIndex = 6
        Me.mskcdFundoPrevidencia.Visible = False
        '
        'lblConsiderados
        '
        Me.lblConsiderados.AutoSize = True
        Me.lblConsiderados.BackColor = System.Drawing.Color.White
        Me.lblConsiderados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConsiderados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblConsiderados.Location = New System.Drawing.Point(311, 335)
        Me.lblConsiderados.Name = "lblConsiderados"
        Me.lblConsiderados.Size = New System.Drawing.Size(0, 13)
        Me.lblConsiderados.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbBSTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(169, 335)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(138, 17)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Funcionários Considerados:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbBSTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(5, 335)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 17)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Funcionários Lidos:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbllidos
        '
        Me.lbllidos.AutoSize = True
        Me.lbllidos.BackColor = System.Drawing.Color.White
        Me.lbllidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbllidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbllidos.Location = New System.Drawing.Point(102, 335)
        Me.lbllidos.Name = "lbllidos"
        Me.lbllidos.Size = New System.Drawing.Size(0, 13)
        Me.lbllidos.TabIndex = 15
        '
        'lblDsCampo
        '
        Me.lblDsCampo.BackColor = System.Drawing.Color.White
        Me.lblDsCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsCampo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsCampo.Location = New System.Drawing.Point(341, 43)
        Me.lblDsCampo.Name = "lblDsCampo"
        Me.lblDsCampo.Size = New System.Drawing.Size(200, 14)
        Me.lblDsCampo.TabIndex = 16
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbBSTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(5, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Cadastro:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAcertoDeCampos
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(778, 359)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkNulo)
        Me.Controls.Add(Me.chkOriginal)
        Me.Controls.Add(Me.mskCdVerba)
        Me.Controls.Add(Me.txtNovoValor)
        Me.Controls.Add(Me.mskcdCampo)
        Me.Controls.Add(Me.txtValor)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.trgDataControl)
        Me.Controls.Add(Me.cboTabela)
        Me.Controls.Add(Me.mskcdFundoPrevidencia)
        Me.Controls.Add(Me.lblConsiderados)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lbllidos)
        Me.Controls.Add(Me.lblDsCampo)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 239000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(148, 162)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAcertoDeCampos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuAltera"
        Me.Text = "Acerto de Campos"
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNovoValor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFundoPrevidencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

    Public WithEvents chkNulo As SUControls.SUCheckBox
    Public WithEvents chkOriginal As SUControls.SUCheckBox
    Public WithEvents mskCdVerba As SUControls.SUMask
    Public WithEvents txtNovoValor As SUControls.SUMask
    Public WithEvents mskcdCampo As SUControls.SUMask
    Public WithEvents txtValor As SUControls.SUMask
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents trgDataControl As SUControls.SUGrid
    Public WithEvents cboTabela As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdFundoPrevidencia As SUControls.SUMask
    Public WithEvents lblConsiderados As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents lbllidos As SUControls.SULabel
    Public WithEvents lblDsCampo As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
End Class
