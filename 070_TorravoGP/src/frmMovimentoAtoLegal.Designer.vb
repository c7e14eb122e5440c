<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMovimentoAtoLegal
#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents fraImprime As SUControls.SUFrame
    Public WithEvents OpcData As SUControls.SUOptionButton
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents lstPrioridade As SUControls.SUListBox
    Public WithEvents lstClassificacao As SUControls.SUListBox
    Public WithEvents optValidade As SUControls.SUOptionButton
    Public WithEvents optInicioFim As SUControls.SUOptionButton
    Public WithEvents optTodos As SUControls.SUOptionButton
    Public WithEvents mskDataAte As SUControls.SUMask
    Public WithEvents mskDataDe As SUControls.SUMask
    Public WithEvents ocxTab1 As SUControls.SUTab
    Public WithEvents ocxTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents trgTipoMovimento As SUControls.SUGrid
    Public WithEvents ocxTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trgOcorrencias As SUControls.SUGrid
    Public WithEvents ocxTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents trgDocumento As SUControls.SUGrid
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents fraObservacao As SUControls.SUFrame
    Public WithEvents cmdOkObs As SUControls.SUCommandButton
    Public WithEvents txtObservacao As SUControls.SUMask
    Public WithEvents cmdCancelaObs As SUControls.SUCommandButton
    Public WithEvents lblObservacao As SUControls.SULabel
    Public WithEvents trgDataControl As SUControls.SUGrid
    Public WithEvents fraGera As SUControls.SUFrame
    Public WithEvents chkGera As SUControls.SUCheckBox
    Public WithEvents fraDados As SUControls.SUFrame
    Public WithEvents mskcdTipoEfetividade As SUControls.SUMask
    Public WithEvents chkTodasVencidas As SUControls.SUCheckBox
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents mskDtInicioValidade As SUControls.SUMask
    Public WithEvents mskDtFinalValidade As SUControls.SUMask
    Public WithEvents msknrOcor As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents mskcdTipoDocumento As SUControls.SUMask
    Public WithEvents mskcdTipoAto As SUControls.SUMask
    Public WithEvents mskdtInicioMovto As SUControls.SUMask
    Public WithEvents cmdAtoLegal As SUControls.SUFocusButton
    Public WithEvents fraInformar As SUControls.SUFrame
    Public WithEvents optMatricula As SUControls.SUOptionButton
    Public WithEvents optOcorrencia As SUControls.SUOptionButton
    Public WithEvents optGeraSeleciona As SUControls.SUOptionButton
    Public WithEvents trgMovimento As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout7 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn35 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn36 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout8 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn37 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn38 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout9 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn39 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn40 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMovimentoAtoLegal))
        Dim SuGridLayout10 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn41 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn42 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn43 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn44 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn45 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn46 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn47 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn48 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn49 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn50 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn51 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn52 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn53 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn54 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn55 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn56 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn57 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn58 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn59 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn60 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn61 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn62 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn63 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn64 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuButtonBarButton12 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton13 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton14 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.fraImprime = New SUControls.SUFrame()
        Me.OpcData = New SUControls.SUOptionButton()
        Me.cmdOK = New SUControls.SUCommandButton()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.lstPrioridade = New SUControls.SUListBox()
        Me.lstClassificacao = New SUControls.SUListBox()
        Me.optValidade = New SUControls.SUOptionButton()
        Me.optInicioFim = New SUControls.SUOptionButton()
        Me.optTodos = New SUControls.SUOptionButton()
        Me.mskDataAte = New SUControls.SUMask()
        Me.mskDataDe = New SUControls.SUMask()
        Me.ocxTab1 = New SUControls.SUTab()
        Me.ocxTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.trgTipoMovimento = New SUControls.SUGrid()
        Me.ocxTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.trgOcorrencias = New SUControls.SUGrid()
        Me.ocxTab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me.trgDocumento = New SUControls.SUGrid()
        Me.Label6 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.fraObservacao = New SUControls.SUFrame()
        Me.cmdOkObs = New SUControls.SUCommandButton()
        Me.txtObservacao = New SUControls.SUMask()
        Me.cmdCancelaObs = New SUControls.SUCommandButton()
        Me.lblObservacao = New SUControls.SULabel()
        Me.trgDataControl = New SUControls.SUGrid()
        Me.fraGera = New SUControls.SUFrame()
        Me.chkGera = New SUControls.SUCheckBox()
        Me.fraDados = New SUControls.SUFrame()
        Me.mskcdTipoEfetividade = New SUControls.SUMask()
        Me.chkTodasVencidas = New SUControls.SUCheckBox()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.mskDtInicioValidade = New SUControls.SUMask()
        Me.mskDtFinalValidade = New SUControls.SUMask()
        Me.msknrOcor = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.mskcdTipoDocumento = New SUControls.SUMask()
        Me.mskcdTipoAto = New SUControls.SUMask()
        Me.mskdtInicioMovto = New SUControls.SUMask()
        Me.cmdAtoLegal = New SUControls.SUFocusButton()
        Me.fraInformar = New SUControls.SUFrame()
        Me.optMatricula = New SUControls.SUOptionButton()
        Me.optOcorrencia = New SUControls.SUOptionButton()
        Me.optGeraSeleciona = New SUControls.SUOptionButton()
        Me.trgMovimento = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraImprime.SuspendLayout()
        CType(Me.mskDataAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ocxTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxTab1.SuspendLayout()
        Me.ocxTab1_TabPage0.SuspendLayout()
        CType(Me.trgTipoMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxTab1_TabPage1.SuspendLayout()
        CType(Me.trgOcorrencias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxTab1_TabPage2.SuspendLayout()
        CType(Me.trgDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraObservacao.SuspendLayout()
        CType(Me.txtObservacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraGera.SuspendLayout()
        Me.fraDados.SuspendLayout()
        CType(Me.mskcdTipoEfetividade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicioValidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtFinalValidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrOcor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoAto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicioMovto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraInformar.SuspendLayout()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(569, 187)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 35
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = 7
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BackStyle = 0
        Me.pnlAviso.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAviso.FloodType = 0
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(279, 187)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = 2
        Me.pnlAviso.Size = New System.Drawing.Size(292, 21)
        Me.pnlAviso.TabIndex = 34
        Me.pnlAviso.Text = "Aguarde..."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'fraImprime
        '
        Me.fraImprime.BackColor = System.Drawing.SystemColors.Control
        Me.fraImprime.Controls.Add(Me.OpcData)
        Me.fraImprime.Controls.Add(Me.cmdOK)
        Me.fraImprime.Controls.Add(Me.cmdCancela)
        Me.fraImprime.Controls.Add(Me.lstPrioridade)
        Me.fraImprime.Controls.Add(Me.lstClassificacao)
        Me.fraImprime.Controls.Add(Me.optValidade)
        Me.fraImprime.Controls.Add(Me.optInicioFim)
        Me.fraImprime.Controls.Add(Me.optTodos)
        Me.fraImprime.Controls.Add(Me.mskDataAte)
        Me.fraImprime.Controls.Add(Me.mskDataDe)
        Me.fraImprime.Controls.Add(Me.ocxTab1)
        Me.fraImprime.Controls.Add(Me.Label6)
        Me.fraImprime.Controls.Add(Me.Label2)
        Me.fraImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraImprime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraImprime.Location = New System.Drawing.Point(118, 237)
        Me.fraImprime.Name = "fraImprime"
        Me.fraImprime.Size = New System.Drawing.Size(698, 388)
        Me.fraImprime.TabIndex = 15
        Me.fraImprime.TabStop = False
        Me.fraImprime.Visible = False
        '
        'OpcData
        '
        Me.OpcData.BackColor = System.Drawing.SystemColors.Control
        Me.OpcData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpcData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OpcData.Location = New System.Drawing.Point(44, 64)
        Me.OpcData.Name = "OpcData"
        Me.OpcData.Size = New System.Drawing.Size(337, 18)
        Me.OpcData.TabIndex = 18
        Me.OpcData.TabStop = True
        Me.OpcData.Text = "Emissão po&r Data de início do movimento"
        Me.OpcData.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(354, 288)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(81, 21)
        Me.cmdOK.TabIndex = 44
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(455, 288)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(81, 21)
        Me.cmdCancela.TabIndex = 43
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'lstPrioridade
        '
        Me.lstPrioridade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPrioridade.HelpContextID = 99955
        Me.lstPrioridade.Location = New System.Drawing.Point(194, 321)
        Me.lstPrioridade.Name = "lstPrioridade"
        Me.lstPrioridade.Size = New System.Drawing.Size(122, 43)
        Me.lstPrioridade.TabIndex = 37
        '
        'lstClassificacao
        '
        Me.lstClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstClassificacao.HelpContextID = 99954
        Me.lstClassificacao.Location = New System.Drawing.Point(52, 321)
        Me.lstClassificacao.Name = "lstClassificacao"
        Me.lstClassificacao.Size = New System.Drawing.Size(122, 43)
        Me.lstClassificacao.TabIndex = 23
        '
        'optValidade
        '
        Me.optValidade.BackColor = System.Drawing.SystemColors.Control
        Me.optValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optValidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optValidade.Location = New System.Drawing.Point(44, 16)
        Me.optValidade.Name = "optValidade"
        Me.optValidade.Size = New System.Drawing.Size(339, 18)
        Me.optValidade.TabIndex = 15
        Me.optValidade.TabStop = True
        Me.optValidade.Text = "Considera Movimento com &Validade no Período De/Até"
        Me.optValidade.UseVisualStyleBackColor = False
        '
        'optInicioFim
        '
        Me.optInicioFim.BackColor = System.Drawing.SystemColors.Control
        Me.optInicioFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optInicioFim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optInicioFim.Location = New System.Drawing.Point(44, 33)
        Me.optInicioFim.Name = "optInicioFim"
        Me.optInicioFim.Size = New System.Drawing.Size(337, 18)
        Me.optInicioFim.TabIndex = 16
        Me.optInicioFim.TabStop = True
        Me.optInicioFim.Text = "Co&nsidera Movimento com Início e Fim no Período De/Até"
        Me.optInicioFim.UseVisualStyleBackColor = False
        '
        'optTodos
        '
        Me.optTodos.BackColor = System.Drawing.SystemColors.Control
        Me.optTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTodos.Location = New System.Drawing.Point(44, 49)
        Me.optTodos.Name = "optTodos"
        Me.optTodos.Size = New System.Drawing.Size(337, 18)
        Me.optTodos.TabIndex = 17
        Me.optTodos.TabStop = True
        Me.optTodos.Text = "&Todos os Movimentos"
        Me.optTodos.UseVisualStyleBackColor = False
        '
        'mskDataAte
        '
        Me.mskDataAte.Alignment = SUControls.SUMaskAlignment.vbRightAlignment
        Me.mskDataAte.Caption = "Até:"
        Me.mskDataAte.ConsiderNullAsZero = False
        Me.mskDataAte.DataType = SUControls.SUMaskDataType.vbDateType
        Me.mskDataAte.Enabled = False
        Me.mskDataAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataAte.KeyPreview = True
        Me.mskDataAte.Location = New System.Drawing.Point(514, 24)
        Me.mskDataAte.Mask = "DD/MM/YYYY"
        Me.mskDataAte.Name = "mskDataAte"
        Me.mskDataAte.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskDataAte.Size = New System.Drawing.Size(109, 20)
        Me.mskDataAte.TabIndex = 41
        Me.mskDataAte.Visible = False
        '
        'mskDataDe
        '
        Me.mskDataDe.Alignment = SUControls.SUMaskAlignment.vbRightAlignment
        Me.mskDataDe.Caption = "De:"
        Me.mskDataDe.ConsiderNullAsZero = False
        Me.mskDataDe.DataType = SUControls.SUMaskDataType.vbDateType
        Me.mskDataDe.Enabled = False
        Me.mskDataDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataDe.KeyPreview = True
        Me.mskDataDe.Location = New System.Drawing.Point(384, 24)
        Me.mskDataDe.Mask = "DD/MM/YYYY"
        Me.mskDataDe.Name = "mskDataDe"
        Me.mskDataDe.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskDataDe.Size = New System.Drawing.Size(110, 20)
        Me.mskDataDe.TabIndex = 42
        Me.mskDataDe.Visible = False
        '
        'ocxTab1
        '
        Me.ocxTab1.Controls.Add(Me.ocxTab1_TabPage0)
        Me.ocxTab1.Controls.Add(Me.ocxTab1_TabPage1)
        Me.ocxTab1.Controls.Add(Me.ocxTab1_TabPage2)
        Me.ocxTab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab1.ItemSize = New System.Drawing.Size(62, 0)
        Me.ocxTab1.Location = New System.Drawing.Point(60, 100)
        Me.ocxTab1.Multiline = True
        Me.ocxTab1.Name = "ocxTab1"
        Me.ocxTab1.SelectedIndex = 0
        Me.ocxTab1.ShowToolTips = True
        Me.ocxTab1.Size = New System.Drawing.Size(477, 185)
        Me.ocxTab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.ocxTab1.Tab = 0
        Me.ocxTab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.ocxTab1.TabIndex = 19
        Me.ocxTab1.TabMaxWidth = 0!
        '
        'ocxTab1_TabPage0
        '
        Me.ocxTab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTab1_TabPage0.Controls.Add(Me.trgTipoMovimento)
        Me.ocxTab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me.ocxTab1_TabPage0.Name = "ocxTab1_TabPage0"
        Me.ocxTab1_TabPage0.Size = New System.Drawing.Size(469, 159)
        Me.ocxTab1_TabPage0.TabIndex = 0
        Me.ocxTab1_TabPage0.Text = "Movimento"
        '
        'trgTipoMovimento
        '
        Me.trgTipoMovimento.AutoRedraw = True
        Me.trgTipoMovimento.Editable = True
        Me.trgTipoMovimento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgTipoMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgTipoMovimento.InsertEmptyRowOnEnter = True
        Me.trgTipoMovimento.KeyPreview = True
        SuGridColumn35.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn35.DataType = SUControls.SUGridColumnDataType.vbGridInteger
        SuGridColumn35.Editable = True
        SuGridColumn35.Header = "Tipo do Movimento"
        SuGridColumn35.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn35.HelpButton = True
        SuGridColumn35.LeaveIfEmpty = True
        SuGridColumn35.LeaveIfZero = True
        SuGridColumn35.Length = 0
        SuGridColumn35.Mask = "###0"
        SuGridColumn35.Required = True
        SuGridColumn35.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn35.VListStyle = 0
        SuGridColumn35.Width = 17
        SuGridColumn35.ZeroIsValid = False
        SuGridColumn36.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn36.Header = "Descrição"
        SuGridColumn36.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn36.Length = 25
        SuGridColumn36.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn36.VListStyle = 0
        SuGridColumn36.Width = 24
        SuGridColumn36.ZeroIsValid = False
        SuGridLayout7.Columns.Add(SuGridColumn35)
        SuGridLayout7.Columns.Add(SuGridColumn36)
        Me.trgTipoMovimento.Layouts.Add(SuGridLayout7)
        Me.trgTipoMovimento.LineInsertType = SUControls.SUGridLineInsertType.vbGridLineInsertDisabled
        Me.trgTipoMovimento.Location = New System.Drawing.Point(20, 20)
        Me.trgTipoMovimento.Name = "trgTipoMovimento"
        Me.trgTipoMovimento.RemoveEmptyRowOnExit = True
        Me.trgTipoMovimento.Size = New System.Drawing.Size(435, 124)
        Me.trgTipoMovimento.TabIndex = 20
        Me.trgTipoMovimento.Tag = "3"
        '
        'ocxTab1_TabPage1
        '
        Me.ocxTab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTab1_TabPage1.Controls.Add(Me.trgOcorrencias)
        Me.ocxTab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.ocxTab1_TabPage1.Name = "ocxTab1_TabPage1"
        Me.ocxTab1_TabPage1.Size = New System.Drawing.Size(469, 159)
        Me.ocxTab1_TabPage1.TabIndex = 1
        Me.ocxTab1_TabPage1.Text = "Efetividade"
        '
        'trgOcorrencias
        '
        Me.trgOcorrencias.AutoRedraw = True
        Me.trgOcorrencias.Editable = True
        Me.trgOcorrencias.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgOcorrencias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgOcorrencias.InsertEmptyRowOnEnter = True
        Me.trgOcorrencias.KeyPreview = True
        SuGridColumn37.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn37.DataType = SUControls.SUGridColumnDataType.vbGridInteger
        SuGridColumn37.Editable = True
        SuGridColumn37.Header = "Tipo de Efetividade"
        SuGridColumn37.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn37.HelpButton = True
        SuGridColumn37.LeaveIfEmpty = True
        SuGridColumn37.LeaveIfZero = True
        SuGridColumn37.Length = 0
        SuGridColumn37.Mask = "###0"
        SuGridColumn37.Required = True
        SuGridColumn37.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn37.VListStyle = 0
        SuGridColumn37.Width = 19
        SuGridColumn37.ZeroIsValid = False
        SuGridColumn38.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn38.Header = "Descrição"
        SuGridColumn38.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn38.Length = 25
        SuGridColumn38.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn38.VListStyle = 0
        SuGridColumn38.Width = 24
        SuGridColumn38.ZeroIsValid = False
        SuGridLayout8.Columns.Add(SuGridColumn37)
        SuGridLayout8.Columns.Add(SuGridColumn38)
        Me.trgOcorrencias.Layouts.Add(SuGridLayout8)
        Me.trgOcorrencias.LineInsertType = SUControls.SUGridLineInsertType.vbGridLineInsertDisabled
        Me.trgOcorrencias.Location = New System.Drawing.Point(17, 18)
        Me.trgOcorrencias.Name = "trgOcorrencias"
        Me.trgOcorrencias.RemoveEmptyRowOnExit = True
        Me.trgOcorrencias.Size = New System.Drawing.Size(435, 124)
        Me.trgOcorrencias.TabIndex = 21
        Me.trgOcorrencias.Tag = "3"
        '
        'ocxTab1_TabPage2
        '
        Me.ocxTab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTab1_TabPage2.Controls.Add(Me.trgDocumento)
        Me.ocxTab1_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.ocxTab1_TabPage2.Name = "ocxTab1_TabPage2"
        Me.ocxTab1_TabPage2.Size = New System.Drawing.Size(469, 159)
        Me.ocxTab1_TabPage2.TabIndex = 2
        Me.ocxTab1_TabPage2.Text = "Documento"
        '
        'trgDocumento
        '
        Me.trgDocumento.AutoRedraw = True
        Me.trgDocumento.Editable = True
        Me.trgDocumento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDocumento.InsertEmptyRowOnEnter = True
        Me.trgDocumento.KeyPreview = True
        SuGridColumn39.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn39.DataType = SUControls.SUGridColumnDataType.vbGridInteger
        SuGridColumn39.Editable = True
        SuGridColumn39.Header = "Tipo do Documento"
        SuGridColumn39.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn39.HelpButton = True
        SuGridColumn39.LeaveIfEmpty = True
        SuGridColumn39.LeaveIfZero = True
        SuGridColumn39.Length = 0
        SuGridColumn39.Mask = "###0"
        SuGridColumn39.Required = True
        SuGridColumn39.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn39.VListStyle = 0
        SuGridColumn39.Width = 17
        SuGridColumn39.ZeroIsValid = False
        SuGridColumn40.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn40.Header = "Descrição"
        SuGridColumn40.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn40.Length = 25
        SuGridColumn40.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn40.VListStyle = 0
        SuGridColumn40.Width = 24
        SuGridColumn40.ZeroIsValid = False
        SuGridLayout9.Columns.Add(SuGridColumn39)
        SuGridLayout9.Columns.Add(SuGridColumn40)
        Me.trgDocumento.Layouts.Add(SuGridLayout9)
        Me.trgDocumento.LineInsertType = SUControls.SUGridLineInsertType.vbGridLineInsertDisabled
        Me.trgDocumento.Location = New System.Drawing.Point(16, 17)
        Me.trgDocumento.Name = "trgDocumento"
        Me.trgDocumento.RemoveEmptyRowOnExit = True
        Me.trgDocumento.Size = New System.Drawing.Size(435, 124)
        Me.trgDocumento.TabIndex = 22
        Me.trgDocumento.Tag = "3"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(194, 303)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(165, 17)
        Me.Label6.TabIndex = 46
        Me.Label6.Text = "Sequência de Classificação:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(52, 303)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 17)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "Classificação:"
        '
        'fraObservacao
        '
        Me.fraObservacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraObservacao.Controls.Add(Me.cmdOkObs)
        Me.fraObservacao.Controls.Add(Me.txtObservacao)
        Me.fraObservacao.Controls.Add(Me.cmdCancelaObs)
        Me.fraObservacao.Controls.Add(Me.lblObservacao)
        Me.fraObservacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraObservacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraObservacao.Location = New System.Drawing.Point(480, 368)
        Me.fraObservacao.Name = "fraObservacao"
        Me.fraObservacao.Size = New System.Drawing.Size(606, 248)
        Me.fraObservacao.TabIndex = 27
        Me.fraObservacao.TabStop = False
        Me.fraObservacao.Text = "Observações do Movimento"
        Me.fraObservacao.Visible = False
        '
        'cmdOkObs
        '
        Me.cmdOkObs.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOkObs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOkObs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOkObs.Location = New System.Drawing.Point(536, 175)
        Me.cmdOkObs.Name = "cmdOkObs"
        Me.cmdOkObs.Size = New System.Drawing.Size(53, 22)
        Me.cmdOkObs.TabIndex = 28
        Me.cmdOkObs.Text = "O&K"
        Me.cmdOkObs.UseVisualStyleBackColor = False
        '
        'txtObservacao
        '
        Me.txtObservacao.ConsiderNullAsZero = False
        Me.txtObservacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtObservacao.KeyPreview = True
        Me.txtObservacao.Location = New System.Drawing.Point(17, 37)
        Me.txtObservacao.MaxLength = 32767
        Me.txtObservacao.MultiLine = True
        Me.txtObservacao.Name = "txtObservacao"
        Me.txtObservacao.Size = New System.Drawing.Size(506, 188)
        Me.txtObservacao.TabIndex = 29
        '
        'cmdCancelaObs
        '
        Me.cmdCancelaObs.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaObs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaObs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaObs.Location = New System.Drawing.Point(536, 204)
        Me.cmdCancelaObs.Name = "cmdCancelaObs"
        Me.cmdCancelaObs.Size = New System.Drawing.Size(53, 22)
        Me.cmdCancelaObs.TabIndex = 32
        Me.cmdCancelaObs.Text = "&Cancela"
        Me.cmdCancelaObs.UseVisualStyleBackColor = False
        '
        'lblObservacao
        '
        Me.lblObservacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblObservacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObservacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObservacao.Location = New System.Drawing.Point(8, 16)
        Me.lblObservacao.Name = "lblObservacao"
        Me.lblObservacao.Size = New System.Drawing.Size(508, 18)
        Me.lblObservacao.TabIndex = 33
        '
        'trgDataControl
        '
        Me.trgDataControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trgDataControl.AutoRedraw = True
        Me.trgDataControl.DataMode = SUControls.SUGridDataMode.vbGridDataModeMemory
        Me.trgDataControl.ExtendLastColumn = False
        Me.trgDataControl.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDataControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDataControl.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn1.Field = "cdMatricula"
        SuGridColumn1.Header = "Matrícula"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 8
        SuGridColumn1.Mask = "&&&&&&-&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 9
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.vbGridInteger
        SuGridColumn2.Field = "sqContrato"
        SuGridColumn2.Header = "Contrato"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "#0"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 7
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn3.Field = "nmFuncionario"
        SuGridColumn3.Header = "Nome"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn3.Length = 21
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 22
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn4.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn4.Field = "TipoAto"
        SuGridColumn4.Header = "Tipo do Ato"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn4.Length = 0
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 10
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn5.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn5.Field = "DSTipoMovimentoAto"
        SuGridColumn5.Header = "Descrição"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn5.Length = 0
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 20
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn6.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.vbGridInteger
        SuGridColumn6.Field = "cdTipoEfetividade"
        SuGridColumn6.Header = "Tipo de Efetividade"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn6.Length = 0
        SuGridColumn6.Mask = "###0"
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 16
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn7.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn7.Field = "dsTipoEfetividade"
        SuGridColumn7.Header = "Descrição"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn7.Length = 0
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 20
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn8.DataType = SUControls.SUGridColumnDataType.vbGridDate
        SuGridColumn8.Field = "dtInicioValidade"
        SuGridColumn8.Header = "Data Início "
        SuGridColumn8.Length = 10
        SuGridColumn8.Mask = "DD/MM/YYYY"
        SuGridColumn8.Required = True
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 14
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn9.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn9.DataType = SUControls.SUGridColumnDataType.vbGridInteger
        SuGridColumn9.Field = "NrOcorrencia"
        SuGridColumn9.Header = "Núm. Ocor."
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn9.Length = 0
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 10
        SuGridColumn9.ZeroIsValid = False
        SuGridColumn10.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn10.DataType = SUControls.SUGridColumnDataType.vbGridDate
        SuGridColumn10.Field = "dtFinalValidade"
        SuGridColumn10.Header = "Data Fim"
        SuGridColumn10.Length = 10
        SuGridColumn10.Mask = "DD/MM/YYYY"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 14
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn11.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn11.DataType = SUControls.SUGridColumnDataType.vbGridInteger
        SuGridColumn11.Field = "CdTipoDocumentoLegal"
        SuGridColumn11.Header = "Tipo do Documento"
        SuGridColumn11.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn11.Length = 0
        SuGridColumn11.Mask = "#0"
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.Width = 17
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn12.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn12.Field = "DsTipoDocumentoLegal"
        SuGridColumn12.Header = "Descrição"
        SuGridColumn12.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn12.Length = 0
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn12.VListStyle = 0
        SuGridColumn12.Width = 18
        SuGridColumn12.ZeroIsValid = False
        SuGridColumn13.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn13.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn13.DataType = SUControls.SUGridColumnDataType.vbGridInteger
        SuGridColumn13.Field = "DtAnoDocumentoLegal"
        SuGridColumn13.Header = "Ano"
        SuGridColumn13.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn13.Length = 0
        SuGridColumn13.Mask = "0000"
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn13.VListStyle = 0
        SuGridColumn13.Width = 5
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn14.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn14.DataType = SUControls.SUGridColumnDataType.vbGridInteger
        SuGridColumn14.Field = "NrDocumentoLegal"
        SuGridColumn14.Header = "Número Docto"
        SuGridColumn14.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn14.Length = 0
        SuGridColumn14.Mask = "#####0"
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn14.VListStyle = 0
        SuGridColumn14.Width = 18
        SuGridColumn14.ZeroIsValid = False
        SuGridColumn15.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn15.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn15.Field = "TipoAto"
        SuGridColumn15.Header = "Tipo do Ato"
        SuGridColumn15.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn15.Length = 0
        SuGridColumn15.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn15.VListStyle = 0
        SuGridColumn15.Width = 13
        SuGridColumn15.ZeroIsValid = False
        SuGridColumn16.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn16.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn16.Field = "DsAtoPessoal"
        SuGridColumn16.Header = "Descrição"
        SuGridColumn16.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn16.Length = 0
        SuGridColumn16.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn16.VListStyle = 0
        SuGridColumn16.Width = 25
        SuGridColumn16.ZeroIsValid = False
        SuGridColumn17.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn17.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn17.Field = "dsAtoLegal"
        SuGridColumn17.Header = "Fundamentação Legal"
        SuGridColumn17.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn17.Length = 0
        SuGridColumn17.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn17.VListStyle = 0
        SuGridColumn17.Width = 50
        SuGridColumn17.ZeroIsValid = False
        SuGridColumn18.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn18.Field = "dtemissao"
        SuGridColumn18.Header = "Data de Emissão"
        SuGridColumn18.Length = 0
        SuGridColumn18.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn18.VListStyle = 0
        SuGridColumn18.Width = 14
        SuGridColumn18.ZeroIsValid = False
        SuGridColumn19.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn19.Field = "dtPublicacao"
        SuGridColumn19.Header = "Data de Publicação"
        SuGridColumn19.Length = 0
        SuGridColumn19.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn19.VListStyle = 0
        SuGridColumn19.Width = 17
        SuGridColumn19.ZeroIsValid = False
        SuGridColumn20.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn20.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn20.Field = "Fundamento"
        SuGridColumn20.Header = "Fundamentação"
        SuGridColumn20.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn20.Length = 0
        SuGridColumn20.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn20.Visible = False
        SuGridColumn20.VListStyle = 0
        SuGridColumn20.Width = 25
        SuGridColumn20.ZeroIsValid = False
        SuGridColumn21.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn21.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn21.Field = "TipoPublicacao"
        SuGridColumn21.Header = "Tipo de Publicação"
        SuGridColumn21.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn21.Length = 0
        SuGridColumn21.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn21.VListStyle = 0
        SuGridColumn21.Width = 20
        SuGridColumn21.ZeroIsValid = False
        SuGridColumn22.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn22.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn22.Field = "nroficial"
        SuGridColumn22.Header = "Número Oficial"
        SuGridColumn22.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn22.Length = 0
        SuGridColumn22.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn22.VListStyle = 0
        SuGridColumn22.ZeroIsValid = False
        SuGridColumn23.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn23.ColumnType = SUControls.SUGridColumnType.vbGridIn
        SuGridColumn23.Field = "FatoGerador"
        SuGridColumn23.Header = "Fato Gerador"
        SuGridColumn23.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn23.LeaveIfEmpty = True
        SuGridColumn23.LeaveIfZero = True
        SuGridColumn23.Length = 0
        SuGridColumn23.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn23.VListStyle = 0
        SuGridColumn23.Width = 100
        SuGridColumn23.ZeroIsValid = False
        SuGridLayout10.Columns.Add(SuGridColumn1)
        SuGridLayout10.Columns.Add(SuGridColumn2)
        SuGridLayout10.Columns.Add(SuGridColumn3)
        SuGridLayout10.Columns.Add(SuGridColumn4)
        SuGridLayout10.Columns.Add(SuGridColumn5)
        SuGridLayout10.Columns.Add(SuGridColumn6)
        SuGridLayout10.Columns.Add(SuGridColumn7)
        SuGridLayout10.Columns.Add(SuGridColumn8)
        SuGridLayout10.Columns.Add(SuGridColumn9)
        SuGridLayout10.Columns.Add(SuGridColumn10)
        SuGridLayout10.Columns.Add(SuGridColumn11)
        SuGridLayout10.Columns.Add(SuGridColumn12)
        SuGridLayout10.Columns.Add(SuGridColumn13)
        SuGridLayout10.Columns.Add(SuGridColumn14)
        SuGridLayout10.Columns.Add(SuGridColumn15)
        SuGridLayout10.Columns.Add(SuGridColumn16)
        SuGridLayout10.Columns.Add(SuGridColumn17)
        SuGridLayout10.Columns.Add(SuGridColumn18)
        SuGridLayout10.Columns.Add(SuGridColumn19)
        SuGridLayout10.Columns.Add(SuGridColumn20)
        SuGridLayout10.Columns.Add(SuGridColumn21)
        SuGridLayout10.Columns.Add(SuGridColumn22)
        SuGridLayout10.Columns.Add(SuGridColumn23)
        Me.trgDataControl.Layouts.Add(SuGridLayout10)
        Me.trgDataControl.LineInsertType = SUControls.SUGridLineInsertType.vbGridLineInsertDisabled
        Me.trgDataControl.Location = New System.Drawing.Point(3, 173)
        Me.trgDataControl.Name = "trgDataControl"
        Me.trgDataControl.Size = New System.Drawing.Size(1020, 502)
        Me.trgDataControl.TabIndex = 31
        Me.trgDataControl.Visible = False
        '
        'fraGera
        '
        Me.fraGera.BackColor = System.Drawing.SystemColors.Control
        Me.fraGera.Controls.Add(Me.chkGera)
        Me.fraGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGera.Location = New System.Drawing.Point(472, 40)
        Me.fraGera.Name = "fraGera"
        Me.fraGera.Size = New System.Drawing.Size(193, 43)
        Me.fraGera.TabIndex = 4
        Me.fraGera.TabStop = False
        Me.fraGera.Text = "Geração:"
        '
        'chkGera
        '
        Me.chkGera.BackColor = System.Drawing.SystemColors.Control
        Me.chkGera.Enabled = False
        Me.chkGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGera.Location = New System.Drawing.Point(88, 20)
        Me.chkGera.Name = "chkGera"
        Me.chkGera.Size = New System.Drawing.Size(64, 18)
        Me.chkGera.TabIndex = 4
        Me.chkGera.Text = "Ge&rar"
        Me.chkGera.UseVisualStyleBackColor = False
        '
        'fraDados
        '
        Me.fraDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraDados.Controls.Add(Me.mskcdTipoEfetividade)
        Me.fraDados.Controls.Add(Me.chkTodasVencidas)
        Me.fraDados.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.fraDados.Controls.Add(Me.mskSqContrato)
        Me.fraDados.Controls.Add(Me.txtCdMatricula)
        Me.fraDados.Controls.Add(Me.mskDtInicioValidade)
        Me.fraDados.Controls.Add(Me.mskDtFinalValidade)
        Me.fraDados.Controls.Add(Me.msknrOcor)
        Me.fraDados.Controls.Add(Me.txtNmFuncionario)
        Me.fraDados.Controls.Add(Me.mskcdTipoDocumento)
        Me.fraDados.Controls.Add(Me.mskcdTipoAto)
        Me.fraDados.Controls.Add(Me.mskdtInicioMovto)
        Me.fraDados.Controls.Add(Me.cmdAtoLegal)
        Me.fraDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDados.Location = New System.Drawing.Point(3, 85)
        Me.fraDados.Name = "fraDados"
        Me.fraDados.Size = New System.Drawing.Size(662, 85)
        Me.fraDados.TabIndex = 5
        Me.fraDados.TabStop = False
        '
        'mskcdTipoEfetividade
        '
        Me.mskcdTipoEfetividade.Alignment = SUControls.SUMaskAlignment.vbCenterAlignment
        Me.mskcdTipoEfetividade.Caption = "Tipo de Efetividade:"
        Me.mskcdTipoEfetividade.ConsiderNullAsZero = False
        Me.mskcdTipoEfetividade.DataType = SUControls.SUMaskDataType.vbIntegerType
        Me.mskcdTipoEfetividade.DescriptionLength = 27
        Me.mskcdTipoEfetividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoEfetividade.HelpButton = True
        Me.mskcdTipoEfetividade.KeyPreview = True
        Me.mskcdTipoEfetividade.Location = New System.Drawing.Point(11, 38)
        Me.mskcdTipoEfetividade.Mask = "###0"
        Me.mskcdTipoEfetividade.Name = "mskcdTipoEfetividade"
        Me.mskcdTipoEfetividade.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskcdTipoEfetividade.Size = New System.Drawing.Size(462, 20)
        Me.mskcdTipoEfetividade.TabIndex = 9
        Me.mskcdTipoEfetividade.Visible = False
        '
        'chkTodasVencidas
        '
        Me.chkTodasVencidas.BackColor = System.Drawing.SystemColors.Control
        Me.chkTodasVencidas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTodasVencidas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTodasVencidas.Location = New System.Drawing.Point(412, 64)
        Me.chkTodasVencidas.Name = "chkTodasVencidas"
        Me.chkTodasVencidas.Size = New System.Drawing.Size(233, 18)
        Me.chkTodasVencidas.TabIndex = 11
        Me.chkTodasVencidas.Text = "Considera Movimento com Data &Vencida"
        Me.chkTodasVencidas.UseVisualStyleBackColor = False
        Me.chkTodasVencidas.Visible = False
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(249, 38)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 51
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.vbIntegerType
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(167, 38)
        Me.mskSqContrato.Mask = "#0"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskSqContrato.Size = New System.Drawing.Size(77, 20)
        Me.mskSqContrato.TabIndex = 7
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(11, 38)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 6
        '
        'mskDtInicioValidade
        '
        Me.mskDtInicioValidade.Caption = "Início do Movimento:"
        Me.mskDtInicioValidade.ConsiderNullAsZero = False
        Me.mskDtInicioValidade.DataType = SUControls.SUMaskDataType.vbDateType
        Me.mskDtInicioValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicioValidade.KeyPreview = True
        Me.mskDtInicioValidade.Location = New System.Drawing.Point(448, 12)
        Me.mskDtInicioValidade.Mask = "DD/MM/YYYY"
        Me.mskDtInicioValidade.Name = "mskDtInicioValidade"
        Me.mskDtInicioValidade.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskDtInicioValidade.Size = New System.Drawing.Size(189, 20)
        Me.mskDtInicioValidade.TabIndex = 12
        '
        'mskDtFinalValidade
        '
        Me.mskDtFinalValidade.Caption = "Fim:"
        Me.mskDtFinalValidade.ConsiderNullAsZero = False
        Me.mskDtFinalValidade.DataType = SUControls.SUMaskDataType.vbDateType
        Me.mskDtFinalValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFinalValidade.KeyPreview = True
        Me.mskDtFinalValidade.Location = New System.Drawing.Point(528, 61)
        Me.mskDtFinalValidade.Mask = "DD/MM/YYYY"
        Me.mskDtFinalValidade.Name = "mskDtFinalValidade"
        Me.mskDtFinalValidade.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskDtFinalValidade.Size = New System.Drawing.Size(109, 20)
        Me.mskDtFinalValidade.TabIndex = 14
        '
        'msknrOcor
        '
        Me.msknrOcor.Alignment = SUControls.SUMaskAlignment.vbCenterAlignment
        Me.msknrOcor.Caption = "Número de Ocorrências:"
        Me.msknrOcor.ConsiderNullAsZero = False
        Me.msknrOcor.DataType = SUControls.SUMaskDataType.vbIntegerType
        Me.msknrOcor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrOcor.KeyPreview = True
        Me.msknrOcor.Location = New System.Drawing.Point(484, 37)
        Me.msknrOcor.Mask = "##0"
        Me.msknrOcor.Name = "msknrOcor"
        Me.msknrOcor.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.msknrOcor.Size = New System.Drawing.Size(153, 20)
        Me.msknrOcor.TabIndex = 13
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(8, 13)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(430, 20)
        Me.txtNmFuncionario.TabIndex = 5
        '
        'mskcdTipoDocumento
        '
        Me.mskcdTipoDocumento.Alignment = SUControls.SUMaskAlignment.vbCenterAlignment
        Me.mskcdTipoDocumento.Caption = "Tipo do Documento:"
        Me.mskcdTipoDocumento.ConsiderNullAsZero = False
        Me.mskcdTipoDocumento.DataType = SUControls.SUMaskDataType.vbIntegerType
        Me.mskcdTipoDocumento.DescriptionLength = 20
        Me.mskcdTipoDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoDocumento.HelpButton = True
        Me.mskcdTipoDocumento.KeyPreview = True
        Me.mskcdTipoDocumento.Location = New System.Drawing.Point(7, 61)
        Me.mskcdTipoDocumento.Mask = "###0"
        Me.mskcdTipoDocumento.Name = "mskcdTipoDocumento"
        Me.mskcdTipoDocumento.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskcdTipoDocumento.Size = New System.Drawing.Size(389, 20)
        Me.mskcdTipoDocumento.TabIndex = 10
        '
        'mskcdTipoAto
        '
        Me.mskcdTipoAto.Alignment = SUControls.SUMaskAlignment.vbCenterAlignment
        Me.mskcdTipoAto.Caption = "Tipo do Ato:"
        Me.mskcdTipoAto.ConsiderNullAsZero = False
        Me.mskcdTipoAto.DataType = SUControls.SUMaskDataType.vbIntegerType
        Me.mskcdTipoAto.DescriptionLength = 20
        Me.mskcdTipoAto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoAto.HelpButton = True
        Me.mskcdTipoAto.KeyPreview = True
        Me.mskcdTipoAto.Location = New System.Drawing.Point(47, 13)
        Me.mskcdTipoAto.Mask = "###0"
        Me.mskcdTipoAto.Name = "mskcdTipoAto"
        Me.mskcdTipoAto.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskcdTipoAto.Size = New System.Drawing.Size(349, 20)
        Me.mskcdTipoAto.TabIndex = 8
        '
        'mskdtInicioMovto
        '
        Me.mskdtInicioMovto.Caption = "Inicia em:"
        Me.mskdtInicioMovto.ConsiderNullAsZero = False
        Me.mskdtInicioMovto.DataType = SUControls.SUMaskDataType.vbDateType
        Me.mskdtInicioMovto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicioMovto.HelpButton = True
        Me.mskdtInicioMovto.KeyPreview = True
        Me.mskdtInicioMovto.Location = New System.Drawing.Point(454, 61)
        Me.mskdtInicioMovto.Mask = "DD/MM/YYYY"
        Me.mskdtInicioMovto.Name = "mskdtInicioMovto"
        Me.mskdtInicioMovto.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskdtInicioMovto.Size = New System.Drawing.Size(164, 20)
        Me.mskdtInicioMovto.TabIndex = 39
        Me.mskdtInicioMovto.Version = 1
        '
        'cmdAtoLegal
        '
        Me.cmdAtoLegal.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAtoLegal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAtoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtoLegal.Image = CType(resources.GetObject("cmdAtoLegal.Image"), System.Drawing.Image)
        Me.cmdAtoLegal.Location = New System.Drawing.Point(552, 16)
        Me.cmdAtoLegal.Name = "cmdAtoLegal"
        Me.cmdAtoLegal.Picture = CType(resources.GetObject("cmdAtoLegal.Picture"), System.Drawing.Image)
        Me.cmdAtoLegal.Size = New System.Drawing.Size(71, 16)
        Me.cmdAtoLegal.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAtoLegal.TabIndex = 40
        Me.cmdAtoLegal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAtoLegal.UseVisualStyleBackColor = False
        '
        'fraInformar
        '
        Me.fraInformar.BackColor = System.Drawing.SystemColors.Control
        Me.fraInformar.Controls.Add(Me.optMatricula)
        Me.fraInformar.Controls.Add(Me.optOcorrencia)
        Me.fraInformar.Controls.Add(Me.optGeraSeleciona)
        Me.fraInformar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInformar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraInformar.Location = New System.Drawing.Point(3, 39)
        Me.fraInformar.Name = "fraInformar"
        Me.fraInformar.Size = New System.Drawing.Size(462, 43)
        Me.fraInformar.TabIndex = 1
        Me.fraInformar.TabStop = False
        Me.fraInformar.Text = "Lançamento por:"
        '
        'optMatricula
        '
        Me.optMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.optMatricula.Checked = True
        Me.optMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMatricula.Location = New System.Drawing.Point(24, 20)
        Me.optMatricula.Name = "optMatricula"
        Me.optMatricula.Size = New System.Drawing.Size(85, 18)
        Me.optMatricula.TabIndex = 1
        Me.optMatricula.TabStop = True
        Me.optMatricula.Text = "&Matrícula"
        Me.optMatricula.UseVisualStyleBackColor = False
        '
        'optOcorrencia
        '
        Me.optOcorrencia.BackColor = System.Drawing.SystemColors.Control
        Me.optOcorrencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOcorrencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOcorrencia.Location = New System.Drawing.Point(120, 20)
        Me.optOcorrencia.Name = "optOcorrencia"
        Me.optOcorrencia.Size = New System.Drawing.Size(123, 18)
        Me.optOcorrencia.TabIndex = 2
        Me.optOcorrencia.Text = "&Tipo de Movimento"
        Me.optOcorrencia.UseVisualStyleBackColor = False
        '
        'optGeraSeleciona
        '
        Me.optGeraSeleciona.BackColor = System.Drawing.SystemColors.Control
        Me.optGeraSeleciona.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGeraSeleciona.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGeraSeleciona.Location = New System.Drawing.Point(264, 19)
        Me.optGeraSeleciona.Name = "optGeraSeleciona"
        Me.optGeraSeleciona.Size = New System.Drawing.Size(195, 18)
        Me.optGeraSeleciona.TabIndex = 3
        Me.optGeraSeleciona.Text = "Tipo de Movimento/Selecio&na"
        Me.optGeraSeleciona.UseVisualStyleBackColor = False
        '
        'trgMovimento
        '
        Me.trgMovimento.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trgMovimento.AutoRedraw = True
        Me.trgMovimento.Editable = True
        Me.trgMovimento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = True
        SuGridColumn41.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn41.Editable = True
        SuGridColumn41.Header = "Matrícula"
        SuGridColumn41.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn41.LeaveIfEmpty = True
        SuGridColumn41.LeaveIfZero = True
        SuGridColumn41.Length = 8
        SuGridColumn41.Required = True
        SuGridColumn41.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn41.VListStyle = 0
        SuGridColumn41.Width = 12
        SuGridColumn41.ZeroIsValid = False
        SuGridColumn42.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn42.DataType = SUControls.SUGridColumnDataType.vbGridInteger
        SuGridColumn42.FetchAttributes = True
        SuGridColumn42.Header = "Contrato"
        SuGridColumn42.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn42.Length = 0
        SuGridColumn42.Mask = "#0"
        SuGridColumn42.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn42.VListStyle = 0
        SuGridColumn42.Width = 7
        SuGridColumn42.ZeroIsValid = False
        SuGridColumn43.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn43.Header = "Nome"
        SuGridColumn43.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn43.Length = 21
        SuGridColumn43.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn43.VListStyle = 0
        SuGridColumn43.Width = 22
        SuGridColumn43.ZeroIsValid = False
        SuGridColumn44.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn44.Editable = True
        SuGridColumn44.Header = "Tipo do Ato"
        SuGridColumn44.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn44.LeaveIfEmpty = True
        SuGridColumn44.Length = 4
        SuGridColumn44.Required = True
        SuGridColumn44.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn44.VListStyle = 0
        SuGridColumn44.Width = 10
        SuGridColumn44.ZeroIsValid = False
        SuGridColumn45.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn45.Header = "Descrição"
        SuGridColumn45.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn45.Length = 0
        SuGridColumn45.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn45.VListStyle = 0
        SuGridColumn45.Width = 20
        SuGridColumn45.ZeroIsValid = False
        SuGridColumn46.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn46.DataType = SUControls.SUGridColumnDataType.vbGridInteger
        SuGridColumn46.Editable = True
        SuGridColumn46.Header = "Tipo de Efetividade"
        SuGridColumn46.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn46.Length = 0
        SuGridColumn46.Mask = "###0"
        SuGridColumn46.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn46.VListStyle = 0
        SuGridColumn46.Width = 16
        SuGridColumn46.ZeroIsValid = False
        SuGridColumn47.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn47.Header = "Descrição"
        SuGridColumn47.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn47.Length = 0
        SuGridColumn47.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn47.VListStyle = 0
        SuGridColumn47.Width = 20
        SuGridColumn47.ZeroIsValid = False
        SuGridColumn48.DataType = SUControls.SUGridColumnDataType.vbGridDate
        SuGridColumn48.Editable = True
        SuGridColumn48.Header = "Data Início"
        SuGridColumn48.Length = 10
        SuGridColumn48.Mask = "DD/MM/YYYY"
        SuGridColumn48.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn48.VListStyle = 0
        SuGridColumn48.Width = 14
        SuGridColumn48.ZeroIsValid = False
        SuGridColumn49.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn49.DataType = SUControls.SUGridColumnDataType.vbGridInteger
        SuGridColumn49.Editable = True
        SuGridColumn49.Header = "Num. Ocor."
        SuGridColumn49.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn49.Length = 0
        SuGridColumn49.Mask = "##0"
        SuGridColumn49.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn49.VListStyle = 0
        SuGridColumn49.Width = 10
        SuGridColumn49.ZeroIsValid = False
        SuGridColumn50.DataType = SUControls.SUGridColumnDataType.vbGridDate
        SuGridColumn50.Editable = True
        SuGridColumn50.Header = "Data Fim"
        SuGridColumn50.Length = 10
        SuGridColumn50.Mask = "DD/MM/YYYY"
        SuGridColumn50.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn50.VListStyle = 0
        SuGridColumn50.Width = 14
        SuGridColumn50.ZeroIsValid = False
        SuGridColumn51.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn51.DataType = SUControls.SUGridColumnDataType.vbGridInteger
        SuGridColumn51.Editable = True
        SuGridColumn51.Header = "Tipo do Documento"
        SuGridColumn51.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn51.Length = 0
        SuGridColumn51.Mask = "#0"
        SuGridColumn51.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn51.VListStyle = 0
        SuGridColumn51.Width = 17
        SuGridColumn51.ZeroIsValid = False
        SuGridColumn52.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn52.Header = "Descrição"
        SuGridColumn52.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn52.Length = 0
        SuGridColumn52.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn52.VListStyle = 0
        SuGridColumn52.Width = 18
        SuGridColumn52.ZeroIsValid = False
        SuGridColumn53.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn53.DataType = SUControls.SUGridColumnDataType.vbGridInteger
        SuGridColumn53.Editable = True
        SuGridColumn53.Header = "Ano"
        SuGridColumn53.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn53.Length = 0
        SuGridColumn53.Mask = "0000"
        SuGridColumn53.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn53.VListStyle = 0
        SuGridColumn53.Width = 5
        SuGridColumn53.ZeroIsValid = False
        SuGridColumn54.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn54.Editable = True
        SuGridColumn54.Header = "Número do Docto"
        SuGridColumn54.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn54.Length = 15
        SuGridColumn54.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn54.VListStyle = 0
        SuGridColumn54.Width = 18
        SuGridColumn54.ZeroIsValid = False
        SuGridColumn55.Alignment = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn55.DataType = SUControls.SUGridColumnDataType.vbGridInteger
        SuGridColumn55.Editable = True
        SuGridColumn55.Header = "Tipo do Ato"
        SuGridColumn55.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignRight
        SuGridColumn55.Length = 0
        SuGridColumn55.Mask = "####"
        SuGridColumn55.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn55.VListStyle = 0
        SuGridColumn55.Width = 13
        SuGridColumn55.ZeroIsValid = False
        SuGridColumn56.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn56.Header = "Descrição"
        SuGridColumn56.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn56.Length = 25
        SuGridColumn56.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn56.VListStyle = 0
        SuGridColumn56.Width = 25
        SuGridColumn56.ZeroIsValid = False
        SuGridColumn57.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn57.Editable = True
        SuGridColumn57.Field = "LocMovimento(16, Row"
        SuGridColumn57.Header = "Fundamentação Legal"
        SuGridColumn57.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn57.Length = 0
        SuGridColumn57.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn57.VListStyle = 0
        SuGridColumn57.Width = 50
        SuGridColumn57.ZeroIsValid = False
        SuGridColumn58.DataType = SUControls.SUGridColumnDataType.vbGridDate
        SuGridColumn58.Header = "Data de Emissão"
        SuGridColumn58.Length = 0
        SuGridColumn58.Mask = "DD/MM/YYYY"
        SuGridColumn58.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn58.VListStyle = 0
        SuGridColumn58.Width = 14
        SuGridColumn58.ZeroIsValid = False
        SuGridColumn59.DataType = SUControls.SUGridColumnDataType.vbGridDate
        SuGridColumn59.Header = "Data de Publicação"
        SuGridColumn59.Length = 0
        SuGridColumn59.Mask = "DD/MM/YYYY"
        SuGridColumn59.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn59.VListStyle = 0
        SuGridColumn59.Width = 18
        SuGridColumn59.ZeroIsValid = False
        SuGridColumn60.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn60.Header = "Fundamentação"
        SuGridColumn60.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn60.Length = 0
        SuGridColumn60.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn60.VListStyle = 0
        SuGridColumn60.Width = 25
        SuGridColumn60.ZeroIsValid = False
        SuGridColumn61.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn61.DataType = SUControls.SUGridColumnDataType.vbGridInteger
        SuGridColumn61.Header = "Tipo de Publicação"
        SuGridColumn61.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn61.Length = 0
        SuGridColumn61.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn61.VListStyle = 0
        SuGridColumn61.Width = 20
        SuGridColumn61.ZeroIsValid = False
        SuGridColumn62.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn62.Header = "Número Oficial"
        SuGridColumn62.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn62.Length = 0
        SuGridColumn62.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn62.VListStyle = 0
        SuGridColumn62.ZeroIsValid = False
        SuGridColumn63.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn63.Header = "Fato Gerador"
        SuGridColumn63.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn63.Length = 0
        SuGridColumn63.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridColumn63.VListStyle = 0
        SuGridColumn63.Width = 85
        SuGridColumn63.ZeroIsValid = False
        SuGridColumn64.Alignment = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn64.Editable = True
        SuGridColumn64.Header = "Obs."
        SuGridColumn64.HeaderAlign = SUControls.SUGridAlignment.vbGridAlignLeft
        SuGridColumn64.Length = 0
        SuGridColumn64.Scrollbar = SUControls.SUGridScrollBar.vbGridScrollBarNone
        SuGridVListItem1.Data = "  "
        SuGridVListItem1.Picture = CType(resources.GetObject("SuGridVListItem2.Picture"), System.Drawing.Image)
        SuGridVListItem1.Text = ""
        SuGridColumn64.VList.Add(SuGridVListItem1)
        SuGridColumn64.VListDefault = 1
        SuGridColumn64.VListStyle = 16
        SuGridColumn64.VListTranslate = True
        SuGridColumn64.Width = 5
        SuGridColumn64.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn41)
        SuGridLayout1.Columns.Add(SuGridColumn42)
        SuGridLayout1.Columns.Add(SuGridColumn43)
        SuGridLayout1.Columns.Add(SuGridColumn44)
        SuGridLayout1.Columns.Add(SuGridColumn45)
        SuGridLayout1.Columns.Add(SuGridColumn46)
        SuGridLayout1.Columns.Add(SuGridColumn47)
        SuGridLayout1.Columns.Add(SuGridColumn48)
        SuGridLayout1.Columns.Add(SuGridColumn49)
        SuGridLayout1.Columns.Add(SuGridColumn50)
        SuGridLayout1.Columns.Add(SuGridColumn51)
        SuGridLayout1.Columns.Add(SuGridColumn52)
        SuGridLayout1.Columns.Add(SuGridColumn53)
        SuGridLayout1.Columns.Add(SuGridColumn54)
        SuGridLayout1.Columns.Add(SuGridColumn55)
        SuGridLayout1.Columns.Add(SuGridColumn56)
        SuGridLayout1.Columns.Add(SuGridColumn57)
        SuGridLayout1.Columns.Add(SuGridColumn58)
        SuGridLayout1.Columns.Add(SuGridColumn59)
        SuGridLayout1.Columns.Add(SuGridColumn60)
        SuGridLayout1.Columns.Add(SuGridColumn61)
        SuGridLayout1.Columns.Add(SuGridColumn62)
        SuGridLayout1.Columns.Add(SuGridColumn63)
        SuGridLayout1.Columns.Add(SuGridColumn64)
        Me.trgMovimento.Layouts.Add(SuGridLayout1)
        Me.trgMovimento.LineInsertType = SUControls.SUGridLineInsertType.vbGridLineInsertDisabled
        Me.trgMovimento.Location = New System.Drawing.Point(3, 173)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.Size = New System.Drawing.Size(1020, 500)
        Me.trgMovimento.TabIndex = 30
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton12.AccessKey = "G"
        SuButtonBarButton12.Default = True
        SuButtonBarButton12.Enabled = False
        SuButtonBarButton12.Text = "Grava"
        SuButtonBarButton13.AccessKey = "E"
        SuButtonBarButton13.CausesValidation = False
        SuButtonBarButton13.Default = True
        SuButtonBarButton13.Enabled = False
        SuButtonBarButton13.Text = "Exclui"
        SuButtonBarButton14.AccessKey = "U"
        SuButtonBarButton14.Picture = CType(resources.GetObject("SuButtonBarButton9.Picture"), System.Drawing.Image)
        SuButtonBarButton14.Text = "Atualiza"
        SuButtonBarButton8.AccessKey = "I"
        SuButtonBarButton8.Default = True
        SuButtonBarButton8.Text = "Imprime"
        SuButtonBarButton9.AccessKey = "S"
        SuButtonBarButton9.Enabled = False
        SuButtonBarButton9.Picture = CType(resources.GetObject("SuButtonBarButton11.Picture"), System.Drawing.Image)
        SuButtonBarButton9.Text = "Seleciona"
        SuButtonBarButton10.AccessKey = "L"
        SuButtonBarButton10.CausesValidation = False
        SuButtonBarButton10.Default = True
        SuButtonBarButton10.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton12)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton13)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton14)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton8)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton10)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1027, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmMovimentoAtoLegal
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1027, 689)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.fraImprime)
        Me.Controls.Add(Me.fraObservacao)
        Me.Controls.Add(Me.trgDataControl)
        Me.Controls.Add(Me.fraGera)
        Me.Controls.Add(Me.fraDados)
        Me.Controls.Add(Me.fraInformar)
        Me.Controls.Add(Me.trgMovimento)
        Me.HelpContextID = 328000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(-13, 92)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMovimentoAtoLegal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosV"
        Me.Text = "Ato Legal Coletivo"
        Me.fraImprime.ResumeLayout(False)
        CType(Me.mskDataAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ocxTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxTab1.ResumeLayout(False)
        Me.ocxTab1_TabPage0.ResumeLayout(False)
        CType(Me.trgTipoMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxTab1_TabPage1.ResumeLayout(False)
        CType(Me.trgOcorrencias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxTab1_TabPage2.ResumeLayout(False)
        CType(Me.trgDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraObservacao.ResumeLayout(False)
        CType(Me.txtObservacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraGera.ResumeLayout(False)
        Me.fraDados.ResumeLayout(False)
        CType(Me.mskcdTipoEfetividade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicioValidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtFinalValidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrOcor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoAto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicioMovto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraInformar.ResumeLayout(False)
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
