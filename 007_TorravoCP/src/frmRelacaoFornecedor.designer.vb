Imports SUControls

Partial Class frmRelacaoFornecedor
    Inherits SUForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelacaoFornecedor))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.fraBanco = New SUControls.SUFrame()
        Me.mskcdAgencia = New SUControls.SUMask()
        Me.mskcdBanco = New SUControls.SUMask()
        Me.lbldsAgencia = New SUControls.SULabel()
        Me.lbldsBanco = New SUControls.SULabel()
        Me.fraAtividade = New SUControls.SUFrame()
        Me.mskcdAtividade = New SUControls.SUMask()
        Me.lbldsAtividade = New SUControls.SULabel()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.optOpcao_002 = New SUControls.SUOptionButton()
        Me.optOpcao_001 = New SUControls.SUOptionButton()
        Me.optOpcao_000 = New SUControls.SUOptionButton()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.chkSaldo = New SUControls.SUCheckBox()
        Me.chkCredorSaldo = New SUControls.SUCheckBox()
        Me.chkTipo = New SUControls.SUCheckBox()
        Me.fraCredor = New SUControls.SUFrame()
        Me.mskcdCredorFinal = New SUControls.SUMask()
        Me.mskcdCredorInicial = New SUControls.SUMask()
        Me.txtTipoOpcao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraBanco.SuspendLayout()
        CType(Me.mskcdAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraAtividade.SuspendLayout()
        CType(Me.mskcdAtividade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        Me.fraCredor.SuspendLayout()
        CType(Me.mskcdCredorFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCredorInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.mskcdUG)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(8, 37)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(433, 49)
        Me.Frame3D3.TabIndex = 0
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdUG.DescriptionLength = 26
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdUG.Size = New System.Drawing.Size(388, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'fraBanco
        '
        Me.fraBanco.BackColor = System.Drawing.SystemColors.Control
        Me.fraBanco.Controls.Add(Me.mskcdAgencia)
        Me.fraBanco.Controls.Add(Me.mskcdBanco)
        Me.fraBanco.Controls.Add(Me.lbldsAgencia)
        Me.fraBanco.Controls.Add(Me.lbldsBanco)
        Me.fraBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBanco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBanco.Location = New System.Drawing.Point(8, 272)
        Me.fraBanco.Name = "fraBanco"
        Me.fraBanco.Size = New System.Drawing.Size(433, 73)
        Me.fraBanco.TabIndex = 12
        Me.fraBanco.TabStop = False
        Me.fraBanco.Text = "Banco/Agência"
        '
        'mskcdAgencia
        '
        Me.mskcdAgencia.Caption = "Agência:"
        Me.mskcdAgencia.ConsiderNullAsZero = False
        Me.mskcdAgencia.ConsiderNumberAsString = True
        Me.mskcdAgencia.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAgencia.HelpButton = True
        Me.mskcdAgencia.KeyPreview = True
        Me.mskcdAgencia.Location = New System.Drawing.Point(4, 44)
        Me.mskcdAgencia.Mask = "####"
        Me.mskcdAgencia.Name = "mskcdAgencia"
        Me.mskcdAgencia.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdAgencia.Size = New System.Drawing.Size(108, 20)
        Me.mskcdAgencia.TabIndex = 14
        '
        'mskcdBanco
        '
        Me.mskcdBanco.Caption = "Banco:"
        Me.mskcdBanco.ConsiderNullAsZero = False
        Me.mskcdBanco.ConsiderNumberAsString = True
        Me.mskcdBanco.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdBanco.HelpButton = True
        Me.mskcdBanco.KeyPreview = True
        Me.mskcdBanco.Location = New System.Drawing.Point(12, 20)
        Me.mskcdBanco.Mask = "####"
        Me.mskcdBanco.Name = "mskcdBanco"
        Me.mskcdBanco.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdBanco.Size = New System.Drawing.Size(100, 20)
        Me.mskcdBanco.TabIndex = 12
        '
        'lbldsAgencia
        '
        Me.lbldsAgencia.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsAgencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsAgencia.Location = New System.Drawing.Point(116, 48)
        Me.lbldsAgencia.Name = "lbldsAgencia"
        Me.lbldsAgencia.Size = New System.Drawing.Size(309, 13)
        Me.lbldsAgencia.TabIndex = 11
        '
        'lbldsBanco
        '
        Me.lbldsBanco.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsBanco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsBanco.Location = New System.Drawing.Point(116, 24)
        Me.lbldsBanco.Name = "lbldsBanco"
        Me.lbldsBanco.Size = New System.Drawing.Size(313, 13)
        Me.lbldsBanco.TabIndex = 13
        '
        'fraAtividade
        '
        Me.fraAtividade.BackColor = System.Drawing.SystemColors.Control
        Me.fraAtividade.Controls.Add(Me.mskcdAtividade)
        Me.fraAtividade.Controls.Add(Me.lbldsAtividade)
        Me.fraAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAtividade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAtividade.Location = New System.Drawing.Point(8, 224)
        Me.fraAtividade.Name = "fraAtividade"
        Me.fraAtividade.Size = New System.Drawing.Size(433, 49)
        Me.fraAtividade.TabIndex = 10
        Me.fraAtividade.TabStop = False
        Me.fraAtividade.Text = "Atividade de Credor"
        '
        'mskcdAtividade
        '
        Me.mskcdAtividade.Caption = "Código:"
        Me.mskcdAtividade.ConsiderNullAsZero = False
        Me.mskcdAtividade.ConsiderNumberAsString = True
        Me.mskcdAtividade.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAtividade.HelpButton = True
        Me.mskcdAtividade.KeyPreview = True
        Me.mskcdAtividade.Location = New System.Drawing.Point(4, 20)
        Me.mskcdAtividade.Mask = "###"
        Me.mskcdAtividade.Name = "mskcdAtividade"
        Me.mskcdAtividade.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdAtividade.Size = New System.Drawing.Size(96, 20)
        Me.mskcdAtividade.TabIndex = 10
        '
        'lbldsAtividade
        '
        Me.lbldsAtividade.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsAtividade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsAtividade.Location = New System.Drawing.Point(104, 24)
        Me.lbldsAtividade.Name = "lbldsAtividade"
        Me.lbldsAtividade.Size = New System.Drawing.Size(321, 13)
        Me.lbldsAtividade.TabIndex = 16
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.optOpcao_002)
        Me.Frame3D2.Controls.Add(Me.optOpcao_001)
        Me.Frame3D2.Controls.Add(Me.optOpcao_000)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(8, 88)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(269, 49)
        Me.Frame3D2.TabIndex = 2
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Ordenação"
        '
        'optOpcao_002
        '
        Me.optOpcao_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_002.Location = New System.Drawing.Point(184, 20)
        Me.optOpcao_002.Name = "optOpcao_002"
        Me.optOpcao_002.Size = New System.Drawing.Size(83, 18)
        Me.optOpcao_002.TabIndex = 4
        Me.optOpcao_002.TabStop = True
        Me.optOpcao_002.Text = "CNP&J/CPF"
        Me.optOpcao_002.UseVisualStyleBackColor = False
        '
        'optOpcao_001
        '
        Me.optOpcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_001.Location = New System.Drawing.Point(104, 20)
        Me.optOpcao_001.Name = "optOpcao_001"
        Me.optOpcao_001.Size = New System.Drawing.Size(67, 18)
        Me.optOpcao_001.TabIndex = 3
        Me.optOpcao_001.TabStop = True
        Me.optOpcao_001.Text = "Có&digo"
        Me.optOpcao_001.UseVisualStyleBackColor = False
        '
        'optOpcao_000
        '
        Me.optOpcao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_000.Location = New System.Drawing.Point(28, 20)
        Me.optOpcao_000.Name = "optOpcao_000"
        Me.optOpcao_000.Size = New System.Drawing.Size(63, 18)
        Me.optOpcao_000.TabIndex = 2
        Me.optOpcao_000.TabStop = True
        Me.optOpcao_000.Text = "&Nome"
        Me.optOpcao_000.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.chkSaldo)
        Me.Frame3D1.Controls.Add(Me.chkCredorSaldo)
        Me.Frame3D1.Controls.Add(Me.chkTipo)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 140)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(269, 81)
        Me.Frame3D1.TabIndex = 5
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Listar"
        '
        'chkSaldo
        '
        Me.chkSaldo.BackColor = System.Drawing.SystemColors.Control
        Me.chkSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSaldo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSaldo.Location = New System.Drawing.Point(24, 60)
        Me.chkSaldo.Name = "chkSaldo"
        Me.chkSaldo.Size = New System.Drawing.Size(143, 18)
        Me.chkSaldo.TabIndex = 7
        Me.chkSaldo.Text = "Credor com &Saldo Zero"
        Me.chkSaldo.UseVisualStyleBackColor = False
        '
        'chkCredorSaldo
        '
        Me.chkCredorSaldo.BackColor = System.Drawing.SystemColors.Control
        Me.chkCredorSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCredorSaldo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCredorSaldo.Location = New System.Drawing.Point(24, 20)
        Me.chkCredorSaldo.Name = "chkCredorSaldo"
        Me.chkCredorSaldo.Size = New System.Drawing.Size(135, 18)
        Me.chkCredorSaldo.TabIndex = 5
        Me.chkCredorSaldo.Text = "Cadastro Si&mplificado"
        Me.chkCredorSaldo.UseVisualStyleBackColor = False
        '
        'chkTipo
        '
        Me.chkTipo.BackColor = System.Drawing.SystemColors.Control
        Me.chkTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTipo.Location = New System.Drawing.Point(24, 40)
        Me.chkTipo.Name = "chkTipo"
        Me.chkTipo.Size = New System.Drawing.Size(187, 18)
        Me.chkTipo.TabIndex = 6
        Me.chkTipo.Text = "Separa por A&tividade de Credor"
        Me.chkTipo.UseVisualStyleBackColor = False
        '
        'fraCredor
        '
        Me.fraCredor.BackColor = System.Drawing.SystemColors.Control
        Me.fraCredor.Controls.Add(Me.mskcdCredorFinal)
        Me.fraCredor.Controls.Add(Me.mskcdCredorInicial)
        Me.fraCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCredor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCredor.Location = New System.Drawing.Point(284, 88)
        Me.fraCredor.Name = "fraCredor"
        Me.fraCredor.Size = New System.Drawing.Size(157, 85)
        Me.fraCredor.TabIndex = 8
        Me.fraCredor.TabStop = False
        Me.fraCredor.Text = "Credor"
        '
        'mskcdCredorFinal
        '
        Me.mskcdCredorFinal.Caption = "Final:"
        Me.mskcdCredorFinal.ConsiderNullAsZero = False
        Me.mskcdCredorFinal.ConsiderNumberAsString = True
        Me.mskcdCredorFinal.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdCredorFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCredorFinal.KeyPreview = True
        Me.mskcdCredorFinal.Location = New System.Drawing.Point(28, 52)
        Me.mskcdCredorFinal.Mask = "#####"
        Me.mskcdCredorFinal.Name = "mskcdCredorFinal"
        Me.mskcdCredorFinal.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdCredorFinal.Size = New System.Drawing.Size(85, 20)
        Me.mskcdCredorFinal.TabIndex = 9
        '
        'mskcdCredorInicial
        '
        Me.mskcdCredorInicial.Caption = "Inicial:"
        Me.mskcdCredorInicial.ConsiderNullAsZero = False
        Me.mskcdCredorInicial.ConsiderNumberAsString = True
        Me.mskcdCredorInicial.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdCredorInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCredorInicial.KeyPreview = True
        Me.mskcdCredorInicial.Location = New System.Drawing.Point(24, 24)
        Me.mskcdCredorInicial.Mask = "#####"
        Me.mskcdCredorInicial.Name = "mskcdCredorInicial"
        Me.mskcdCredorInicial.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdCredorInicial.Size = New System.Drawing.Size(89, 20)
        Me.mskcdCredorInicial.TabIndex = 8
        '
        'txtTipoOpcao
        '
        Me.txtTipoOpcao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txtTipoOpcao.ConsiderNullAsZero = False
        Me.txtTipoOpcao.ConsiderNumberAsString = True
        Me.txtTipoOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTipoOpcao.KeyPreview = True
        Me.txtTipoOpcao.Location = New System.Drawing.Point(332, 180)
        Me.txtTipoOpcao.MaxLength = 32767
        Me.txtTipoOpcao.Name = "txtTipoOpcao"
        Me.txtTipoOpcao.Size = New System.Drawing.Size(93, 21)
        Me.txtTipoOpcao.TabIndex = 20
        Me.txtTipoOpcao.TabStop = False
        Me.txtTipoOpcao.Text = "Tipo de Opção"
        Me.txtTipoOpcao.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        '
        'SuButtonBarButton1
        '
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        '
        'SuButtonBarButton2
        '
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
        '
        'SuButtonBarButton3
        '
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(449, 39)
        Me.sbbButtonBar.TabIndex = 19
        '
        'frmRelacaoFornecedor
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDouble
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(449, 349)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.fraBanco)
        Me.Controls.Add(Me.fraAtividade)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.fraCredor)
        Me.Controls.Add(Me.txtTipoOpcao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(389, 118)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinimizeBox = False
        Me.Name = "frmRelacaoFornecedor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relação Cadastral de Credor"
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraBanco.ResumeLayout(False)
        CType(Me.mskcdAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdBanco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraAtividade.ResumeLayout(False)
        CType(Me.mskcdAtividade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        Me.fraCredor.ResumeLayout(False)
        CType(Me.mskcdCredorFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCredorInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
