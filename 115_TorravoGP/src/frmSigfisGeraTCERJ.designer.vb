Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSigfisGeraTCERJ
    Inherits frmBase

#Region " Código gerado pelo Windows Form Designer "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSigfisGeraTCERJ))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.cboPlanilha = New SUControls.SUComboBox()
        Me.mskdtDe = New SUControls.SUMask()
        Me.txtnmArquivo = New SUControls.SUMask()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDtAte = New SUControls.SUMask()
        Me.mskcdOrganograma = New SUControls.SUMask()
        Me.mskNivel = New SUControls.SUMask()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.lblPlanilha = New SUControls.SULabel()
        CType(Me.mskdtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(483, 202)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 9
        Me.cmdCancelaProcesso.Text = "&Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'cboPlanilha
        '
        Me.cboPlanilha.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlanilha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPlanilha.Location = New System.Drawing.Point(133, 80)
        Me.cboPlanilha.Name = "cboPlanilha"
        Me.cboPlanilha.Size = New System.Drawing.Size(312, 21)
        Me.cboPlanilha.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboPlanilha.TabIndex = 2
        '
        'mskdtDe
        '
        Me.mskdtDe.Caption = "Data de Referência:"
        Me.mskdtDe.ConsiderNullAsZero = False
        Me.mskdtDe.DataType = SUControls.SUMaskDataType.DataMesAno
        Me.mskdtDe.Enabled = False
        Me.mskdtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDe.KeyPreview = True
        Me.mskdtDe.Location = New System.Drawing.Point(29, 48)
        Me.mskdtDe.Mask = "MM/YYYY"
        Me.mskdtDe.Name = "mskdtDe"
        Me.mskdtDe.Scrollbars = SUControls.SUMaskScrollbars.slNeither
        Me.mskdtDe.Size = New System.Drawing.Size(163, 20)
        Me.mskdtDe.TabIndex = 0
        '
        'txtnmArquivo
        '
        Me.txtnmArquivo.Caption = "Arquivo de Saída:"
        Me.txtnmArquivo.ConsiderNullAsZero = False
        Me.txtnmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmArquivo.HelpButton = True
        Me.txtnmArquivo.KeyPreview = True
        Me.txtnmArquivo.Location = New System.Drawing.Point(37, 110)
        Me.txtnmArquivo.MaxLength = 50
        Me.txtnmArquivo.Name = "txtnmArquivo"
        Me.txtnmArquivo.Size = New System.Drawing.Size(411, 20)
        Me.txtnmArquivo.TabIndex = 3
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.ColorDialog = Nothing
        Me.cmdAchaArquivo.DefaultExt = ".txt"
        Me.cmdAchaArquivo.DialogTitle = "Arquivos"
        Me.cmdAchaArquivo.FontDialog = Nothing
        Me.cmdAchaArquivo.FontSize = 8.0!
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.OpenFileDialog = Nothing
        Me.cmdAchaArquivo.ParentForm = Me
        Me.cmdAchaArquivo.PrintDialog = Nothing
        Me.cmdAchaArquivo.SaveFileDialog = Nothing
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "R"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(558, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'mskDtAte
        '
        Me.mskDtAte.Caption = "Até:"
        Me.mskDtAte.ConsiderNullAsZero = False
        Me.mskDtAte.DataType = SUControls.SUMaskDataType.DataMesAno
        Me.mskDtAte.Enabled = False
        Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAte.KeyPreview = True
        Me.mskDtAte.Location = New System.Drawing.Point(212, 46)
        Me.mskDtAte.Mask = "MM/YYYY"
        Me.mskDtAte.Name = "mskDtAte"
        Me.mskDtAte.Scrollbars = SUControls.SUMaskScrollbars.slNeither
        Me.mskDtAte.Size = New System.Drawing.Size(85, 20)
        Me.mskDtAte.TabIndex = 1
        '
        'mskcdOrganograma
        '
        Me.mskcdOrganograma.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskcdOrganograma.Caption = "Organograma:"
        Me.mskcdOrganograma.ConsiderNullAsZero = False
        Me.mskcdOrganograma.DataType = SUControls.SUMaskDataType.Numero
        Me.mskcdOrganograma.DescriptionLength = 30
        Me.mskcdOrganograma.Enabled = False
        Me.mskcdOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrganograma.KeyPreview = True
        Me.mskcdOrganograma.Location = New System.Drawing.Point(56, 143)
        Me.mskcdOrganograma.Mask = "###"
        Me.mskcdOrganograma.Name = "mskcdOrganograma"
        Me.mskcdOrganograma.Scrollbars = SUControls.SUMaskScrollbars.slNeither
        Me.mskcdOrganograma.Size = New System.Drawing.Size(461, 20)
        Me.mskcdOrganograma.TabIndex = 4
        '
        'mskNivel
        '
        Me.mskNivel.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskNivel.Caption = "Nível de Lotação:"
        Me.mskNivel.ConsiderNullAsZero = False
        Me.mskNivel.DataType = SUControls.SUMaskDataType.Numero
        Me.mskNivel.DescriptionLength = 30
        Me.mskNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNivel.HelpButton = True
        Me.mskNivel.KeyPreview = True
        Me.mskNivel.Location = New System.Drawing.Point(37, 173)
        Me.mskNivel.Mask = "##"
        Me.mskNivel.Name = "mskNivel"
        Me.mskNivel.Scrollbars = SUControls.SUMaskScrollbars.slNeither
        Me.mskNivel.Size = New System.Drawing.Size(481, 20)
        Me.mskNivel.TabIndex = 5
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = Threed.Constants_Alignment.ssCompAlignBottomCenter
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.FloodType = Threed.Constants_FloodType.ssFloodNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(63, 204)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = Threed.Constants_PictureBackgroundStyle.ssPictureBackgroundTiled
        Me.pnlAviso.Size = New System.Drawing.Size(421, 19)
        Me.pnlAviso.TabIndex = 8
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'lblPlanilha
        '
        Me.lblPlanilha.BackColor = System.Drawing.SystemColors.Control
        Me.lblPlanilha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlanilha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPlanilha.Location = New System.Drawing.Point(80, 85)
        Me.lblPlanilha.Name = "lblPlanilha"
        Me.lblPlanilha.Size = New System.Drawing.Size(49, 18)
        Me.lblPlanilha.TabIndex = 7
        Me.lblPlanilha.Text = "Planilha:"
        Me.lblPlanilha.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmSigfisGeraTCERJ
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(558, 239)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.cboPlanilha)
        Me.Controls.Add(Me.mskdtDe)
        Me.Controls.Add(Me.txtnmArquivo)
        Me.Controls.Add(Me.mskDtAte)
        Me.Controls.Add(Me.mskcdOrganograma)
        Me.Controls.Add(Me.mskNivel)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.lblPlanilha)
        Me.HelpContextID = 218001
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(220, 145)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGPSIGFISGeraTCERJ"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo Deliberação-212"
        CType(Me.mskdtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents cboPlanilha As SUControls.SUComboBox
    Public WithEvents mskdtDe As SUControls.SUMask
    Public WithEvents txtnmArquivo As SUControls.SUMask
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDtAte As SUControls.SUMask
    Public WithEvents mskcdOrganograma As SUControls.SUMask
    Public WithEvents mskNivel As SUControls.SUMask
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents lblPlanilha As SUControls.SULabel
#End Region

End Class
