Imports SUControls
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImprimeEvento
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

    'Required by the Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Visual Basic Form Designer
    'It can be modified using the Visual Basic Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImprimeEvento))
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picSelecao = New SUControls.SUPictureBox()
        Me.FrmSexo = New SUControls.SUFrame()
        Me.optAmbosSexo = New SUControls.SUOptionButton()
        Me.optMasculino = New SUControls.SUOptionButton()
        Me.OptFeminino = New SUControls.SUOptionButton()
        Me.frmdtNascimento = New SUControls.SUFrame()
        Me.mskDtNasctoAte = New SUControls.SUMask()
        Me.mskDtNasctoDe = New SUControls.SUMask()
        Me.Label1_005 = New SUControls.SULabel()
        Me.Label1_004 = New SUControls.SULabel()
        Me.frmSelecaoPessoa = New SUControls.SUFrame()
        Me.optSelFuncionario = New SUControls.SUOptionButton()
        Me.OptSelPessoa = New SUControls.SUOptionButton()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picEvento = New SUControls.SUPictureBox()
        Me.chkImprimeTexto = New SUControls.SUCheckBox()
        Me.fraVencimento = New SUControls.SUFrame()
        Me.mskdtCicloAte = New SUControls.SUMask()
        Me.mskdtCicloDe = New SUControls.SUMask()
        Me.fraEventos = New SUControls.SUFrame()
        Me.TrgEvento = New SUControls.SUGrid()
        Me.frmQueEventos = New SUControls.SUFrame()
        Me.optEventoTodos = New SUControls.SUOptionButton()
        Me.optEventoSelecionado = New SUControls.SUOptionButton()
        Me.chkCicloVencido = New SUControls.SUCheckBox()
        Me.chkMostraObs = New SUControls.SUCheckBox()
        Me.frmdtIntervalo = New SUControls.SUFrame()
        Me.mskdtEventoDe = New SUControls.SUMask()
        Me.mskdtEventoAte = New SUControls.SUMask()
        Me.frmNatureza = New SUControls.SUFrame()
        Me.optNatTodos = New SUControls.SUOptionButton()
        Me.optNatPessoal = New SUControls.SUOptionButton()
        Me.optNatContratual = New SUControls.SUOptionButton()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.picClassificacao = New SUControls.SUPictureBox()
        Me.frmImpressao = New SUControls.SUFrame()
        Me.optImprEvento = New SUControls.SUOptionButton()
        Me.optImprOcorrencia = New SUControls.SUOptionButton()
        Me.optImprNivel = New SUControls.SUOptionButton()
        Me.frmQuebra = New SUControls.SUFrame()
        Me.optQuebraNivel = New SUControls.SUOptionButton()
        Me.optquebraEvento = New SUControls.SUOptionButton()
        Me.optQuebraOcorrencia = New SUControls.SUOptionButton()
        Me.fraOrdemEvento = New SUControls.SUFrame()
        Me.optOrdemData = New SUControls.SUOptionButton()
        Me.optOrdemCodigo = New SUControls.SUOptionButton()
        Me.fraOrdemPessoa = New SUControls.SUFrame()
        Me.optOrdemLotAlfa = New SUControls.SUOptionButton()
        Me.optOrdemLotNro = New SUControls.SUOptionButton()
        Me.optOrdemNro = New SUControls.SUOptionButton()
        Me.optOrdemAlfa = New SUControls.SUOptionButton()
        Me.frmApresentacao = New SUControls.SUFrame()
        Me.optApresEvento = New SUControls.SUOptionButton()
        Me.optApresPessoa = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picSelecao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picSelecao.SuspendLayout()
        Me.FrmSexo.SuspendLayout()
        Me.frmdtNascimento.SuspendLayout()
        CType(Me.mskDtNasctoAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtNasctoDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmSelecaoPessoa.SuspendLayout()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picEvento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picEvento.SuspendLayout()
        Me.fraVencimento.SuspendLayout()
        CType(Me.mskdtCicloAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCicloDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraEventos.SuspendLayout()
        CType(Me.TrgEvento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmQueEventos.SuspendLayout()
        Me.frmdtIntervalo.SuspendLayout()
        CType(Me.mskdtEventoDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtEventoAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmNatureza.SuspendLayout()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.picClassificacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picClassificacao.SuspendLayout()
        Me.frmImpressao.SuspendLayout()
        Me.frmQuebra.SuspendLayout()
        Me.fraOrdemEvento.SuspendLayout()
        Me.fraOrdemPessoa.SuspendLayout()
        Me.frmApresentacao.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(3, 40)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(460, 301)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 43
        Me.picTabs.TabMaxWidth = 0!
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picSelecao)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(452, 273)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Seleção"
        '
        'picSelecao
        '
        Me.picSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.picSelecao.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picSelecao.Controls.Add(Me.FrmSexo)
        Me.picSelecao.Controls.Add(Me.frmdtNascimento)
        Me.picSelecao.Controls.Add(Me.frmSelecaoPessoa)
        Me.picSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picSelecao.ForeColor = System.Drawing.SystemColors.Control
        Me.picSelecao.Location = New System.Drawing.Point(4, 4)
        Me.picSelecao.Name = "picSelecao"
        Me.picSelecao.Size = New System.Drawing.Size(433, 233)
        Me.picSelecao.TabIndex = 38
        '
        'FrmSexo
        '
        Me.FrmSexo.BackColor = System.Drawing.SystemColors.Control
        Me.FrmSexo.Controls.Add(Me.optAmbosSexo)
        Me.FrmSexo.Controls.Add(Me.optMasculino)
        Me.FrmSexo.Controls.Add(Me.OptFeminino)
        Me.FrmSexo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrmSexo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrmSexo.Location = New System.Drawing.Point(12, 60)
        Me.FrmSexo.Name = "FrmSexo"
        Me.FrmSexo.Size = New System.Drawing.Size(409, 47)
        Me.FrmSexo.TabIndex = 2
        Me.FrmSexo.TabStop = False
        Me.FrmSexo.Text = "Seleção de Sexo"
        '
        'optAmbosSexo
        '
        Me.optAmbosSexo.BackColor = System.Drawing.SystemColors.Control
        Me.optAmbosSexo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAmbosSexo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAmbosSexo.Location = New System.Drawing.Point(26, 24)
        Me.optAmbosSexo.Name = "optAmbosSexo"
        Me.optAmbosSexo.Size = New System.Drawing.Size(69, 18)
        Me.optAmbosSexo.TabIndex = 2
        Me.optAmbosSexo.TabStop = True
        Me.optAmbosSexo.Text = "Am&bos"
        Me.optAmbosSexo.UseVisualStyleBackColor = False
        '
        'optMasculino
        '
        Me.optMasculino.BackColor = System.Drawing.SystemColors.Control
        Me.optMasculino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMasculino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMasculino.Location = New System.Drawing.Point(156, 24)
        Me.optMasculino.Name = "optMasculino"
        Me.optMasculino.Size = New System.Drawing.Size(111, 18)
        Me.optMasculino.TabIndex = 3
        Me.optMasculino.Text = "&Masculino"
        Me.optMasculino.UseVisualStyleBackColor = False
        '
        'OptFeminino
        '
        Me.OptFeminino.BackColor = System.Drawing.SystemColors.Control
        Me.OptFeminino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptFeminino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptFeminino.Location = New System.Drawing.Point(284, 24)
        Me.OptFeminino.Name = "OptFeminino"
        Me.OptFeminino.Size = New System.Drawing.Size(103, 18)
        Me.OptFeminino.TabIndex = 4
        Me.OptFeminino.Text = "&Feminino"
        Me.OptFeminino.UseVisualStyleBackColor = False
        '
        'frmdtNascimento
        '
        Me.frmdtNascimento.BackColor = System.Drawing.SystemColors.Control
        Me.frmdtNascimento.Controls.Add(Me.mskDtNasctoAte)
        Me.frmdtNascimento.Controls.Add(Me.mskDtNasctoDe)
        Me.frmdtNascimento.Controls.Add(Me.Label1_005)
        Me.frmdtNascimento.Controls.Add(Me.Label1_004)
        Me.frmdtNascimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmdtNascimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmdtNascimento.Location = New System.Drawing.Point(12, 112)
        Me.frmdtNascimento.Name = "frmdtNascimento"
        Me.frmdtNascimento.Size = New System.Drawing.Size(409, 53)
        Me.frmdtNascimento.TabIndex = 5
        Me.frmdtNascimento.TabStop = False
        Me.frmdtNascimento.Text = "Seleção do Intervalo da Data de Nascimento"
        '
        'mskDtNasctoAte
        '
        Me.mskDtNasctoAte.ConsiderNullAsZero = False
        Me.mskDtNasctoAte.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtNasctoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtNasctoAte.HelpButton = True
        Me.mskDtNasctoAte.KeyPreview = True
        Me.mskDtNasctoAte.Location = New System.Drawing.Point(288, 21)
        Me.mskDtNasctoAte.Mask = "DD/MM/YYYY"
        Me.mskDtNasctoAte.Name = "mskDtNasctoAte"
        Me.mskDtNasctoAte.Scrollbars = SUControls.SUMaskScrollbars.Right
        Me.mskDtNasctoAte.Size = New System.Drawing.Size(102, 20)
        Me.mskDtNasctoAte.TabIndex = 6
        Me.mskDtNasctoAte.Version = SUControls.SUMaskButton.CrossPlatform
        '
        'mskDtNasctoDe
        '
        Me.mskDtNasctoDe.ConsiderNullAsZero = False
        Me.mskDtNasctoDe.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtNasctoDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtNasctoDe.HelpButton = True
        Me.mskDtNasctoDe.KeyPreview = True
        Me.mskDtNasctoDe.Location = New System.Drawing.Point(90, 21)
        Me.mskDtNasctoDe.Mask = "DD/MM/YYYY"
        Me.mskDtNasctoDe.Name = "mskDtNasctoDe"
        Me.mskDtNasctoDe.Scrollbars = SUControls.SUMaskScrollbars.Right
        Me.mskDtNasctoDe.Size = New System.Drawing.Size(102, 20)
        Me.mskDtNasctoDe.TabIndex = 5
        Me.mskDtNasctoDe.Version = SUControls.SUMaskButton.CrossPlatform
        '
        'Label1_005
        '
        Me.Label1_005.AutoSize = True
        Me.Label1_005.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_005.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label1_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_005.Location = New System.Drawing.Point(256, 25)
        Me.Label1_005.Name = "Label1_005"
        Me.Label1_005.Size = New System.Drawing.Size(26, 13)
        Me.Label1_005.TabIndex = 48
        Me.Label1_005.Text = "Até:"
        Me.Label1_005.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_004
        '
        Me.Label1_004.AutoSize = True
        Me.Label1_004.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_004.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label1_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_004.Location = New System.Drawing.Point(21, 25)
        Me.Label1_004.Name = "Label1_004"
        Me.Label1_004.Size = New System.Drawing.Size(64, 13)
        Me.Label1_004.TabIndex = 53
        Me.Label1_004.Text = "Nascido de:"
        Me.Label1_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmSelecaoPessoa
        '
        Me.frmSelecaoPessoa.BackColor = System.Drawing.SystemColors.Control
        Me.frmSelecaoPessoa.Controls.Add(Me.optSelFuncionario)
        Me.frmSelecaoPessoa.Controls.Add(Me.OptSelPessoa)
        Me.frmSelecaoPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmSelecaoPessoa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmSelecaoPessoa.Location = New System.Drawing.Point(12, 10)
        Me.frmSelecaoPessoa.Name = "frmSelecaoPessoa"
        Me.frmSelecaoPessoa.Size = New System.Drawing.Size(409, 47)
        Me.frmSelecaoPessoa.TabIndex = 0
        Me.frmSelecaoPessoa.TabStop = False
        Me.frmSelecaoPessoa.Text = "Seleção de Pessoas"
        '
        'optSelFuncionario
        '
        Me.optSelFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.optSelFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSelFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSelFuncionario.Location = New System.Drawing.Point(26, 20)
        Me.optSelFuncionario.Name = "optSelFuncionario"
        Me.optSelFuncionario.Size = New System.Drawing.Size(96, 18)
        Me.optSelFuncionario.TabIndex = 0
        Me.optSelFuncionario.TabStop = True
        Me.optSelFuncionario.Text = "F&uncionário"
        Me.optSelFuncionario.UseVisualStyleBackColor = False
        '
        'OptSelPessoa
        '
        Me.OptSelPessoa.BackColor = System.Drawing.SystemColors.Control
        Me.OptSelPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSelPessoa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptSelPessoa.Location = New System.Drawing.Point(156, 20)
        Me.OptSelPessoa.Name = "OptSelPessoa"
        Me.OptSelPessoa.Size = New System.Drawing.Size(131, 18)
        Me.OptSelPessoa.TabIndex = 1
        Me.OptSelPessoa.Text = "&Não Funcionário"
        Me.OptSelPessoa.UseVisualStyleBackColor = False
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picEvento)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(452, 273)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Evento"
        '
        'picEvento
        '
        Me.picEvento.BackColor = System.Drawing.SystemColors.Control
        Me.picEvento.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picEvento.Controls.Add(Me.chkImprimeTexto)
        Me.picEvento.Controls.Add(Me.fraVencimento)
        Me.picEvento.Controls.Add(Me.fraEventos)
        Me.picEvento.Controls.Add(Me.frmQueEventos)
        Me.picEvento.Controls.Add(Me.chkCicloVencido)
        Me.picEvento.Controls.Add(Me.chkMostraObs)
        Me.picEvento.Controls.Add(Me.frmdtIntervalo)
        Me.picEvento.Controls.Add(Me.frmNatureza)
        Me.picEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picEvento.ForeColor = System.Drawing.SystemColors.Control
        Me.picEvento.Location = New System.Drawing.Point(4, 4)
        Me.picEvento.Name = "picEvento"
        Me.picEvento.ScaleHeight = 3795.0!
        Me.picEvento.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picEvento.ScaleWidth = 6578.001!
        Me.picEvento.Size = New System.Drawing.Size(441, 257)
        Me.picEvento.TabIndex = 12
        '
        'chkImprimeTexto
        '
        Me.chkImprimeTexto.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeTexto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeTexto.Location = New System.Drawing.Point(288, 26)
        Me.chkImprimeTexto.Name = "chkImprimeTexto"
        Me.chkImprimeTexto.Size = New System.Drawing.Size(155, 18)
        Me.chkImprimeTexto.TabIndex = 13
        Me.chkImprimeTexto.Text = "Imprime Te&xto"
        Me.chkImprimeTexto.UseVisualStyleBackColor = False
        '
        'fraVencimento
        '
        Me.fraVencimento.BackColor = System.Drawing.SystemColors.Control
        Me.fraVencimento.Controls.Add(Me.mskdtCicloAte)
        Me.fraVencimento.Controls.Add(Me.mskdtCicloDe)
        Me.fraVencimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraVencimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraVencimento.Location = New System.Drawing.Point(280, 67)
        Me.fraVencimento.Name = "fraVencimento"
        Me.fraVencimento.Size = New System.Drawing.Size(153, 73)
        Me.fraVencimento.TabIndex = 15
        Me.fraVencimento.TabStop = False
        Me.fraVencimento.Text = "Período de Vencimento"
        '
        'mskdtCicloAte
        '
        Me.mskdtCicloAte.Caption = "Até:"
        Me.mskdtCicloAte.ConsiderNullAsZero = False
        Me.mskdtCicloAte.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtCicloAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCicloAte.HelpButton = True
        Me.mskdtCicloAte.KeyPreview = True
        Me.mskdtCicloAte.Location = New System.Drawing.Point(16, 44)
        Me.mskdtCicloAte.Mask = "DD/MM/YYYY"
        Me.mskdtCicloAte.Name = "mskdtCicloAte"
        Me.mskdtCicloAte.Scrollbars = SUControls.SUMaskScrollbars.Right
        Me.mskdtCicloAte.Size = New System.Drawing.Size(130, 20)
        Me.mskdtCicloAte.TabIndex = 16
        Me.mskdtCicloAte.Version = SUControls.SUMaskButton.CrossPlatform
        '
        'mskdtCicloDe
        '
        Me.mskdtCicloDe.Caption = "De:"
        Me.mskdtCicloDe.ConsiderNullAsZero = False
        Me.mskdtCicloDe.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtCicloDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCicloDe.HelpButton = True
        Me.mskdtCicloDe.KeyPreview = True
        Me.mskdtCicloDe.Location = New System.Drawing.Point(16, 20)
        Me.mskdtCicloDe.Mask = "DD/MM/YYYY"
        Me.mskdtCicloDe.Name = "mskdtCicloDe"
        Me.mskdtCicloDe.Scrollbars = SUControls.SUMaskScrollbars.Right
        Me.mskdtCicloDe.Size = New System.Drawing.Size(130, 20)
        Me.mskdtCicloDe.TabIndex = 15
        Me.mskdtCicloDe.Version = SUControls.SUMaskButton.CrossPlatform
        '
        'fraEventos
        '
        Me.fraEventos.BackColor = System.Drawing.SystemColors.Control
        Me.fraEventos.Controls.Add(Me.TrgEvento)
        Me.fraEventos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEventos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEventos.Location = New System.Drawing.Point(6, 141)
        Me.fraEventos.Name = "fraEventos"
        Me.fraEventos.Size = New System.Drawing.Size(433, 109)
        Me.fraEventos.TabIndex = 19
        Me.fraEventos.TabStop = False
        '
        'TrgEvento
        '
        Me.TrgEvento.AutoRedraw = True
        Me.TrgEvento.Editable = True
        Me.TrgEvento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrgEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrgEvento.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn1.Editable = True
        SUGridColumn1.Field = "cdCodigo"
        SUGridColumn1.Header = "Evento"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn1.HelpButton = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = Nothing
        SUGridColumn1.Width = 8
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Field = "dsDescricao"
        SUGridColumn2.Header = "Descrição do Evento"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.Length = 25
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = Nothing
        SUGridColumn2.Width = 25
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Ocorrência"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "####"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = Nothing
        SUGridColumn3.Width = 9
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn4.Header = "Descrição da Ocorrência"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn4.Length = 25
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn4.VListStyle = Nothing
        SUGridColumn4.Width = 25
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.Integer
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Nível"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "####"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn5.VListStyle = Nothing
        SUGridColumn5.Width = 8
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn6.Header = "Descrição do Nível"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn6.Length = 25
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn6.VListStyle = Nothing
        SUGridColumn6.Width = 25
        SUGridColumn6.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn1)
        SUGridLayout2.Columns.Add(SUGridColumn2)
        SUGridLayout2.Columns.Add(SUGridColumn3)
        SUGridLayout2.Columns.Add(SUGridColumn4)
        SUGridLayout2.Columns.Add(SUGridColumn5)
        SUGridLayout2.Columns.Add(SUGridColumn6)
        Me.TrgEvento.Layouts.Add(SUGridLayout2)
        Me.TrgEvento.LineInsertType = SUControls.SUGridLineInsertType.AfterLine
        Me.TrgEvento.Location = New System.Drawing.Point(8, 8)
        Me.TrgEvento.Name = "TrgEvento"
        Me.TrgEvento.RemoveEmptyRowOnExit = True
        Me.TrgEvento.Size = New System.Drawing.Size(425, 88)
        Me.TrgEvento.TabIndex = 19
        Me.TrgEvento.Tag = "0"
        '
        'frmQueEventos
        '
        Me.frmQueEventos.BackColor = System.Drawing.SystemColors.Control
        Me.frmQueEventos.Controls.Add(Me.optEventoTodos)
        Me.frmQueEventos.Controls.Add(Me.optEventoSelecionado)
        Me.frmQueEventos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmQueEventos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmQueEventos.Location = New System.Drawing.Point(4, 99)
        Me.frmQueEventos.Name = "frmQueEventos"
        Me.frmQueEventos.Size = New System.Drawing.Size(273, 41)
        Me.frmQueEventos.TabIndex = 47
        Me.frmQueEventos.TabStop = False
        Me.frmQueEventos.Text = "Quais Eventos"
        '
        'optEventoTodos
        '
        Me.optEventoTodos.BackColor = System.Drawing.SystemColors.Control
        Me.optEventoTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEventoTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEventoTodos.Location = New System.Drawing.Point(132, 16)
        Me.optEventoTodos.Name = "optEventoTodos"
        Me.optEventoTodos.Size = New System.Drawing.Size(72, 18)
        Me.optEventoTodos.TabIndex = 18
        Me.optEventoTodos.Text = "&Todos"
        Me.optEventoTodos.UseVisualStyleBackColor = False
        '
        'optEventoSelecionado
        '
        Me.optEventoSelecionado.BackColor = System.Drawing.SystemColors.Control
        Me.optEventoSelecionado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEventoSelecionado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEventoSelecionado.Location = New System.Drawing.Point(16, 16)
        Me.optEventoSelecionado.Name = "optEventoSelecionado"
        Me.optEventoSelecionado.Size = New System.Drawing.Size(99, 18)
        Me.optEventoSelecionado.TabIndex = 17
        Me.optEventoSelecionado.Text = "Selecionad&o"
        Me.optEventoSelecionado.UseVisualStyleBackColor = False
        '
        'chkCicloVencido
        '
        Me.chkCicloVencido.BackColor = System.Drawing.SystemColors.Control
        Me.chkCicloVencido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCicloVencido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCicloVencido.Location = New System.Drawing.Point(288, 44)
        Me.chkCicloVencido.Name = "chkCicloVencido"
        Me.chkCicloVencido.Size = New System.Drawing.Size(111, 18)
        Me.chkCicloVencido.TabIndex = 14
        Me.chkCicloVencido.Text = "Ciclo Ve&ncido"
        Me.chkCicloVencido.UseVisualStyleBackColor = False
        '
        'chkMostraObs
        '
        Me.chkMostraObs.BackColor = System.Drawing.SystemColors.Control
        Me.chkMostraObs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMostraObs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMostraObs.Location = New System.Drawing.Point(288, 8)
        Me.chkMostraObs.Name = "chkMostraObs"
        Me.chkMostraObs.Size = New System.Drawing.Size(145, 18)
        Me.chkMostraObs.TabIndex = 12
        Me.chkMostraObs.Text = "I&mprime Observação"
        Me.chkMostraObs.UseVisualStyleBackColor = False
        '
        'frmdtIntervalo
        '
        Me.frmdtIntervalo.BackColor = System.Drawing.SystemColors.Control
        Me.frmdtIntervalo.Controls.Add(Me.mskdtEventoDe)
        Me.frmdtIntervalo.Controls.Add(Me.mskdtEventoAte)
        Me.frmdtIntervalo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmdtIntervalo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmdtIntervalo.Location = New System.Drawing.Point(4, 54)
        Me.frmdtIntervalo.Name = "frmdtIntervalo"
        Me.frmdtIntervalo.Size = New System.Drawing.Size(273, 46)
        Me.frmdtIntervalo.TabIndex = 10
        Me.frmdtIntervalo.TabStop = False
        Me.frmdtIntervalo.Text = "Data da Ocorrência "
        '
        'mskdtEventoDe
        '
        Me.mskdtEventoDe.Caption = "De:"
        Me.mskdtEventoDe.ConsiderNullAsZero = False
        Me.mskdtEventoDe.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtEventoDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtEventoDe.HelpButton = True
        Me.mskdtEventoDe.KeyPreview = True
        Me.mskdtEventoDe.Location = New System.Drawing.Point(2, 20)
        Me.mskdtEventoDe.Mask = "DD/MM/YYYY"
        Me.mskdtEventoDe.Name = "mskdtEventoDe"
        Me.mskdtEventoDe.Scrollbars = SUControls.SUMaskScrollbars.Right
        Me.mskdtEventoDe.Size = New System.Drawing.Size(132, 20)
        Me.mskdtEventoDe.TabIndex = 10
        Me.mskdtEventoDe.Version = SUControls.SUMaskButton.CrossPlatform
        '
        'mskdtEventoAte
        '
        Me.mskdtEventoAte.Caption = "Até:"
        Me.mskdtEventoAte.ConsiderNullAsZero = False
        Me.mskdtEventoAte.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtEventoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtEventoAte.HelpButton = True
        Me.mskdtEventoAte.KeyPreview = True
        Me.mskdtEventoAte.Location = New System.Drawing.Point(137, 20)
        Me.mskdtEventoAte.Mask = "DD/MM/YYYY"
        Me.mskdtEventoAte.Name = "mskdtEventoAte"
        Me.mskdtEventoAte.Scrollbars = SUControls.SUMaskScrollbars.Right
        Me.mskdtEventoAte.Size = New System.Drawing.Size(129, 20)
        Me.mskdtEventoAte.TabIndex = 11
        Me.mskdtEventoAte.Version = SUControls.SUMaskButton.CrossPlatform
        '
        'frmNatureza
        '
        Me.frmNatureza.BackColor = System.Drawing.SystemColors.Control
        Me.frmNatureza.Controls.Add(Me.optNatTodos)
        Me.frmNatureza.Controls.Add(Me.optNatPessoal)
        Me.frmNatureza.Controls.Add(Me.optNatContratual)
        Me.frmNatureza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmNatureza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmNatureza.Location = New System.Drawing.Point(3, 6)
        Me.frmNatureza.Name = "frmNatureza"
        Me.frmNatureza.Size = New System.Drawing.Size(273, 47)
        Me.frmNatureza.TabIndex = 7
        Me.frmNatureza.TabStop = False
        Me.frmNatureza.Text = "Natureza do Evento"
        '
        'optNatTodos
        '
        Me.optNatTodos.BackColor = System.Drawing.SystemColors.Control
        Me.optNatTodos.Checked = True
        Me.optNatTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNatTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNatTodos.Location = New System.Drawing.Point(20, 20)
        Me.optNatTodos.Name = "optNatTodos"
        Me.optNatTodos.Size = New System.Drawing.Size(75, 18)
        Me.optNatTodos.TabIndex = 7
        Me.optNatTodos.TabStop = True
        Me.optNatTodos.Text = "Am&bas"
        Me.optNatTodos.UseVisualStyleBackColor = False
        '
        'optNatPessoal
        '
        Me.optNatPessoal.BackColor = System.Drawing.SystemColors.Control
        Me.optNatPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNatPessoal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNatPessoal.Location = New System.Drawing.Point(191, 20)
        Me.optNatPessoal.Name = "optNatPessoal"
        Me.optNatPessoal.Size = New System.Drawing.Size(79, 18)
        Me.optNatPessoal.TabIndex = 9
        Me.optNatPessoal.Text = "&Pessoal"
        Me.optNatPessoal.UseVisualStyleBackColor = False
        '
        'optNatContratual
        '
        Me.optNatContratual.BackColor = System.Drawing.SystemColors.Control
        Me.optNatContratual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNatContratual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNatContratual.Location = New System.Drawing.Point(98, 20)
        Me.optNatContratual.Name = "optNatContratual"
        Me.optNatContratual.Size = New System.Drawing.Size(96, 18)
        Me.optNatContratual.TabIndex = 8
        Me.optNatContratual.Text = "Contratual (&0)"
        Me.optNatContratual.UseVisualStyleBackColor = False
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.picClassificacao)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(452, 273)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Classificação"
        '
        'picClassificacao
        '
        Me.picClassificacao.BackColor = System.Drawing.SystemColors.Control
        Me.picClassificacao.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.picClassificacao.Controls.Add(Me.frmImpressao)
        Me.picClassificacao.Controls.Add(Me.frmQuebra)
        Me.picClassificacao.Controls.Add(Me.fraOrdemEvento)
        Me.picClassificacao.Controls.Add(Me.fraOrdemPessoa)
        Me.picClassificacao.Controls.Add(Me.frmApresentacao)
        Me.picClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picClassificacao.ForeColor = System.Drawing.SystemColors.Control
        Me.picClassificacao.Location = New System.Drawing.Point(4, 4)
        Me.picClassificacao.Name = "picClassificacao"
        Me.picClassificacao.Size = New System.Drawing.Size(437, 233)
        Me.picClassificacao.TabIndex = 37
        '
        'frmImpressao
        '
        Me.frmImpressao.BackColor = System.Drawing.SystemColors.Control
        Me.frmImpressao.Controls.Add(Me.optImprEvento)
        Me.frmImpressao.Controls.Add(Me.optImprOcorrencia)
        Me.frmImpressao.Controls.Add(Me.optImprNivel)
        Me.frmImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmImpressao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmImpressao.Location = New System.Drawing.Point(224, 138)
        Me.frmImpressao.Name = "frmImpressao"
        Me.frmImpressao.Size = New System.Drawing.Size(197, 89)
        Me.frmImpressao.TabIndex = 31
        Me.frmImpressao.TabStop = False
        Me.frmImpressao.Text = "Nível de Impressão"
        '
        'optImprEvento
        '
        Me.optImprEvento.BackColor = System.Drawing.SystemColors.Control
        Me.optImprEvento.Checked = True
        Me.optImprEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optImprEvento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optImprEvento.Location = New System.Drawing.Point(20, 20)
        Me.optImprEvento.Name = "optImprEvento"
        Me.optImprEvento.Size = New System.Drawing.Size(83, 18)
        Me.optImprEvento.TabIndex = 31
        Me.optImprEvento.TabStop = True
        Me.optImprEvento.Text = "Evento(&4)"
        Me.optImprEvento.UseVisualStyleBackColor = False
        '
        'optImprOcorrencia
        '
        Me.optImprOcorrencia.BackColor = System.Drawing.SystemColors.Control
        Me.optImprOcorrencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optImprOcorrencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optImprOcorrencia.Location = New System.Drawing.Point(20, 44)
        Me.optImprOcorrencia.Name = "optImprOcorrencia"
        Me.optImprOcorrencia.Size = New System.Drawing.Size(103, 18)
        Me.optImprOcorrencia.TabIndex = 32
        Me.optImprOcorrencia.Text = "Oco&rrência"
        Me.optImprOcorrencia.UseVisualStyleBackColor = False
        '
        'optImprNivel
        '
        Me.optImprNivel.BackColor = System.Drawing.SystemColors.Control
        Me.optImprNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optImprNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optImprNivel.Location = New System.Drawing.Point(20, 68)
        Me.optImprNivel.Name = "optImprNivel"
        Me.optImprNivel.Size = New System.Drawing.Size(87, 18)
        Me.optImprNivel.TabIndex = 33
        Me.optImprNivel.Text = "Nível(&5)"
        Me.optImprNivel.UseVisualStyleBackColor = False
        '
        'frmQuebra
        '
        Me.frmQuebra.BackColor = System.Drawing.SystemColors.Control
        Me.frmQuebra.Controls.Add(Me.optQuebraNivel)
        Me.frmQuebra.Controls.Add(Me.optquebraEvento)
        Me.frmQuebra.Controls.Add(Me.optQuebraOcorrencia)
        Me.frmQuebra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmQuebra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmQuebra.Location = New System.Drawing.Point(18, 138)
        Me.frmQuebra.Name = "frmQuebra"
        Me.frmQuebra.Size = New System.Drawing.Size(197, 89)
        Me.frmQuebra.TabIndex = 28
        Me.frmQuebra.TabStop = False
        Me.frmQuebra.Text = "Nível de Quebra"
        '
        'optQuebraNivel
        '
        Me.optQuebraNivel.BackColor = System.Drawing.SystemColors.Control
        Me.optQuebraNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optQuebraNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optQuebraNivel.Location = New System.Drawing.Point(20, 68)
        Me.optQuebraNivel.Name = "optQuebraNivel"
        Me.optQuebraNivel.Size = New System.Drawing.Size(87, 18)
        Me.optQuebraNivel.TabIndex = 30
        Me.optQuebraNivel.Text = "&Nível"
        Me.optQuebraNivel.UseVisualStyleBackColor = False
        '
        'optquebraEvento
        '
        Me.optquebraEvento.BackColor = System.Drawing.SystemColors.Control
        Me.optquebraEvento.Checked = True
        Me.optquebraEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optquebraEvento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optquebraEvento.Location = New System.Drawing.Point(20, 20)
        Me.optquebraEvento.Name = "optquebraEvento"
        Me.optquebraEvento.Size = New System.Drawing.Size(83, 18)
        Me.optquebraEvento.TabIndex = 28
        Me.optquebraEvento.TabStop = True
        Me.optquebraEvento.Text = "E&vento (&2)"
        Me.optquebraEvento.UseVisualStyleBackColor = False
        '
        'optQuebraOcorrencia
        '
        Me.optQuebraOcorrencia.BackColor = System.Drawing.SystemColors.Control
        Me.optQuebraOcorrencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optQuebraOcorrencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optQuebraOcorrencia.Location = New System.Drawing.Point(20, 44)
        Me.optQuebraOcorrencia.Name = "optQuebraOcorrencia"
        Me.optQuebraOcorrencia.Size = New System.Drawing.Size(103, 18)
        Me.optQuebraOcorrencia.TabIndex = 29
        Me.optQuebraOcorrencia.Text = "Ocorrência (&3)"
        Me.optQuebraOcorrencia.UseVisualStyleBackColor = False
        '
        'fraOrdemEvento
        '
        Me.fraOrdemEvento.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrdemEvento.Controls.Add(Me.optOrdemData)
        Me.fraOrdemEvento.Controls.Add(Me.optOrdemCodigo)
        Me.fraOrdemEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrdemEvento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrdemEvento.Location = New System.Drawing.Point(222, 9)
        Me.fraOrdemEvento.Name = "fraOrdemEvento"
        Me.fraOrdemEvento.Size = New System.Drawing.Size(200, 61)
        Me.fraOrdemEvento.TabIndex = 51
        Me.fraOrdemEvento.TabStop = False
        Me.fraOrdemEvento.Text = "Classificação do Evento"
        '
        'optOrdemData
        '
        Me.optOrdemData.BackColor = System.Drawing.SystemColors.Control
        Me.optOrdemData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOrdemData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOrdemData.Location = New System.Drawing.Point(16, 36)
        Me.optOrdemData.Name = "optOrdemData"
        Me.optOrdemData.Size = New System.Drawing.Size(150, 21)
        Me.optOrdemData.TabIndex = 23
        Me.optOrdemData.Text = "Data da &Ocorrência"
        Me.optOrdemData.UseVisualStyleBackColor = False
        '
        'optOrdemCodigo
        '
        Me.optOrdemCodigo.BackColor = System.Drawing.SystemColors.Control
        Me.optOrdemCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOrdemCodigo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOrdemCodigo.Location = New System.Drawing.Point(16, 16)
        Me.optOrdemCodigo.Name = "optOrdemCodigo"
        Me.optOrdemCodigo.Size = New System.Drawing.Size(154, 21)
        Me.optOrdemCodigo.TabIndex = 22
        Me.optOrdemCodigo.Text = "Có&digo"
        Me.optOrdemCodigo.UseVisualStyleBackColor = False
        '
        'fraOrdemPessoa
        '
        Me.fraOrdemPessoa.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrdemPessoa.Controls.Add(Me.optOrdemLotAlfa)
        Me.fraOrdemPessoa.Controls.Add(Me.optOrdemLotNro)
        Me.fraOrdemPessoa.Controls.Add(Me.optOrdemNro)
        Me.fraOrdemPessoa.Controls.Add(Me.optOrdemAlfa)
        Me.fraOrdemPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrdemPessoa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrdemPessoa.Location = New System.Drawing.Point(16, 71)
        Me.fraOrdemPessoa.Name = "fraOrdemPessoa"
        Me.fraOrdemPessoa.Size = New System.Drawing.Size(405, 65)
        Me.fraOrdemPessoa.TabIndex = 25
        Me.fraOrdemPessoa.TabStop = False
        Me.fraOrdemPessoa.Text = "Classificação da Pessoa"
        '
        'optOrdemLotAlfa
        '
        Me.optOrdemLotAlfa.BackColor = System.Drawing.SystemColors.Control
        Me.optOrdemLotAlfa.Checked = True
        Me.optOrdemLotAlfa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOrdemLotAlfa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOrdemLotAlfa.Location = New System.Drawing.Point(36, 40)
        Me.optOrdemLotAlfa.Name = "optOrdemLotAlfa"
        Me.optOrdemLotAlfa.Size = New System.Drawing.Size(167, 18)
        Me.optOrdemLotAlfa.TabIndex = 25
        Me.optOrdemLotAlfa.TabStop = True
        Me.optOrdemLotAlfa.Text = "Lot&ação e Nome da Pessoa"
        Me.optOrdemLotAlfa.UseVisualStyleBackColor = False
        '
        'optOrdemLotNro
        '
        Me.optOrdemLotNro.BackColor = System.Drawing.SystemColors.Control
        Me.optOrdemLotNro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOrdemLotNro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOrdemLotNro.Location = New System.Drawing.Point(248, 40)
        Me.optOrdemLotNro.Name = "optOrdemLotNro"
        Me.optOrdemLotNro.Size = New System.Drawing.Size(154, 18)
        Me.optOrdemLotNro.TabIndex = 27
        Me.optOrdemLotNro.Text = "Lotação e Matríc&ula"
        Me.optOrdemLotNro.UseVisualStyleBackColor = False
        '
        'optOrdemNro
        '
        Me.optOrdemNro.BackColor = System.Drawing.SystemColors.Control
        Me.optOrdemNro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOrdemNro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOrdemNro.Location = New System.Drawing.Point(248, 20)
        Me.optOrdemNro.Name = "optOrdemNro"
        Me.optOrdemNro.Size = New System.Drawing.Size(154, 18)
        Me.optOrdemNro.TabIndex = 26
        Me.optOrdemNro.Text = "&Matrícula"
        Me.optOrdemNro.UseVisualStyleBackColor = False
        '
        'optOrdemAlfa
        '
        Me.optOrdemAlfa.BackColor = System.Drawing.SystemColors.Control
        Me.optOrdemAlfa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOrdemAlfa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOrdemAlfa.Location = New System.Drawing.Point(36, 20)
        Me.optOrdemAlfa.Name = "optOrdemAlfa"
        Me.optOrdemAlfa.Size = New System.Drawing.Size(150, 18)
        Me.optOrdemAlfa.TabIndex = 24
        Me.optOrdemAlfa.Text = "Nome da &Pessoa"
        Me.optOrdemAlfa.UseVisualStyleBackColor = False
        '
        'frmApresentacao
        '
        Me.frmApresentacao.BackColor = System.Drawing.SystemColors.Control
        Me.frmApresentacao.Controls.Add(Me.optApresEvento)
        Me.frmApresentacao.Controls.Add(Me.optApresPessoa)
        Me.frmApresentacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmApresentacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmApresentacao.Location = New System.Drawing.Point(16, 8)
        Me.frmApresentacao.Name = "frmApresentacao"
        Me.frmApresentacao.Size = New System.Drawing.Size(193, 61)
        Me.frmApresentacao.TabIndex = 20
        Me.frmApresentacao.TabStop = False
        Me.frmApresentacao.Text = "Opção de Apresentação"
        '
        'optApresEvento
        '
        Me.optApresEvento.BackColor = System.Drawing.SystemColors.Control
        Me.optApresEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optApresEvento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optApresEvento.Location = New System.Drawing.Point(16, 36)
        Me.optApresEvento.Name = "optApresEvento"
        Me.optApresEvento.Size = New System.Drawing.Size(126, 20)
        Me.optApresEvento.TabIndex = 21
        Me.optApresEvento.Text = "Evento-Pessoas (&1)"
        Me.optApresEvento.UseVisualStyleBackColor = False
        '
        'optApresPessoa
        '
        Me.optApresPessoa.BackColor = System.Drawing.SystemColors.Control
        Me.optApresPessoa.Checked = True
        Me.optApresPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optApresPessoa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optApresPessoa.Location = New System.Drawing.Point(16, 16)
        Me.optApresPessoa.Name = "optApresPessoa"
        Me.optApresPessoa.Size = New System.Drawing.Size(131, 18)
        Me.optApresPessoa.TabIndex = 20
        Me.optApresPessoa.TabStop = True
        Me.optApresPessoa.Text = "Pessoa-Even&tos"
        Me.optApresPessoa.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton2.AccessKey = "I"
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Imprime"
        SUButtonBarButton1.AccessKey = "S"
        SUButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SUButtonBarButton1.Text = "Seleciona"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(468, 39)
        Me.sbbButtonBar.TabIndex = 50
        '
        'frmImprimeEvento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(468, 341)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.HelpContextID = 139200
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(344, 473)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmImprimeEvento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuEventos3E"
        Me.Text = "Demonstrativo de Eventos"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picSelecao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picSelecao.ResumeLayout(False)
        Me.FrmSexo.ResumeLayout(False)
        Me.frmdtNascimento.ResumeLayout(False)
        Me.frmdtNascimento.PerformLayout()
        CType(Me.mskDtNasctoAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtNasctoDe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmSelecaoPessoa.ResumeLayout(False)
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picEvento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picEvento.ResumeLayout(False)
        Me.fraVencimento.ResumeLayout(False)
        CType(Me.mskdtCicloAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCicloDe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraEventos.ResumeLayout(False)
        CType(Me.TrgEvento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmQueEventos.ResumeLayout(False)
        Me.frmdtIntervalo.ResumeLayout(False)
        CType(Me.mskdtEventoDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtEventoAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmNatureza.ResumeLayout(False)
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.picClassificacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picClassificacao.ResumeLayout(False)
        Me.frmImpressao.ResumeLayout(False)
        Me.frmQuebra.ResumeLayout(False)
        Me.fraOrdemEvento.ResumeLayout(False)
        Me.fraOrdemPessoa.ResumeLayout(False)
        Me.frmApresentacao.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picSelecao As SUControls.SUPictureBox
    Public WithEvents FrmSexo As SUControls.SUFrame
    Public WithEvents optAmbosSexo As SUControls.SUOptionButton
    Public WithEvents optMasculino As SUControls.SUOptionButton
    Public WithEvents OptFeminino As SUControls.SUOptionButton
    Public WithEvents frmdtNascimento As SUControls.SUFrame
    Public WithEvents mskDtNasctoAte As SUControls.SUMask
    Public WithEvents mskDtNasctoDe As SUControls.SUMask
    Public WithEvents Label1_005 As SUControls.SULabel
    Public WithEvents Label1_004 As SUControls.SULabel
    Public WithEvents frmSelecaoPessoa As SUControls.SUFrame
    Public WithEvents optSelFuncionario As SUControls.SUOptionButton
    Public WithEvents OptSelPessoa As SUControls.SUOptionButton
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picEvento As SUControls.SUPictureBox
    Public WithEvents chkImprimeTexto As SUControls.SUCheckBox
    Public WithEvents fraVencimento As SUControls.SUFrame
    Public WithEvents mskdtCicloAte As SUControls.SUMask
    Public WithEvents mskdtCicloDe As SUControls.SUMask
    Public WithEvents fraEventos As SUControls.SUFrame
    Public WithEvents TrgEvento As SUControls.SUGrid
    Public WithEvents frmQueEventos As SUControls.SUFrame
    Public WithEvents optEventoTodos As SUControls.SUOptionButton
    Public WithEvents optEventoSelecionado As SUControls.SUOptionButton
    Public WithEvents chkCicloVencido As SUControls.SUCheckBox
    Public WithEvents chkMostraObs As SUControls.SUCheckBox
    Public WithEvents frmdtIntervalo As SUControls.SUFrame
    Public WithEvents mskdtEventoDe As SUControls.SUMask
    Public WithEvents mskdtEventoAte As SUControls.SUMask
    Public WithEvents frmNatureza As SUControls.SUFrame
    Public WithEvents optNatTodos As SUControls.SUOptionButton
    Public WithEvents optNatPessoal As SUControls.SUOptionButton
    Public WithEvents optNatContratual As SUControls.SUOptionButton
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents picClassificacao As SUControls.SUPictureBox
    Public WithEvents frmImpressao As SUControls.SUFrame
    Public WithEvents optImprEvento As SUControls.SUOptionButton
    Public WithEvents optImprOcorrencia As SUControls.SUOptionButton
    Public WithEvents optImprNivel As SUControls.SUOptionButton
    Public WithEvents frmQuebra As SUControls.SUFrame
    Public WithEvents optQuebraNivel As SUControls.SUOptionButton
    Public WithEvents optquebraEvento As SUControls.SUOptionButton
    Public WithEvents optQuebraOcorrencia As SUControls.SUOptionButton
    Public WithEvents fraOrdemEvento As SUControls.SUFrame
    Public WithEvents optOrdemData As SUControls.SUOptionButton
    Public WithEvents optOrdemCodigo As SUControls.SUOptionButton
    Public WithEvents fraOrdemPessoa As SUControls.SUFrame
    Public WithEvents optOrdemLotAlfa As SUControls.SUOptionButton
    Public WithEvents optOrdemLotNro As SUControls.SUOptionButton
    Public WithEvents optOrdemNro As SUControls.SUOptionButton
    Public WithEvents optOrdemAlfa As SUControls.SUOptionButton
    Public WithEvents frmApresentacao As SUControls.SUFrame
    Public WithEvents optApresEvento As SUControls.SUOptionButton
    Public WithEvents optApresPessoa As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
