<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParanaPrevGera
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Exigido pelo Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public lblComum As Global.VBLibrary.VB6ControlArray(Of Global.SUControls.SULabel)
	Public WithEvents Drive1 As SUControls.SUDriveListBox
	Public WithEvents txtNMArquivo As SUControls.SUDirListBox
	Public WithEvents cmd As SUControls.SUCommonDialog
	Public WithEvents pnlAviso As SUControls.SUSSPanel
	Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
	Public WithEvents fraGera As SUControls.SUFrame
	Public WithEvents mskdtDe As SUControls.SUMask
	Public WithEvents MskDtAte As SUControls.SUMask
	Public WithEvents MskDtNumerica As SUControls.SUMask
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents txtNmFuncionario As SUControls.SUMask
	Public WithEvents mskSqContrato As SUControls.SUMask
	Public WithEvents txtCdMatricula As SUControls.SUMask
	Public WithEvents lblComum_001 As SUControls.SULabel
	'NOTE: O procedimento a seguir é exigido pelo Windows Form Designer
	'Pode ser modificado usando o Windows Form Designer.
	'Não o modifique usando o editor de códigos.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim SuButtonBarButton1 As SUControls.SuButtonBarButton = New SUControls.SuButtonBarButton
    Dim SuButtonBarButton2 As SUControls.SuButtonBarButton = New SUControls.SuButtonBarButton
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParanaPrevGera))
    Dim SuButtonBarButton3 As SUControls.SuButtonBarButton = New SUControls.SuButtonBarButton
    Me.Drive1 = New SUControls.SUDriveListBox
    Me.txtNMArquivo = New SUControls.SUDirListBox
    Me.cmd = New SUControls.SUCommonDialog
    Me.pnlAviso = New SUControls.SUSSPanel
    Me.cmdCancelaProcesso = New SUControls.SUCommandButton
    Me.fraGera = New SUControls.SUFrame
    Me.mskdtDe = New SUControls.SUMask
    Me.MskDtAte = New SUControls.SUMask
    Me.MskDtNumerica = New SUControls.SUMask
    Me.sbbButtonBar = New SUControls.SUButtonBar
    Me.txtNmFuncionario = New SUControls.SUMask
    Me.mskSqContrato = New SUControls.SUMask
    Me.txtCdMatricula = New SUControls.SUMask
    Me.lblComum_001 = New SUControls.SULabel
    CType(Me.Drive1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.fraGera.SuspendLayout()
    CType(Me.mskdtDe, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.MskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Drive1
    '
    Me.Drive1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Drive1.HelpContextID = 683000
    Me.Drive1.Location = New System.Drawing.Point(6, 174)
    Me.Drive1.Name = "Drive1"
    Me.Drive1.Size = New System.Drawing.Size(433, 21)
    Me.Drive1.TabIndex = 6
    '
    'txtNMArquivo
    '
    Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtNMArquivo.HelpContextID = 683000
    Me.txtNMArquivo.Location = New System.Drawing.Point(6, 204)
    Me.txtNMArquivo.Name = "txtNMArquivo"
    Me.txtNMArquivo.Size = New System.Drawing.Size(433, 81)
    Me.txtNMArquivo.TabIndex = 7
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
    'pnlAviso
    '
    Me.pnlAviso.Alignment = CType(7, Global.VBLibrary.Threed.Constants_Alignment)
    Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.pnlAviso.FloodType = 0
    Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
    Me.pnlAviso.Location = New System.Drawing.Point(42, 288)
    Me.pnlAviso.Name = "pnlAviso"
    Me.pnlAviso.PictureBackgroundStyle = CType(2, Global.VBLibrary.Threed.Constants_PictureBackgroundStyle)
    Me.pnlAviso.Size = New System.Drawing.Size(327, 21)
    Me.pnlAviso.TabIndex = 10
    Me.pnlAviso.Text = "Aguarde... Gerando Arquivos para o Funcionário"
    Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.pnlAviso.Visible = False
    '
    'cmdCancelaProcesso
    '
    Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
    Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdCancelaProcesso.HelpContextID = 683000
    Me.cmdCancelaProcesso.Location = New System.Drawing.Point(374, 288)
    Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
    Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
    Me.cmdCancelaProcesso.TabIndex = 8
    Me.cmdCancelaProcesso.Text = "Cancela"
    Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
    Me.cmdCancelaProcesso.Visible = False
    '
    'fraGera
    '
    Me.fraGera.BackColor = System.Drawing.SystemColors.Control
    Me.fraGera.Controls.Add(Me.mskdtDe)
    Me.fraGera.Controls.Add(Me.MskDtAte)
    Me.fraGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraGera.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraGera.Location = New System.Drawing.Point(4, 40)
    Me.fraGera.Name = "fraGera"
    Me.fraGera.Size = New System.Drawing.Size(432, 55)
    Me.fraGera.TabIndex = 0
    Me.fraGera.TabStop = False
    Me.fraGera.Text = "Referência"
    '
    'mskdtDe
    '
    Me.mskdtDe.Caption = "Mês de Referência De:"
    Me.mskdtDe.ConsiderNullAsZero = False
    Me.mskdtDe.DataType = Global.SUControls.SUMaskDataType.Combo_DataType_2_Competencia
    Me.mskdtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskdtDe.HelpContextID = 683000
    Me.mskdtDe.KeyPreview = True
    Me.mskdtDe.Location = New System.Drawing.Point(30, 24)
    Me.mskdtDe.Mask = "MM/YYYY"
    Me.mskdtDe.Name = "mskdtDe"
    Me.mskdtDe.Scrollbars = Global.SUControls.SUMaskScrollbars.Combo_scrollbar_4_Nenhum
    Me.mskdtDe.Size = New System.Drawing.Size(179, 20)
    Me.mskdtDe.TabIndex = 1
    '
    'MskDtAte
    '
    Me.MskDtAte.Caption = "Até:"
    Me.MskDtAte.ConsiderNullAsZero = False
    Me.MskDtAte.DataType = Global.SUControls.SUMaskDataType.Combo_DataType_2_Competencia
    Me.MskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.MskDtAte.HelpContextID = 683000
    Me.MskDtAte.KeyPreview = True
    Me.MskDtAte.Location = New System.Drawing.Point(212, 24)
    Me.MskDtAte.Mask = "MM/YYYY"
    Me.MskDtAte.Name = "MskDtAte"
    Me.MskDtAte.Scrollbars = Global.SUControls.SUMaskScrollbars.Combo_scrollbar_4_Nenhum
    Me.MskDtAte.Size = New System.Drawing.Size(87, 20)
    Me.MskDtAte.TabIndex = 2
    '
    'MskDtNumerica
    '
    Me.MskDtNumerica.ConsiderNullAsZero = False
    Me.MskDtNumerica.DataType = Global.SUControls.SUMaskDataType.Combo_DataType_2_Competencia
    Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.MskDtNumerica.HelpContextID = 127150
    Me.MskDtNumerica.KeyPreview = True
    Me.MskDtNumerica.Location = New System.Drawing.Point(268, 452)
    Me.MskDtNumerica.Mask = "DD/MM/YYYY"
    Me.MskDtNumerica.Name = "MskDtNumerica"
    Me.MskDtNumerica.Scrollbars = Global.SUControls.SUMaskScrollbars.Combo_scrollbar_4_Nenhum
    Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
    Me.MskDtNumerica.TabIndex = 12
    Me.MskDtNumerica.Visible = False
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.Align_VbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SuButtonBarButton1.Default = True
    SuButtonBarButton1.Text = "Grava"
    SuButtonBarButton2.AccessKey = "R"
    SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
    SuButtonBarButton2.Text = "Gera"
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
    Me.sbbButtonBar.Size = New System.Drawing.Size(442, 39)
    Me.sbbButtonBar.TabIndex = 9
    '
    'txtNmFuncionario
    '
    Me.txtNmFuncionario.Caption = "Pessoa:"
    Me.txtNmFuncionario.ConsiderNullAsZero = False
    Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtNmFuncionario.HelpButton = True
    Me.txtNmFuncionario.HelpContextID = 683000
    Me.txtNmFuncionario.KeyPreview = True
    Me.txtNmFuncionario.Location = New System.Drawing.Point(6, 104)
    Me.txtNmFuncionario.MaxLength = 50
    Me.txtNmFuncionario.Name = "txtNmFuncionario"
    Me.txtNmFuncionario.Scrollbars = Global.SUControls.SUMaskScrollbars.Combo_scrollbar_4_Nenhum
    Me.txtNmFuncionario.Size = New System.Drawing.Size(428, 20)
    Me.txtNmFuncionario.TabIndex = 3
    '
    'mskSqContrato
    '
    Me.mskSqContrato.Alignment = Global.SUControls.SUMaskAlignment.Combo_Alignment_1_Esquerda
    Me.mskSqContrato.Caption = "Seq.:"
    Me.mskSqContrato.ConsiderNullAsZero = False
    Me.mskSqContrato.DataType = Global.SUControls.SUMaskDataType.Combo_DataType_1_Inteiro
    Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskSqContrato.HelpButton = True
    Me.mskSqContrato.HelpContextID = 683000
    Me.mskSqContrato.KeyPreview = True
    Me.mskSqContrato.Location = New System.Drawing.Point(195, 128)
    Me.mskSqContrato.Mask = "##"
    Me.mskSqContrato.Name = "mskSqContrato"
    Me.mskSqContrato.Scrollbars = Global.SUControls.SUMaskScrollbars.Combo_scrollbar_4_Nenhum
    Me.mskSqContrato.Size = New System.Drawing.Size(76, 20)
    Me.mskSqContrato.TabIndex = 5
    '
    'txtCdMatricula
    '
    Me.txtCdMatricula.Alignment = Global.SUControls.SUMaskAlignment.Combo_Alignment_1_Esquerda
    Me.txtCdMatricula.Caption = "Matrícula/Contrato:"
    Me.txtCdMatricula.ConsiderNullAsZero = False
    Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtCdMatricula.HelpButton = True
    Me.txtCdMatricula.HelpContextID = 683000
    Me.txtCdMatricula.KeyPreview = True
    Me.txtCdMatricula.Location = New System.Drawing.Point(4, 128)
    Me.txtCdMatricula.MaxLength = 8
    Me.txtCdMatricula.Name = "txtCdMatricula"
    Me.txtCdMatricula.Size = New System.Drawing.Size(186, 20)
    Me.txtCdMatricula.TabIndex = 4
    '
    'lblComum_001
    '
    Me.lblComum_001.BackColor = System.Drawing.SystemColors.Control
    Me.lblComum_001.BackStyle = Global.VBLibrary.VB6BackStyleConstants.Transparent
    Me.lblComum_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblComum_001.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblComum_001.Location = New System.Drawing.Point(8, 156)
    Me.lblComum_001.Name = "lblComum_001"
    Me.lblComum_001.Size = New System.Drawing.Size(115, 17)
    Me.lblComum_001.TabIndex = 11
    Me.lblComum_001.Text = "Destino do Arquivo:"
    '
    'frmParanaPrevGera
    '
    Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(442, 318)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.Drive1)
    Me.Controls.Add(Me.txtNMArquivo)
    Me.Controls.Add(Me.pnlAviso)
    Me.Controls.Add(Me.cmdCancelaProcesso)
    Me.Controls.Add(Me.fraGera)
    Me.Controls.Add(Me.MskDtNumerica)
    Me.Controls.Add(Me.txtNmFuncionario)
    Me.Controls.Add(Me.mskSqContrato)
    Me.Controls.Add(Me.txtCdMatricula)
    Me.Controls.Add(Me.lblComum_001)
    Me.HelpContextID = 637000
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(263, 133)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmParanaPrevGera"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Gera Arquivo"
    CType(Me.Drive1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
    Me.fraGera.ResumeLayout(False)
    CType(Me.mskdtDe, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.MskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
#End Region 
End Class
