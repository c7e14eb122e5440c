<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemonstrativoIntegracao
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstrativoIntegracao))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.chkFolha = New SUControls.SUCheckBox
        Me.chkProvisao = New SUControls.SUCheckBox
        Me.frmProvisao = New SUControls.SUFrame
        Me.optProvisaoIntegral = New SUControls.SUOptionButton
        Me.optProvisaoMes = New SUControls.SUOptionButton
        Me.cboSqCalculo = New SUControls.SUComboBox
        Me.mskcdtipointegracao = New SUControls.SUMask
        Me.pnlPercentual = New SUControls.SUSSPanel
        Me.optDtCompetencia = New SUControls.SUOptionButton
        Me.optDtPagto = New SUControls.SUOptionButton
        Me.mskdtDe = New SUControls.SUMask
        Me.cboTipoCalculo = New SUControls.SUComboBox
        Me.mskdtAte = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblmsg = New SUControls.SULabel
        Me.Label4 = New SUControls.SULabel
        Me.Label3 = New SUControls.SULabel
        Me.frmProvisao.SuspendLayout()
        CType(Me.mskcdtipointegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkFolha
        '
        Me.chkFolha.BackColor = System.Drawing.SystemColors.Control
        Me.chkFolha.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFolha.Location = New System.Drawing.Point(442, 87)
        Me.chkFolha.Name = "chkFolha"
        Me.chkFolha.Size = New System.Drawing.Size(75, 18)
        Me.chkFolha.TabIndex = 9
        Me.chkFolha.Text = "&Folha:"
        Me.chkFolha.UseVisualStyleBackColor = False
        Me.chkFolha.Visible = False
        '
        'chkProvisao
        '
        Me.chkProvisao.BackColor = System.Drawing.SystemColors.Control
        Me.chkProvisao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkProvisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkProvisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProvisao.Location = New System.Drawing.Point(442, 69)
        Me.chkProvisao.Name = "chkProvisao"
        Me.chkProvisao.Size = New System.Drawing.Size(75, 18)
        Me.chkProvisao.TabIndex = 10
        Me.chkProvisao.Text = "&Provisão:"
        Me.chkProvisao.UseVisualStyleBackColor = False
        Me.chkProvisao.Visible = False
        '
        'frmProvisao
        '
        Me.frmProvisao.BackColor = System.Drawing.SystemColors.Control
        Me.frmProvisao.Controls.Add(Me.optProvisaoIntegral)
        Me.frmProvisao.Controls.Add(Me.optProvisaoMes)
        Me.frmProvisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmProvisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmProvisao.Location = New System.Drawing.Point(4, 171)
        Me.frmProvisao.Name = "frmProvisao"
        Me.frmProvisao.Size = New System.Drawing.Size(523, 43)
        Me.frmProvisao.TabIndex = 7
        Me.frmProvisao.TabStop = False
        Me.frmProvisao.Visible = False
        '
        'optProvisaoIntegral
        '
        Me.optProvisaoIntegral.BackColor = System.Drawing.SystemColors.Control
        Me.optProvisaoIntegral.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optProvisaoIntegral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optProvisaoIntegral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optProvisaoIntegral.Location = New System.Drawing.Point(186, 18)
        Me.optProvisaoIntegral.Name = "optProvisaoIntegral"
        Me.optProvisaoIntegral.Size = New System.Drawing.Size(161, 18)
        Me.optProvisaoIntegral.TabIndex = 8
        Me.optProvisaoIntegral.Text = "Integrar a Provisão Integr&al:"
        Me.optProvisaoIntegral.UseVisualStyleBackColor = False
        '
        'optProvisaoMes
        '
        Me.optProvisaoMes.BackColor = System.Drawing.SystemColors.Control
        Me.optProvisaoMes.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optProvisaoMes.Checked = True
        Me.optProvisaoMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optProvisaoMes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optProvisaoMes.Location = New System.Drawing.Point(18, 18)
        Me.optProvisaoMes.Name = "optProvisaoMes"
        Me.optProvisaoMes.Size = New System.Drawing.Size(161, 18)
        Me.optProvisaoMes.TabIndex = 7
        Me.optProvisaoMes.TabStop = True
        Me.optProvisaoMes.Text = "Integrar a Provisão do &Mês:"
        Me.optProvisaoMes.UseVisualStyleBackColor = False
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(162, 88)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(47, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 2
        '
        'mskcdtipointegracao
        '
        Me.mskcdtipointegracao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdtipointegracao.Caption = "Tipo de Integração:"
        Me.mskcdtipointegracao.ConsiderNullAsZero = False
        Me.mskcdtipointegracao.DataType = SUControls.SUMaskDataType.Numerica
        Me.mskcdtipointegracao.DescriptionLength = 25
        Me.mskcdtipointegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdtipointegracao.HelpButton = True
        Me.mskcdtipointegracao.KeyPreview = True
        Me.mskcdtipointegracao.Location = New System.Drawing.Point(58, 43)
        Me.mskcdtipointegracao.Mask = "##0"
        Me.mskcdtipointegracao.Name = "mskcdtipointegracao"
        Me.mskcdtipointegracao.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdtipointegracao.Size = New System.Drawing.Size(433, 20)
        Me.mskcdtipointegracao.TabIndex = 0
        '
        'pnlPercentual
        '
        Me.pnlPercentual.Alignment = VBLibrary.Threed.Constants_Alignment.vb3DTopLeft
        Me.pnlPercentual.BackColor = System.Drawing.SystemColors.Control
        Me.pnlPercentual.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlPercentual.FloodType = VBLibrary.Threed.Constants_FloodType.vbTransparent
        Me.pnlPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlPercentual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlPercentual.Location = New System.Drawing.Point(78, 259)
        Me.pnlPercentual.Name = "pnlPercentual"
        Me.pnlPercentual.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vbBackgroundStyled
        Me.pnlPercentual.Size = New System.Drawing.Size(363, 23)
        Me.pnlPercentual.TabIndex = 12
        Me.pnlPercentual.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlPercentual.Visible = False
        '
        'optDtCompetencia
        '
        Me.optDtCompetencia.BackColor = System.Drawing.SystemColors.Control
        Me.optDtCompetencia.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optDtCompetencia.Checked = True
        Me.optDtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDtCompetencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDtCompetencia.Location = New System.Drawing.Point(43, 117)
        Me.optDtCompetencia.Name = "optDtCompetencia"
        Me.optDtCompetencia.Size = New System.Drawing.Size(141, 18)
        Me.optDtCompetencia.TabIndex = 3
        Me.optDtCompetencia.TabStop = True
        Me.optDtCompetencia.Text = "&Competência da Ficha:"
        Me.optDtCompetencia.UseVisualStyleBackColor = False
        '
        'optDtPagto
        '
        Me.optDtPagto.BackColor = System.Drawing.SystemColors.Control
        Me.optDtPagto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optDtPagto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDtPagto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDtPagto.Location = New System.Drawing.Point(222, 116)
        Me.optDtPagto.Name = "optDtPagto"
        Me.optDtPagto.Size = New System.Drawing.Size(129, 18)
        Me.optDtPagto.TabIndex = 4
        Me.optDtPagto.Text = "&Data de Pagamento:"
        Me.optDtPagto.UseVisualStyleBackColor = False
        '
        'mskdtDe
        '
        Me.mskdtDe.Caption = "Data De:"
        Me.mskdtDe.ConsiderNullAsZero = False
        Me.mskdtDe.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtDe.Enabled = False
        Me.mskdtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDe.HelpButton = True
        Me.mskdtDe.KeyPreview = True
        Me.mskdtDe.Location = New System.Drawing.Point(110, 143)
        Me.mskdtDe.Mask = "DD/MM/YYYY"
        Me.mskdtDe.Name = "mskdtDe"
        Me.mskdtDe.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskdtDe.Size = New System.Drawing.Size(154, 20)
        Me.mskdtDe.TabIndex = 5
        Me.mskdtDe.Version = SUControls.SUMaskButton.SUMask
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(162, 65)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(165, 21)
        Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoCalculo.TabIndex = 1
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "Data Até:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtAte.Enabled = False
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.HelpButton = True
        Me.mskdtAte.KeyPreview = True
        Me.mskdtAte.Location = New System.Drawing.Point(270, 143)
        Me.mskdtAte.Mask = "DD/MM/YYYY"
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskdtAte.Size = New System.Drawing.Size(165, 20)
        Me.mskdtAte.TabIndex = 6
        Me.mskdtAte.Version = SUControls.SUMaskButton.SUMask
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(533, 39)
        Me.sbbButtonBar.TabIndex = 13
        '
        'lblmsg
        '
        Me.lblmsg.BackColor = System.Drawing.Color.White
        Me.lblmsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmsg.Location = New System.Drawing.Point(120, 229)
        Me.lblmsg.Name = "lblmsg"
        Me.lblmsg.Size = New System.Drawing.Size(273, 17)
        Me.lblmsg.TabIndex = 14
        Me.lblmsg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(29, 92)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(132, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Sequência da Habilitação:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(48, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(113, 17)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Tipo de Cálculo:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmDemonstrativoIntegracao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(533, 293)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkFolha)
        Me.Controls.Add(Me.chkProvisao)
        Me.Controls.Add(Me.frmProvisao)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.mskcdtipointegracao)
        Me.Controls.Add(Me.pnlPercentual)
        Me.Controls.Add(Me.optDtCompetencia)
        Me.Controls.Add(Me.optDtPagto)
        Me.Controls.Add(Me.mskdtDe)
        Me.Controls.Add(Me.cboTipoCalculo)
        Me.Controls.Add(Me.mskdtAte)
        Me.Controls.Add(Me.lblmsg)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.HelpContextID = 112333
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.Modulo_RotinasAnuaiseMensais
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(244, 499)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDemonstrativoIntegracao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Demonstrativo da Integração Contábil"
        Me.frmProvisao.ResumeLayout(False)
        CType(Me.mskcdtipointegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkFolha As SUControls.SUCheckBox
    Public WithEvents chkProvisao As SUControls.SUCheckBox
    Public WithEvents frmProvisao As SUControls.SUFrame
    Public WithEvents optProvisaoIntegral As SUControls.SUOptionButton
    Public WithEvents optProvisaoMes As SUControls.SUOptionButton
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents mskcdtipointegracao As SUControls.SUMask
    Public WithEvents pnlPercentual As SUControls.SUSSPanel
    Public WithEvents optDtCompetencia As SUControls.SUOptionButton
    Public WithEvents optDtPagto As SUControls.SUOptionButton
    Public WithEvents mskdtDe As SUControls.SUMask
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents mskdtAte As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblmsg As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
End Class
