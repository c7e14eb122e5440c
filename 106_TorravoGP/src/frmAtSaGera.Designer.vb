<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAtSaGera
    Inherits Torravo.GP.frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAtSaGera))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.ocxContainer = New SUControls.SUPictureBox()
        Me.txtNMArquivo = New SUControls.SUMask()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.CboTipoArquivo = New SUControls.SUComboBox()
        Me.lblCbo = New SUControls.SULabel()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.pnlProcesso = New SUControls.SUSSPanel()
        Me.MskDtNumerica = New SUControls.SUMask()
        Me.pnlProgresso = New SUControls.SUSSPanel()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.ocxContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxContainer.SuspendLayout()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ocxContainer
        '
        Me.ocxContainer.BackColor = System.Drawing.SystemColors.Control
        Me.ocxContainer.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6vbFixedSingle
        Me.ocxContainer.Controls.Add(Me.txtNMArquivo)
        Me.ocxContainer.Controls.Add(Me.mskdtCompetencia)
        Me.ocxContainer.Controls.Add(Me.CboTipoArquivo)
        Me.ocxContainer.Controls.Add(Me.lblCbo)
        Me.ocxContainer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxContainer.ForeColor = System.Drawing.SystemColors.Control
        Me.ocxContainer.Location = New System.Drawing.Point(16, 44)
        Me.ocxContainer.Name = "ocxContainer"
        Me.ocxContainer.Size = New System.Drawing.Size(481, 109)
        Me.ocxContainer.TabIndex = 0
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.Caption = "Destino do Arquivo:"
        Me.txtNMArquivo.ConsiderNullAsZero = False
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpButton = True
        Me.txtNMArquivo.KeyPreview = True
        Me.txtNMArquivo.Location = New System.Drawing.Point(36, 80)
        Me.txtNMArquivo.MaxLength = 100
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(419, 20)
        Me.txtNMArquivo.TabIndex = 2
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Data de Competência:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.Mask
        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(24, 20)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtCompetencia.Size = New System.Drawing.Size(175, 20)
        Me.mskdtCompetencia.TabIndex = 0
        '
        'CboTipoArquivo
        '
        Me.CboTipoArquivo.Enabled = False
        Me.CboTipoArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboTipoArquivo.Location = New System.Drawing.Point(140, 48)
        Me.CboTipoArquivo.Name = "CboTipoArquivo"
        Me.CboTipoArquivo.Size = New System.Drawing.Size(96, 21)
        Me.CboTipoArquivo.TabIndex = 1
        '
        'lblCbo
        '
        Me.lblCbo.BackColor = System.Drawing.SystemColors.Control
        Me.lblCbo.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblCbo.Enabled = False
        Me.lblCbo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCbo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCbo.Location = New System.Drawing.Point(48, 49)
        Me.lblCbo.Name = "lblCbo"
        Me.lblCbo.Size = New System.Drawing.Size(88, 14)
        Me.lblCbo.TabIndex = 9
        Me.lblCbo.Text = "Tipo de Arquivo:"
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(477, 163)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 3
        Me.cmdCancelaProcesso.TabStop = False
        Me.cmdCancelaProcesso.Text = "&Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Enabled = False
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(496, 116)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(156, 21)
        Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoCalculo.TabIndex = 5
        Me.cboTipoCalculo.Visible = False
        '
        'pnlProcesso
        '
        Me.pnlProcesso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCaptionAlignmentCenter
        Me.pnlProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.pnlProcesso.FloodType = VBLibrary.Threed.Constants_FloodType.ssFloodNone
        Me.pnlProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProcesso.Location = New System.Drawing.Point(4, 162)
        Me.pnlProcesso.Name = "pnlProcesso"
        Me.pnlProcesso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssPictureBackgroundNormal
        Me.pnlProcesso.Size = New System.Drawing.Size(237, 19)
        Me.pnlProcesso.TabIndex = 8
        Me.pnlProcesso.Text = "Selecionando"
        Me.pnlProcesso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProcesso.Visible = False
        '
        'MskDtNumerica
        '
        Me.MskDtNumerica.ConsiderNullAsZero = False
        Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.Mask
        Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtNumerica.HelpContextID = 127150
        Me.MskDtNumerica.KeyPreview = True
        Me.MskDtNumerica.Location = New System.Drawing.Point(419, 145)
        Me.MskDtNumerica.Mask = "DD/MM/YYYY"
        Me.MskDtNumerica.Name = "MskDtNumerica"
        Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskDtNumerica.Size = New System.Drawing.Size(81, 25)
        Me.MskDtNumerica.TabIndex = 6
        Me.MskDtNumerica.Visible = False
        '
        'pnlProgresso
        '
        Me.pnlProgresso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCaptionAlignmentCenter
        Me.pnlProgresso.BackColor = System.Drawing.SystemColors.Control
        Me.pnlProgresso.FloodType = VBLibrary.Threed.Constants_FloodType.ssFloodLeftToRight
        Me.pnlProgresso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProgresso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlProgresso.Location = New System.Drawing.Point(239, 162)
        Me.pnlProgresso.Name = "pnlProgresso"
        Me.pnlProgresso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssPictureBackgroundNormal
        Me.pnlProgresso.Size = New System.Drawing.Size(236, 19)
        Me.pnlProgresso.TabIndex = 7
        Me.pnlProgresso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlProgresso.Visible = False
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8.0!
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Me
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(541, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'frmAtSaGera
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(541, 195)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.ocxContainer)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.cboTipoCalculo)
        Me.Controls.Add(Me.pnlProcesso)
        Me.Controls.Add(Me.MskDtNumerica)
        Me.Controls.Add(Me.pnlProgresso)
        Me.HelpContextID = 226000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(300, 178)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAtSaGera"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo"
        CType(Me.ocxContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxContainer.ResumeLayout(False)
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ocxContainer As SUControls.SUPictureBox
    Public WithEvents txtNMArquivo As SUControls.SUMask
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents CboTipoArquivo As SUControls.SUComboBox
    Public WithEvents lblCbo As SUControls.SULabel
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents pnlProcesso As SUControls.SUSSPanel
    Public WithEvents MskDtNumerica As SUControls.SUMask
    Public WithEvents pnlProgresso As SUControls.SUSSPanel
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
