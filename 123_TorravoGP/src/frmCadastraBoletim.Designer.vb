<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmCadastraBoletim
    Inherits frmBase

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

    'Required by the Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Visual Basic Form Designer
    'It can be modified using the Visual Basic Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkidLog = New SUControls.SUCheckBox()
        Me.chkidConsistencia = New SUControls.SUCheckBox()
        Me.chkidObrigatorio = New SUControls.SUCheckBox()
        Me.mskcdtipocadastro = New SUControls.SUMask()
        Me.cbonmFicha = New SUControls.SUComboBox()
        Me.mskvlMaximo = New SUControls.SUMask()
        Me.mskvlMinimo = New SUControls.SUMask()
        Me.cbovlDecimaisCampo = New SUControls.SUComboBox()
        Me.txtdsMsgRodape = New SUControls.SUMask()
        Me.mskvlTamanhoCampo = New SUControls.SUMask()
        Me.msknrSequenciaBoletim = New SUControls.SUMask()
        Me.txtdsLabelTela = New SUControls.SUMask()
        Me.msknrCampoBoletim = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cbotpCampo = New SUControls.SUComboBox()
        Me.lblNumeroDaFicha = New SUControls.SULabel()
        Me.lblTipodeCampo = New SUControls.SULabel()
        Me.lblNumerodeDecimais = New SUControls.SULabel()
        CType(Me.mskcdtipocadastro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlMaximo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlMinimo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsMsgRodape, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlTamanhoCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrSequenciaBoletim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsLabelTela, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrCampoBoletim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkidLog
        '
        Me.chkidLog.BackColor = System.Drawing.SystemColors.Control
        Me.chkidLog.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkidLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkidLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkidLog.HelpContextID = 1
        Me.chkidLog.Location = New System.Drawing.Point(315, 176)
        Me.chkidLog.Name = "chkidLog"
        Me.chkidLog.Size = New System.Drawing.Size(164, 18)
        Me.chkidLog.TabIndex = 11
        Me.chkidLog.Text = "G&rava Histórico de Acesso:"
        Me.chkidLog.UseVisualStyleBackColor = False
        '
        'chkidConsistencia
        '
        Me.chkidConsistencia.BackColor = System.Drawing.SystemColors.Control
        Me.chkidConsistencia.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkidConsistencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkidConsistencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkidConsistencia.HelpContextID = 2
        Me.chkidConsistencia.Location = New System.Drawing.Point(336, 152)
        Me.chkidConsistencia.Name = "chkidConsistencia"
        Me.chkidConsistencia.Size = New System.Drawing.Size(143, 18)
        Me.chkidConsistencia.TabIndex = 10
        Me.chkidConsistencia.Text = "&Validação do Campo:"
        Me.chkidConsistencia.UseVisualStyleBackColor = False
        '
        'chkidObrigatorio
        '
        Me.chkidObrigatorio.BackColor = System.Drawing.SystemColors.Control
        Me.chkidObrigatorio.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkidObrigatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkidObrigatorio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkidObrigatorio.HelpContextID = 3
        Me.chkidObrigatorio.Location = New System.Drawing.Point(336, 128)
        Me.chkidObrigatorio.Name = "chkidObrigatorio"
        Me.chkidObrigatorio.Size = New System.Drawing.Size(143, 18)
        Me.chkidObrigatorio.TabIndex = 9
        Me.chkidObrigatorio.Text = "Campo &Obrigatório:"
        Me.chkidObrigatorio.UseVisualStyleBackColor = False
        '
        'mskcdtipocadastro
        '
        Me.mskcdtipocadastro.Alignment = SUControls.SUMaskAlignment.RightAligned
        Me.mskcdtipocadastro.Caption = "Código da Tabela:"
        Me.mskcdtipocadastro.ConsiderNullAsZero = False
        Me.mskcdtipocadastro.DataType = SUControls.SUMaskDataType.StringType
        Me.mskcdtipocadastro.DescriptionLength = 30
        Me.mskcdtipocadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdtipocadastro.HelpButton = True
        Me.mskcdtipocadastro.HelpContextID = 4
        Me.mskcdtipocadastro.KeyPreview = True
        Me.mskcdtipocadastro.Location = New System.Drawing.Point(32, 51)
        Me.mskcdtipocadastro.Mask = "####"
        Me.mskcdtipocadastro.Name = "mskcdtipocadastro"
        Me.mskcdtipocadastro.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdtipocadastro.Size = New System.Drawing.Size(495, 20)
        Me.mskcdtipocadastro.TabIndex = 0
        '
        'cbonmFicha
        '
        Me.cbonmFicha.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbonmFicha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbonmFicha.HelpContextID = 6
        Me.cbonmFicha.Location = New System.Drawing.Point(129, 149)
        Me.cbonmFicha.Name = "cbonmFicha"
        Me.cbonmFicha.Size = New System.Drawing.Size(125, 21)
        Me.cbonmFicha.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbonmFicha.TabIndex = 4
        '
        'mskvlMaximo
        '
        Me.mskvlMaximo.Caption = "Valor Máximo Permitido:"
        Me.mskvlMaximo.ConsiderNullAsZero = False
        Me.mskvlMaximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlMaximo.HelpContextID = 9
        Me.mskvlMaximo.KeyPreview = True
        Me.mskvlMaximo.Location = New System.Drawing.Point(342, 225)
        Me.mskvlMaximo.Mask = "&&&&&&&&&&&&&&&"
        Me.mskvlMaximo.MaxLength = 32767
        Me.mskvlMaximo.Name = "mskvlMaximo"
        Me.mskvlMaximo.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskvlMaximo.Size = New System.Drawing.Size(245, 20)
        Me.mskvlMaximo.TabIndex = 13
        '
        'mskvlMinimo
        '
        Me.mskvlMinimo.Caption = "Valor Mínimo Permitido:"
        Me.mskvlMinimo.ConsiderNullAsZero = False
        Me.mskvlMinimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlMinimo.HelpContextID = 10
        Me.mskvlMinimo.KeyPreview = True
        Me.mskvlMinimo.Location = New System.Drawing.Point(342, 200)
        Me.mskvlMinimo.Mask = "&&&&&&&&&&&&&&&"
        Me.mskvlMinimo.MaxLength = 32767
        Me.mskvlMinimo.Name = "mskvlMinimo"
        Me.mskvlMinimo.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskvlMinimo.Size = New System.Drawing.Size(245, 20)
        Me.mskvlMinimo.TabIndex = 12
        '
        'cbovlDecimaisCampo
        '
        Me.cbovlDecimaisCampo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbovlDecimaisCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbovlDecimaisCampo.HelpContextID = 12
        Me.cbovlDecimaisCampo.Location = New System.Drawing.Point(128, 229)
        Me.cbovlDecimaisCampo.Name = "cbovlDecimaisCampo"
        Me.cbovlDecimaisCampo.Size = New System.Drawing.Size(33, 21)
        Me.cbovlDecimaisCampo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbovlDecimaisCampo.TabIndex = 7
        '
        'txtdsMsgRodape
        '
        Me.txtdsMsgRodape.Caption = "Mensagem Informativa:"
        Me.txtdsMsgRodape.ConsiderNullAsZero = False
        Me.txtdsMsgRodape.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsMsgRodape.HelpContextID = 13
        Me.txtdsMsgRodape.KeyPreview = True
        Me.txtdsMsgRodape.Location = New System.Drawing.Point(8, 258)
        Me.txtdsMsgRodape.MaxLength = 40
        Me.txtdsMsgRodape.Name = "txtdsMsgRodape"
        Me.txtdsMsgRodape.Size = New System.Drawing.Size(585, 20)
        Me.txtdsMsgRodape.TabIndex = 8
        '
        'mskvlTamanhoCampo
        '
        Me.mskvlTamanhoCampo.Alignment = SUControls.SUMaskAlignment.RightAligned
        Me.mskvlTamanhoCampo.Caption = "Tamanho do Campo:"
        Me.mskvlTamanhoCampo.ConsiderNullAsZero = False
        Me.mskvlTamanhoCampo.DataType = SUControls.SUMaskDataType.StringType
        Me.mskvlTamanhoCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlTamanhoCampo.HelpContextID = 14
        Me.mskvlTamanhoCampo.KeyPreview = True
        Me.mskvlTamanhoCampo.Location = New System.Drawing.Point(20, 205)
        Me.mskvlTamanhoCampo.Mask = "###"
        Me.mskvlTamanhoCampo.Name = "mskvlTamanhoCampo"
        Me.mskvlTamanhoCampo.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskvlTamanhoCampo.Size = New System.Drawing.Size(141, 20)
        Me.mskvlTamanhoCampo.TabIndex = 6
        '
        'msknrSequenciaBoletim
        '
        Me.msknrSequenciaBoletim.Alignment = SUControls.SUMaskAlignment.RightAligned
        Me.msknrSequenciaBoletim.Caption = "Sequência:"
        Me.msknrSequenciaBoletim.ConsiderNullAsZero = False
        Me.msknrSequenciaBoletim.DataType = SUControls.SUMaskDataType.StringType
        Me.msknrSequenciaBoletim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrSequenciaBoletim.HelpContextID = 16
        Me.msknrSequenciaBoletim.KeyPreview = True
        Me.msknrSequenciaBoletim.Location = New System.Drawing.Point(64, 99)
        Me.msknrSequenciaBoletim.Mask = "###"
        Me.msknrSequenciaBoletim.Name = "msknrSequenciaBoletim"
        Me.msknrSequenciaBoletim.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.msknrSequenciaBoletim.Size = New System.Drawing.Size(97, 20)
        Me.msknrSequenciaBoletim.TabIndex = 2
        '
        'txtdsLabelTela
        '
        Me.txtdsLabelTela.Caption = "Legenda na Tela:"
        Me.txtdsLabelTela.ConsiderNullAsZero = False
        Me.txtdsLabelTela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsLabelTela.HelpContextID = 18
        Me.txtdsLabelTela.KeyPreview = True
        Me.txtdsLabelTela.Location = New System.Drawing.Point(36, 123)
        Me.txtdsLabelTela.MaxLength = 20
        Me.txtdsLabelTela.Name = "txtdsLabelTela"
        Me.txtdsLabelTela.Size = New System.Drawing.Size(265, 20)
        Me.txtdsLabelTela.TabIndex = 3
        '
        'msknrCampoBoletim
        '
        Me.msknrCampoBoletim.Alignment = SUControls.SUMaskAlignment.RightAligned
        Me.msknrCampoBoletim.Caption = "Número do Campo:"
        Me.msknrCampoBoletim.ConsiderNullAsZero = False
        Me.msknrCampoBoletim.DataType = SUControls.SUMaskDataType.StringType
        Me.msknrCampoBoletim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrCampoBoletim.HelpButton = True
        Me.msknrCampoBoletim.HelpContextID = 20
        Me.msknrCampoBoletim.KeyPreview = True
        Me.msknrCampoBoletim.Location = New System.Drawing.Point(28, 75)
        Me.msknrCampoBoletim.Mask = "###"
        Me.msknrCampoBoletim.Name = "msknrCampoBoletim"
        Me.msknrCampoBoletim.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.msknrCampoBoletim.Size = New System.Drawing.Size(159, 20)
        Me.msknrCampoBoletim.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(VBLibrary.VBRUN.AlignConstants.vbAlignTop, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(599, 39)
        Me.sbbButtonBar.TabIndex = 14
        '
        'cbotpCampo
        '
        Me.cbotpCampo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotpCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbotpCampo.HelpContextID = 27
        Me.cbotpCampo.Location = New System.Drawing.Point(128, 177)
        Me.cbotpCampo.Name = "cbotpCampo"
        Me.cbotpCampo.Size = New System.Drawing.Size(101, 21)
        Me.cbotpCampo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbotpCampo.TabIndex = 5
        '
        'lblNumeroDaFicha
        '
        Me.lblNumeroDaFicha.BackColor = System.Drawing.SystemColors.Control
        Me.lblNumeroDaFicha.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblNumeroDaFicha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumeroDaFicha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumeroDaFicha.Location = New System.Drawing.Point(15, 153)
        Me.lblNumeroDaFicha.Name = "lblNumeroDaFicha"
        Me.lblNumeroDaFicha.Size = New System.Drawing.Size(112, 13)
        Me.lblNumeroDaFicha.TabIndex = 16
        Me.lblNumeroDaFicha.Text = "Guia de Localização:"
        Me.lblNumeroDaFicha.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTipodeCampo
        '
        Me.lblTipodeCampo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipodeCampo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblTipodeCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipodeCampo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipodeCampo.Location = New System.Drawing.Point(12, 181)
        Me.lblTipodeCampo.Name = "lblTipodeCampo"
        Me.lblTipodeCampo.Size = New System.Drawing.Size(114, 13)
        Me.lblTipodeCampo.TabIndex = 17
        Me.lblTipodeCampo.Text = "Tipo de Campo:"
        Me.lblTipodeCampo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNumerodeDecimais
        '
        Me.lblNumerodeDecimais.BackColor = System.Drawing.SystemColors.Control
        Me.lblNumerodeDecimais.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblNumerodeDecimais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumerodeDecimais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumerodeDecimais.Location = New System.Drawing.Point(13, 233)
        Me.lblNumerodeDecimais.Name = "lblNumerodeDecimais"
        Me.lblNumerodeDecimais.Size = New System.Drawing.Size(114, 13)
        Me.lblNumerodeDecimais.TabIndex = 18
        Me.lblNumerodeDecimais.Text = "Número de Decimais:"
        Me.lblNumerodeDecimais.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmCadastraBoletim
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(599, 284)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkidLog)
        Me.Controls.Add(Me.chkidConsistencia)
        Me.Controls.Add(Me.chkidObrigatorio)
        Me.Controls.Add(Me.mskcdtipocadastro)
        Me.Controls.Add(Me.cbonmFicha)
        Me.Controls.Add(Me.mskvlMaximo)
        Me.Controls.Add(Me.mskvlMinimo)
        Me.Controls.Add(Me.cbovlDecimaisCampo)
        Me.Controls.Add(Me.txtdsMsgRodape)
        Me.Controls.Add(Me.mskvlTamanhoCampo)
        Me.Controls.Add(Me.msknrSequenciaBoletim)
        Me.Controls.Add(Me.txtdsLabelTela)
        Me.Controls.Add(Me.msknrCampoBoletim)
        Me.Controls.Add(Me.cbotpCampo)
        Me.Controls.Add(Me.lblNumeroDaFicha)
        Me.Controls.Add(Me.lblTipodeCampo)
        Me.Controls.Add(Me.lblNumerodeDecimais)
        Me.HelpContextID = 487000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(316, 106)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCadastraBoletim"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Campos"
        CType(Me.mskcdtipocadastro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlMaximo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlMinimo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsMsgRodape, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlTamanhoCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrSequenciaBoletim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsLabelTela, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrCampoBoletim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents chkidLog As SUControls.SUCheckBox
    Public WithEvents chkidConsistencia As SUControls.SUCheckBox
    Public WithEvents chkidObrigatorio As SUControls.SUCheckBox
    Public WithEvents mskcdtipocadastro As SUControls.SUMask
    Public WithEvents cbonmFicha As SUControls.SUComboBox
    Public WithEvents mskvlMaximo As SUControls.SUMask
    Public WithEvents mskvlMinimo As SUControls.SUMask
    Public WithEvents cbovlDecimaisCampo As SUControls.SUComboBox
    Public WithEvents txtdsMsgRodape As SUControls.SUMask
    Public WithEvents mskvlTamanhoCampo As SUControls.SUMask
    Public WithEvents msknrSequenciaBoletim As SUControls.SUMask
    Public WithEvents txtdsLabelTela As SUControls.SUMask
    Public WithEvents msknrCampoBoletim As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cbotpCampo As SUControls.SUComboBox
    Public WithEvents lblNumeroDaFicha As SUControls.SULabel
    Public WithEvents lblTipodeCampo As SUControls.SULabel
    Public WithEvents lblNumerodeDecimais As SUControls.SULabel
End Class
