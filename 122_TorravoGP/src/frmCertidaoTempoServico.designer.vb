<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCertidaoTempoServico
    Inherits frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido por Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCertidaoTempoServico))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkConsiderarFevereiro28diasAnoBissexto = New SUControls.SUCheckBox()
        Me.optTempPessoaINSS = New SUControls.SUOptionButton()
        Me.optTempContrato = New SUControls.SUOptionButton()
        Me.optTempPessoa = New SUControls.SUOptionButton()
        Me.chkApuracaoPadraoINSS = New SUControls.SUCheckBox()
        Me.chkFormatador = New SUControls.SUCheckBox()
        Me.mskIdadeFem = New SUControls.SUMask()
        Me.mskqtTempoDeFem = New SUControls.SUMask()
        Me.mskqtTempoAFem = New SUControls.SUMask()
        Me.mskIdadeMasc = New SUControls.SUMask()
        Me.mskDtRefPeriodo = New SUControls.SUMask()
        Me.chkOutrosEmpregos = New SUControls.SUCheckBox()
        Me.mskqtTempoAMasc = New SUControls.SUMask()
        Me.mskqtTempoDeMasc = New SUControls.SUMask()
        Me.mskcdAgenteNocivo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label_008 = New SUControls.SULabel()
        Me.Label_004 = New SUControls.SULabel()
        CType(Me.mskIdadeFem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskqtTempoDeFem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskqtTempoAFem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskIdadeMasc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRefPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskqtTempoAMasc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskqtTempoDeMasc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAgenteNocivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkConsiderarFevereiro28diasAnoBissexto
        '
        Me.chkConsiderarFevereiro28diasAnoBissexto.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsiderarFevereiro28diasAnoBissexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsiderarFevereiro28diasAnoBissexto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsiderarFevereiro28diasAnoBissexto.HelpContextID = 142107
        Me.chkConsiderarFevereiro28diasAnoBissexto.Location = New System.Drawing.Point(126, 240)
        Me.chkConsiderarFevereiro28diasAnoBissexto.Name = "chkConsiderarFevereiro28diasAnoBissexto"
        Me.chkConsiderarFevereiro28diasAnoBissexto.Size = New System.Drawing.Size(355, 18)
        Me.chkConsiderarFevereiro28diasAnoBissexto.TabIndex = 17
        Me.chkConsiderarFevereiro28diasAnoBissexto.Text = "Considerar 28 dias no mês de fevereiro para ano &bissexto"
        Me.chkConsiderarFevereiro28diasAnoBissexto.UseVisualStyleBackColor = False
        '
        'optTempPessoaINSS
        '
        Me.optTempPessoaINSS.BackColor = System.Drawing.SystemColors.Control
        Me.optTempPessoaINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTempPessoaINSS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTempPessoaINSS.Location = New System.Drawing.Point(142, 202)
        Me.optTempPessoaINSS.Name = "optTempPessoaINSS"
        Me.optTempPessoaINSS.Size = New System.Drawing.Size(255, 18)
        Me.optTempPessoaINSS.TabIndex = 16
        Me.optTempPessoaINSS.TabStop = True
        Me.optTempPessoaINSS.Text = "Tempo Anterior por Pessoa (Regra INSS)"
        Me.optTempPessoaINSS.UseVisualStyleBackColor = False
        '
        'optTempContrato
        '
        Me.optTempContrato.BackColor = System.Drawing.SystemColors.Control
        Me.optTempContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTempContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTempContrato.Location = New System.Drawing.Point(142, 218)
        Me.optTempContrato.Name = "optTempContrato"
        Me.optTempContrato.Size = New System.Drawing.Size(163, 18)
        Me.optTempContrato.TabIndex = 15
        Me.optTempContrato.TabStop = True
        Me.optTempContrato.Text = "Tempo Anterior por &Contrato"
        Me.optTempContrato.UseVisualStyleBackColor = False
        '
        'optTempPessoa
        '
        Me.optTempPessoa.BackColor = System.Drawing.SystemColors.Control
        Me.optTempPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTempPessoa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTempPessoa.Location = New System.Drawing.Point(142, 186)
        Me.optTempPessoa.Name = "optTempPessoa"
        Me.optTempPessoa.Size = New System.Drawing.Size(255, 18)
        Me.optTempPessoa.TabIndex = 14
        Me.optTempPessoa.TabStop = True
        Me.optTempPessoa.Text = "Tempo Anterior por &Pessoa (Imprime Separado)"
        Me.optTempPessoa.UseVisualStyleBackColor = False
        '
        'chkApuracaoPadraoINSS
        '
        Me.chkApuracaoPadraoINSS.BackColor = System.Drawing.SystemColors.Control
        Me.chkApuracaoPadraoINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkApuracaoPadraoINSS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkApuracaoPadraoINSS.HelpContextID = 142102
        Me.chkApuracaoPadraoINSS.Location = New System.Drawing.Point(126, 152)
        Me.chkApuracaoPadraoINSS.Name = "chkApuracaoPadraoINSS"
        Me.chkApuracaoPadraoINSS.Size = New System.Drawing.Size(212, 18)
        Me.chkApuracaoPadraoINSS.TabIndex = 8
        Me.chkApuracaoPadraoINSS.Text = "&Apuração Anos/Meses/Dias (365/30)"
        Me.chkApuracaoPadraoINSS.UseVisualStyleBackColor = False
        '
        'chkFormatador
        '
        Me.chkFormatador.BackColor = System.Drawing.SystemColors.Control
        Me.chkFormatador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFormatador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFormatador.HelpContextID = 142107
        Me.chkFormatador.Location = New System.Drawing.Point(126, 257)
        Me.chkFormatador.Name = "chkFormatador"
        Me.chkFormatador.Size = New System.Drawing.Size(211, 18)
        Me.chkFormatador.TabIndex = 10
        Me.chkFormatador.Text = "&Emite no Formatador de Documentos"
        Me.chkFormatador.UseVisualStyleBackColor = False
        '
        'mskIdadeFem
        '
        Me.mskIdadeFem.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskIdadeFem.Caption = "Idade:"
        Me.mskIdadeFem.ConsiderNullAsZero = False
        Me.mskIdadeFem.DataType = SUControls.SUMaskDataType.Integer
        Me.mskIdadeFem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskIdadeFem.HelpContextID = 142105
        Me.mskIdadeFem.KeyPreview = True
        Me.mskIdadeFem.Location = New System.Drawing.Point(244, 120)
        Me.mskIdadeFem.Mask = "##0"
        Me.mskIdadeFem.Name = "mskIdadeFem"
        Me.mskIdadeFem.Scrollbars = SUControls.SUMaskScrollbars.VerticalHorizontal
        Me.mskIdadeFem.Size = New System.Drawing.Size(66, 20)
        Me.mskIdadeFem.TabIndex = 7
        '
        'mskqtTempoDeFem
        '
        Me.mskqtTempoDeFem.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskqtTempoDeFem.Caption = "De:"
        Me.mskqtTempoDeFem.ConsiderNullAsZero = False
        Me.mskqtTempoDeFem.DataType = SUControls.SUMaskDataType.Integer
        Me.mskqtTempoDeFem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskqtTempoDeFem.HelpContextID = 142104
        Me.mskqtTempoDeFem.KeyPreview = True
        Me.mskqtTempoDeFem.Location = New System.Drawing.Point(99, 120)
        Me.mskqtTempoDeFem.Mask = "##0"
        Me.mskqtTempoDeFem.Name = "mskqtTempoDeFem"
        Me.mskqtTempoDeFem.Scrollbars = SUControls.SUMaskScrollbars.VerticalHorizontal
        Me.mskqtTempoDeFem.Size = New System.Drawing.Size(54, 20)
        Me.mskqtTempoDeFem.TabIndex = 5
        '
        'mskqtTempoAFem
        '
        Me.mskqtTempoAFem.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskqtTempoAFem.Caption = "até:"
        Me.mskqtTempoAFem.ConsiderNullAsZero = False
        Me.mskqtTempoAFem.DataType = SUControls.SUMaskDataType.Integer
        Me.mskqtTempoAFem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskqtTempoAFem.HelpContextID = 142104
        Me.mskqtTempoAFem.KeyPreview = True
        Me.mskqtTempoAFem.Location = New System.Drawing.Point(166, 120)
        Me.mskqtTempoAFem.Mask = "##0"
        Me.mskqtTempoAFem.Name = "mskqtTempoAFem"
        Me.mskqtTempoAFem.Scrollbars = SUControls.SUMaskScrollbars.VerticalHorizontal
        Me.mskqtTempoAFem.Size = New System.Drawing.Size(54, 20)
        Me.mskqtTempoAFem.TabIndex = 6
        '
        'mskIdadeMasc
        '
        Me.mskIdadeMasc.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskIdadeMasc.Caption = "Idade:"
        Me.mskIdadeMasc.ConsiderNullAsZero = False
        Me.mskIdadeMasc.DataType = SUControls.SUMaskDataType.Integer
        Me.mskIdadeMasc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskIdadeMasc.HelpContextID = 142105
        Me.mskIdadeMasc.KeyPreview = True
        Me.mskIdadeMasc.Location = New System.Drawing.Point(244, 94)
        Me.mskIdadeMasc.Mask = "##0"
        Me.mskIdadeMasc.Name = "mskIdadeMasc"
        Me.mskIdadeMasc.Scrollbars = SUControls.SUMaskScrollbars.VerticalHorizontal
        Me.mskIdadeMasc.Size = New System.Drawing.Size(66, 20)
        Me.mskIdadeMasc.TabIndex = 4
        '
        'mskDtRefPeriodo
        '
        Me.mskDtRefPeriodo.Alignment = SUControls.SUMaskAlignment.Top
        Me.mskDtRefPeriodo.Caption = "Data de Referência:"
        Me.mskDtRefPeriodo.ConsiderNullAsZero = False
        Me.mskDtRefPeriodo.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtRefPeriodo.Enabled = False
        Me.mskDtRefPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRefPeriodo.HelpContextID = 142101
        Me.mskDtRefPeriodo.KeyPreview = True
        Me.mskDtRefPeriodo.Location = New System.Drawing.Point(22, 46)
        Me.mskDtRefPeriodo.Mask = "DD/MM/YYYY"
        Me.mskDtRefPeriodo.Name = "mskDtRefPeriodo"
        Me.mskDtRefPeriodo.Scrollbars = SUControls.SUMaskScrollbars.VerticalHorizontal
        Me.mskDtRefPeriodo.Size = New System.Drawing.Size(187, 20)
        Me.mskDtRefPeriodo.TabIndex = 0
        '
        'chkOutrosEmpregos
        '
        Me.chkOutrosEmpregos.BackColor = System.Drawing.SystemColors.Control
        Me.chkOutrosEmpregos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOutrosEmpregos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOutrosEmpregos.HelpContextID = 142106
        Me.chkOutrosEmpregos.Location = New System.Drawing.Point(126, 169)
        Me.chkOutrosEmpregos.Name = "chkOutrosEmpregos"
        Me.chkOutrosEmpregos.Size = New System.Drawing.Size(162, 18)
        Me.chkOutrosEmpregos.TabIndex = 9
        Me.chkOutrosEmpregos.Text = "Inclusive &Outros Empregos"
        Me.chkOutrosEmpregos.UseVisualStyleBackColor = False
        '
        'mskqtTempoAMasc
        '
        Me.mskqtTempoAMasc.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskqtTempoAMasc.Caption = "até:"
        Me.mskqtTempoAMasc.ConsiderNullAsZero = False
        Me.mskqtTempoAMasc.DataType = SUControls.SUMaskDataType.Integer
        Me.mskqtTempoAMasc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskqtTempoAMasc.HelpContextID = 142104
        Me.mskqtTempoAMasc.KeyPreview = True
        Me.mskqtTempoAMasc.Location = New System.Drawing.Point(166, 94)
        Me.mskqtTempoAMasc.Mask = "##0"
        Me.mskqtTempoAMasc.Name = "mskqtTempoAMasc"
        Me.mskqtTempoAMasc.Scrollbars = SUControls.SUMaskScrollbars.VerticalHorizontal
        Me.mskqtTempoAMasc.Size = New System.Drawing.Size(54, 20)
        Me.mskqtTempoAMasc.TabIndex = 3
        '
        'mskqtTempoDeMasc
        '
        Me.mskqtTempoDeMasc.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskqtTempoDeMasc.Caption = "De:"
        Me.mskqtTempoDeMasc.ConsiderNullAsZero = False
        Me.mskqtTempoDeMasc.DataType = SUControls.SUMaskDataType.Integer
        Me.mskqtTempoDeMasc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskqtTempoDeMasc.HelpContextID = 142104
        Me.mskqtTempoDeMasc.KeyPreview = True
        Me.mskqtTempoDeMasc.Location = New System.Drawing.Point(99, 94)
        Me.mskqtTempoDeMasc.Mask = "##0"
        Me.mskqtTempoDeMasc.Name = "mskqtTempoDeMasc"
        Me.mskqtTempoDeMasc.Scrollbars = SUControls.SUMaskScrollbars.VerticalHorizontal
        Me.mskqtTempoDeMasc.Size = New System.Drawing.Size(54, 20)
        Me.mskqtTempoDeMasc.TabIndex = 2
        '
        'mskcdAgenteNocivo
        '
        Me.mskcdAgenteNocivo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdAgenteNocivo.Caption = "Agente Nocivo:"
        Me.mskcdAgenteNocivo.ConsiderNullAsZero = False
        Me.mskcdAgenteNocivo.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdAgenteNocivo.DescriptionLength = 40
        Me.mskcdAgenteNocivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAgenteNocivo.HelpButton = True
        Me.mskcdAgenteNocivo.HelpContextID = 142103
        Me.mskcdAgenteNocivo.KeyPreview = True
        Me.mskcdAgenteNocivo.Location = New System.Drawing.Point(42, 70)
        Me.mskcdAgenteNocivo.Mask = "###0"
        Me.mskcdAgenteNocivo.Name = "mskcdAgenteNocivo"
        Me.mskcdAgenteNocivo.Scrollbars = SUControls.SUMaskScrollbars.VerticalHorizontal
        Me.mskcdAgenteNocivo.Size = New System.Drawing.Size(585, 20)
        Me.mskcdAgenteNocivo.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(640, 39)
        Me.sbbButtonBar.TabIndex = 11
        '
        'Label_008
        '
        Me.Label_008.AutoSize = True
        Me.Label_008.BackColor = System.Drawing.SystemColors.Control
        Me.Label_008.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_008.Location = New System.Drawing.Point(44, 124)
        Me.Label_008.Name = "Label_008"
        Me.Label_008.Size = New System.Drawing.Size(52, 13)
        Me.Label_008.TabIndex = 12
        Me.Label_008.Text = "Feminino:"
        Me.Label_008.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_004
        '
        Me.Label_004.AutoSize = True
        Me.Label_004.BackColor = System.Drawing.SystemColors.Control
        Me.Label_004.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_004.Location = New System.Drawing.Point(35, 98)
        Me.Label_004.Name = "Label_004"
        Me.Label_004.Size = New System.Drawing.Size(58, 13)
        Me.Label_004.TabIndex = 13
        Me.Label_004.Text = "Masculino:"
        Me.Label_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmCertidaoTempoServico
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(640, 273)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkConsiderarFevereiro28diasAnoBissexto)
        Me.Controls.Add(Me.optTempPessoaINSS)
        Me.Controls.Add(Me.optTempContrato)
        Me.Controls.Add(Me.optTempPessoa)
        Me.Controls.Add(Me.chkApuracaoPadraoINSS)
        Me.Controls.Add(Me.chkFormatador)
        Me.Controls.Add(Me.mskIdadeFem)
        Me.Controls.Add(Me.mskqtTempoDeFem)
        Me.Controls.Add(Me.mskqtTempoAFem)
        Me.Controls.Add(Me.mskIdadeMasc)
        Me.Controls.Add(Me.mskDtRefPeriodo)
        Me.Controls.Add(Me.chkOutrosEmpregos)
        Me.Controls.Add(Me.mskqtTempoAMasc)
        Me.Controls.Add(Me.mskqtTempoDeMasc)
        Me.Controls.Add(Me.mskcdAgenteNocivo)
        Me.Controls.Add(Me.Label_008)
        Me.Controls.Add(Me.Label_004)
        Me.HelpContextID = 142000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(232, 115)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCertidaoTempoServico"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Certidão de Tempo de Serviço"
        CType(Me.mskIdadeFem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskqtTempoDeFem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskqtTempoAFem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskIdadeMasc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRefPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskqtTempoAMasc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskqtTempoDeMasc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAgenteNocivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkConsiderarFevereiro28diasAnoBissexto As SUControls.SUCheckBox
    Public WithEvents optTempPessoaINSS As SUControls.SUOptionButton
    Public WithEvents optTempContrato As SUControls.SUOptionButton
    Public WithEvents optTempPessoa As SUControls.SUOptionButton
    Public WithEvents chkApuracaoPadraoINSS As SUControls.SUCheckBox
    Public WithEvents chkFormatador As SUControls.SUCheckBox
    Public WithEvents mskIdadeFem As SUControls.SUMask
    Public WithEvents mskqtTempoDeFem As SUControls.SUMask
    Public WithEvents mskqtTempoAFem As SUControls.SUMask
    Public WithEvents mskIdadeMasc As SUControls.SUMask
    Public WithEvents mskDtRefPeriodo As SUControls.SUMask
    Public WithEvents chkOutrosEmpregos As SUControls.SUCheckBox
    Public WithEvents mskqtTempoAMasc As SUControls.SUMask
    Public WithEvents mskqtTempoDeMasc As SUControls.SUMask
    Public WithEvents mskcdAgenteNocivo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label_008 As SUControls.SULabel
    Public WithEvents Label_004 As SUControls.SULabel
End Class
