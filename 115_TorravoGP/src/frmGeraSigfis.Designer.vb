Imports VBLibrary.VB6
Imports SULibrary
Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeraSigfis
   Inherits Torravo.GP.frmBase
   Implements ISUFormControlado(Of clrGeraSigfis)

#Region "Windows Form Designer generated code "
   'Form overrides dispose to clean up the component list.
   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
      Try
         If disposing Then
            If Not components Is Nothing Then
               components.Dispose()
            End If
         End If
      Finally
         MyBase.Dispose(disposing)
      End Try
   End Sub

   Private components As System.ComponentModel.IContainer

   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.
   'Do not modify it using the code editor.
   Public WithEvents Frame3D1_002 As SUControls.SUFrame
   Public WithEvents chkProventoPensao As SUControls.SUCheckBox
   Public WithEvents chkPessoal As SUControls.SUCheckBox
   Public WithEvents chkPensao As SUControls.SUCheckBox
   Public WithEvents chkCargos As SUControls.SUCheckBox
   Public WithEvents chkBolsa As SUControls.SUCheckBox
   Public WithEvents mskdtCompetencia As SUControls.SUMask
   Public WithEvents MskDtNumerica As SUControls.SUMask
   Public WithEvents txtnmArquivo As SUControls.SUMask
   Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
   Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeraSigfis))
		Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Me.Frame3D1_002 = New SUControls.SUFrame
		Me.chkProventoPensao = New SUControls.SUCheckBox
		Me.chkPessoal = New SUControls.SUCheckBox
		Me.chkPensao = New SUControls.SUCheckBox
		Me.chkCargos = New SUControls.SUCheckBox
		Me.chkBolsa = New SUControls.SUCheckBox
		Me.mskdtCompetencia = New SUControls.SUMask
		Me.MskDtNumerica = New SUControls.SUMask
		Me.txtnmArquivo = New SUControls.SUMask
		Me.cmdAchaArquivo = New SUControls.SUCommonDialog
		Me.sbbButtonBar = New SUControls.SUButtonBar
		Me.Frame3D1_002.SuspendLayout()
		CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtnmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Frame3D1_002
		'
		Me.Frame3D1_002.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D1_002.Controls.Add(Me.chkProventoPensao)
		Me.Frame3D1_002.Controls.Add(Me.chkPessoal)
		Me.Frame3D1_002.Controls.Add(Me.chkPensao)
		Me.Frame3D1_002.Controls.Add(Me.chkCargos)
		Me.Frame3D1_002.Controls.Add(Me.chkBolsa)
		Me.Frame3D1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D1_002.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D1_002.Location = New System.Drawing.Point(0, 43)
		Me.Frame3D1_002.Name = "Frame3D1_002"
		Me.Frame3D1_002.Size = New System.Drawing.Size(497, 105)
		Me.Frame3D1_002.TabIndex = 2
		Me.Frame3D1_002.TabStop = False
		Me.Frame3D1_002.Text = "Arquivos"
		'
		'chkProventoPensao
		'
		Me.chkProventoPensao.BackColor = System.Drawing.SystemColors.Control
		Me.chkProventoPensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkProventoPensao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkProventoPensao.Location = New System.Drawing.Point(248, 45)
		Me.chkProventoPensao.Name = "chkProventoPensao"
		Me.chkProventoPensao.Size = New System.Drawing.Size(236, 18)
		Me.chkProventoPensao.TabIndex = 6
		Me.chkProventoPensao.Text = "P&roventos de Pensão/Aposentadoria"
		Me.chkProventoPensao.UseVisualStyleBackColor = False
		'
		'chkPessoal
		'
		Me.chkPessoal.BackColor = System.Drawing.SystemColors.Control
		Me.chkPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPessoal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPessoal.Location = New System.Drawing.Point(68, 20)
		Me.chkPessoal.Name = "chkPessoal"
		Me.chkPessoal.Size = New System.Drawing.Size(143, 18)
		Me.chkPessoal.TabIndex = 2
		Me.chkPessoal.Text = "&Pessoal"
		Me.chkPessoal.UseVisualStyleBackColor = False
		'
		'chkPensao
		'
		Me.chkPensao.BackColor = System.Drawing.SystemColors.Control
		Me.chkPensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPensao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPensao.Location = New System.Drawing.Point(248, 20)
		Me.chkPensao.Name = "chkPensao"
		Me.chkPensao.Size = New System.Drawing.Size(167, 18)
		Me.chkPensao.TabIndex = 5
		Me.chkPensao.Text = "B&eneficiários de Pensão"
		Me.chkPensao.UseVisualStyleBackColor = False
		'
		'chkCargos
		'
		Me.chkCargos.BackColor = System.Drawing.SystemColors.Control
		Me.chkCargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCargos.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCargos.Location = New System.Drawing.Point(68, 45)
		Me.chkCargos.Name = "chkCargos"
		Me.chkCargos.Size = New System.Drawing.Size(143, 18)
		Me.chkCargos.TabIndex = 3
		Me.chkCargos.Text = "&Cargos"
		Me.chkCargos.UseVisualStyleBackColor = False
		'
		'chkBolsa
		'
		Me.chkBolsa.BackColor = System.Drawing.SystemColors.Control
		Me.chkBolsa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkBolsa.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkBolsa.Location = New System.Drawing.Point(68, 71)
		Me.chkBolsa.Name = "chkBolsa"
		Me.chkBolsa.Size = New System.Drawing.Size(143, 18)
		Me.chkBolsa.TabIndex = 4
		Me.chkBolsa.Text = "&Bolsistas/Estagiários"
		Me.chkBolsa.UseVisualStyleBackColor = False
		'
		'mskdtCompetencia
		'
		Me.mskdtCompetencia.Caption = "Data de Referência:"
		Me.mskdtCompetencia.ConsiderNullAsZero = False
		Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.Alpha
		Me.mskdtCompetencia.Enabled = False
		Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtCompetencia.KeyPreview = True
		Me.mskdtCompetencia.Location = New System.Drawing.Point(9, 162)
		Me.mskdtCompetencia.Mask = "MM/YYYY"
		Me.mskdtCompetencia.Name = "mskdtCompetencia"
		Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.ssbHorizontal
		Me.mskdtCompetencia.Size = New System.Drawing.Size(171, 20)
		Me.mskdtCompetencia.TabIndex = 1
		'
		'MskDtNumerica
		'
		Me.MskDtNumerica.ConsiderNullAsZero = False
		Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.Alpha
		Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.MskDtNumerica.KeyPreview = True
		Me.MskDtNumerica.Location = New System.Drawing.Point(360, 155)
		Me.MskDtNumerica.Mask = "DD/MM/YYYY"
		Me.MskDtNumerica.Name = "MskDtNumerica"
		Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.ssbHorizontal
		Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
		Me.MskDtNumerica.TabIndex = 7
		Me.MskDtNumerica.Visible = False
		'
		'txtnmArquivo
		'
		Me.txtnmArquivo.Caption = "Destino do Arquivo:"
		Me.txtnmArquivo.ConsiderNullAsZero = False
		Me.txtnmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtnmArquivo.HelpButton = True
		Me.txtnmArquivo.KeyPreview = True
		Me.txtnmArquivo.Location = New System.Drawing.Point(9, 189)
		Me.txtnmArquivo.MaxLength = 50
		Me.txtnmArquivo.Name = "txtnmArquivo"
		Me.txtnmArquivo.Size = New System.Drawing.Size(419, 20)
		Me.txtnmArquivo.TabIndex = 8
		'
		'cmdAchaArquivo
		'
		Me.cmdAchaArquivo.ColorDialog = Nothing
		Me.cmdAchaArquivo.DefaultExt = ".txt"
		Me.cmdAchaArquivo.DialogTitle = "Arquivos"
		Me.cmdAchaArquivo.FontDialog = Nothing
		Me.cmdAchaArquivo.FontSize = 8!
		Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
		Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
		Me.cmdAchaArquivo.OpenFileDialog = Nothing
		Me.cmdAchaArquivo.ParentForm = Me
		Me.cmdAchaArquivo.PrintDialog = Nothing
		Me.cmdAchaArquivo.SaveFileDialog = Nothing
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SuButtonBarButton1.AccessKey = "G"
		SuButtonBarButton1.Default = True
		SuButtonBarButton1.Text = "Grava"
		SuButtonBarButton2.AccessKey = "U"
		SuButtonBarButton2.Enabled = False
		SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
		SuButtonBarButton2.Text = "Gera"
		SuButtonBarButton3.AccessKey = "S"
		SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
		SuButtonBarButton3.Text = "Seleciona"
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
		Me.sbbButtonBar.Size = New System.Drawing.Size(480, 39)
		Me.sbbButtonBar.TabIndex = 9
		'
		'frmGeraSigfis
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(480, 252)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.Frame3D1_002)
		Me.Controls.Add(Me.mskdtCompetencia)
		Me.Controls.Add(Me.MskDtNumerica)
		Me.Controls.Add(Me.txtnmArquivo)
		Me.HelpContextID = 218000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(314, 128)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmGeraSigfis"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Gera Arquivo SIGFIS"
		Me.Frame3D1_002.ResumeLayout(False)
		CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtnmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region

End Class
