<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFilial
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
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFilial))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.ocxTab = New SUControls.SUTab()
        Me.ocxTab_TabPage0 = New System.Windows.Forms.TabPage()
        Me.pnlAviso = New SUControls.SUPictureBox()
        Me.lblPnlAviso = New SUControls.SULabel()
        Me.lblInscricao = New SUControls.SULabel()
        Me.lblnrInscricao = New SUControls.SULabel()
        Me.Label1_008 = New SUControls.SULabel()
        Me.ocxTabAssist1 = New SUControls.SUTabAssist()
        Me.mskdtDesativacao = New SUControls.SUMask()
        Me.MsknrRegistroFichaInicial = New SUControls.SUMask()
        Me.txtNrInscricaoEstadual = New SUControls.SUMask()
        Me.txtNaFilial = New SUControls.SUMask()
        Me.mskNrInscricao = New SUControls.SUMask()
        Me.mskcdIndicador = New SUControls.SUMask()
        Me.mskcdIndicadorSlr = New SUControls.SUMask()
        Me.msknrMesDataBaseReajuste = New SUControls.SUMask()
        Me.chkAtividadeRural = New SUControls.SUCheckBox()
        Me.chkInCentralizaRecFGTS = New SUControls.SUCheckBox()
        Me.ocxTab_TabPage1 = New System.Windows.Forms.TabPage()
        Me.lblNmPais = New SUControls.SULabel()
        Me.Label9_001 = New SUControls.SULabel()
        Me.Label9_000 = New SUControls.SULabel()
        Me.ocxTabAssist2 = New SUControls.SUTabAssist()
        Me.txtEmail = New SUControls.SUMask()
        Me.mskCdCep = New SUControls.SUMask()
        Me.txtDsEndereco = New SUControls.SUMask()
        Me.txtdsComplemento = New SUControls.SUMask()
        Me.mskCdLogradouro = New SUControls.SUMask()
        Me.txtNrTelefone = New SUControls.SUMask()
        Me.txtNrFoneFax = New SUControls.SUMask()
        Me.mskNrEndereco = New SUControls.SUMask()
        Me.txtCdMunicipio = New SUControls.SUMask()
        Me.MskCdBairro = New SUControls.SUMask()
        Me.msknrCaixaPostal = New SUControls.SUMask()
        Me.ocxTab_TabPage2 = New System.Windows.Forms.TabPage()
        Me.ocxTabAssist3 = New SUControls.SUTabAssist()
        Me.Frame2 = New SUControls.SUFrame()
        Me.txtnrContaFGTS = New SUControls.SUMask()
        Me.mskNrBancoContaFGTS = New SUControls.SUMask()
        Me.mskNrAgenciaContaFGTS = New SUControls.SUMask()
        Me.Label25_015 = New SUControls.SULabel()
        Me.Label24_014 = New SUControls.SULabel()
        Me.Label23_013 = New SUControls.SULabel()
        Me.Frame1 = New SUControls.SUFrame()
        Me.txtnrContaCorrente = New SUControls.SUMask()
        Me.mskNrBancoContaCor = New SUControls.SUMask()
        Me.mskNrAgenciaContaCor = New SUControls.SUMask()
        Me.Label21_015 = New SUControls.SULabel()
        Me.Label20_014 = New SUControls.SULabel()
        Me.Label19_013 = New SUControls.SULabel()
        Me.ocxTab_TabPage3 = New System.Windows.Forms.TabPage()
        Me.lblregPonto = New SUControls.SULabel()
        Me.lblcontApr = New SUControls.SULabel()
        Me.lblContEtEd = New SUControls.SULabel()
        Me.lblcontPCD = New SUControls.SULabel()
        Me.ocxTabAssist4 = New SUControls.SUTabAssist()
        Me.trgGrade = New SUControls.SUGrid()
        Me.mskNrProcessoDeficiente = New SUControls.SUMask()
        Me.mskNrProcessoAprendiz = New SUControls.SUMask()
        Me.cboRegPt = New SUControls.SUComboBox()
        Me.cboContApr = New SUControls.SUComboBox()
        Me.cboContEntEd = New SUControls.SUComboBox()
        Me.cboContPCD = New SUControls.SUComboBox()
        Me.chkFilialMatriz = New SUControls.SUCheckBox()
        Me.mskCdFilial = New SUControls.SUMask()
        Me.cmdUltimaFilial = New SUControls.SUFocusButton()
        Me.cmdPrimeiraFilial = New SUControls.SUFocusButton()
        Me.cmdFilialAnterior = New SUControls.SUFocusButton()
        Me.cmdProximaFilial = New SUControls.SUFocusButton()
        Me.txtNmFilial = New SUControls.SUMask()
        Me.Cmd_Gravarenumera = New SUControls.SUCommandButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label3 = New SUControls.SULabel()
        CType(Me.ocxTab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxTab.SuspendLayout()
        Me.ocxTab_TabPage0.SuspendLayout()
        CType(Me.pnlAviso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAviso.SuspendLayout()
        CType(Me.mskdtDesativacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MsknrRegistroFichaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrInscricaoEstadual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNaFilial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrInscricao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdIndicadorSlr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrMesDataBaseReajuste, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxTab_TabPage1.SuspendLayout()
        CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCep, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsComplemento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrTelefone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNrFoneFax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrCaixaPostal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxTab_TabPage2.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.txtnrContaFGTS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrBancoContaFGTS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrAgenciaContaFGTS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.txtnrContaCorrente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrBancoContaCor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrAgenciaContaCor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxTab_TabPage3.SuspendLayout()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrProcessoDeficiente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrProcessoAprendiz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFilial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFilial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ocxTab
        '
        Me.ocxTab.Controls.Add(Me.ocxTab_TabPage0)
        Me.ocxTab.Controls.Add(Me.ocxTab_TabPage1)
        Me.ocxTab.Controls.Add(Me.ocxTab_TabPage2)
        Me.ocxTab.Controls.Add(Me.ocxTab_TabPage3)
        Me.ocxTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab.ItemSize = New System.Drawing.Size(62, 20)
        Me.ocxTab.Location = New System.Drawing.Point(4, 68)
        Me.ocxTab.Multiline = True
        Me.ocxTab.Name = "ocxTab"
        Me.ocxTab.SelectedIndex = 0
        Me.ocxTab.ShowToolTips = True
        Me.ocxTab.Size = New System.Drawing.Size(701, 393)
        Me.ocxTab.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.ocxTab.Tab = 0
        Me.ocxTab.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.ocxTab.TabIndex = 79
        Me.ocxTab.TabMaxWidth = 0!
        Me.ocxTab.TabStop = False
        '
        'ocxTab_TabPage0
        '
        Me.ocxTab_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTab_TabPage0.Controls.Add(Me.lblInscricao)
        Me.ocxTab_TabPage0.Controls.Add(Me.lblnrInscricao)
        Me.ocxTab_TabPage0.Controls.Add(Me.Label1_008)
        Me.ocxTab_TabPage0.Controls.Add(Me.ocxTabAssist1)
        Me.ocxTab_TabPage0.Controls.Add(Me.mskdtDesativacao)
        Me.ocxTab_TabPage0.Controls.Add(Me.MsknrRegistroFichaInicial)
        Me.ocxTab_TabPage0.Controls.Add(Me.txtNrInscricaoEstadual)
        Me.ocxTab_TabPage0.Controls.Add(Me.txtNaFilial)
        Me.ocxTab_TabPage0.Controls.Add(Me.mskNrInscricao)
        Me.ocxTab_TabPage0.Controls.Add(Me.mskcdIndicador)
        Me.ocxTab_TabPage0.Controls.Add(Me.mskcdIndicadorSlr)
        Me.ocxTab_TabPage0.Controls.Add(Me.msknrMesDataBaseReajuste)
        Me.ocxTab_TabPage0.Controls.Add(Me.chkAtividadeRural)
        Me.ocxTab_TabPage0.Controls.Add(Me.chkInCentralizaRecFGTS)
        Me.ocxTab_TabPage0.Controls.Add(Me.pnlAviso)
        Me.ocxTab_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.ocxTab_TabPage0.Name = "ocxTab_TabPage0"
        Me.ocxTab_TabPage0.Size = New System.Drawing.Size(693, 365)
        Me.ocxTab_TabPage0.TabIndex = 0
        Me.ocxTab_TabPage0.Text = "Cadastro"
        '
        'pnlAviso
        '
        Me.pnlAviso.BackColor = System.Drawing.SystemColors.Control
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.Controls.Add(Me.lblPnlAviso)
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(138, 245)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.Size = New System.Drawing.Size(419, 24)
        Me.pnlAviso.TabIndex = 72
        Me.pnlAviso.Visible = False
        '
        'lblPnlAviso
        '
        Me.lblPnlAviso.AutoSize = True
        Me.lblPnlAviso.Location = New System.Drawing.Point(6, 5)
        Me.lblPnlAviso.Name = "lblPnlAviso"
        Me.lblPnlAviso.Size = New System.Drawing.Size(0, 13)
        Me.lblPnlAviso.TabIndex = 0
        '
        'lblInscricao
        '
        Me.lblInscricao.BackColor = System.Drawing.SystemColors.Control
        Me.lblInscricao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInscricao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInscricao.Location = New System.Drawing.Point(103, 124)
        Me.lblInscricao.Name = "lblInscricao"
        Me.lblInscricao.Size = New System.Drawing.Size(137, 17)
        Me.lblInscricao.TabIndex = 68
        Me.lblInscricao.Text = "Número da Inscrição:"
        Me.lblInscricao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblnrInscricao
        '
        Me.lblnrInscricao.BackColor = System.Drawing.SystemColors.MenuText
        Me.lblnrInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnrInscricao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnrInscricao.Location = New System.Drawing.Point(242, 124)
        Me.lblnrInscricao.Name = "lblnrInscricao"
        Me.lblnrInscricao.Size = New System.Drawing.Size(68, 16)
        Me.lblnrInscricao.TabIndex = 71
        '
        'Label1_008
        '
        Me.Label1_008.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_008.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_008.Location = New System.Drawing.Point(101, 251)
        Me.Label1_008.Name = "Label1_008"
        Me.Label1_008.Size = New System.Drawing.Size(142, 17)
        Me.Label1_008.TabIndex = 78
        Me.Label1_008.Text = "Data da Desativação:"
        Me.Label1_008.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ocxTabAssist1
        '
        Me.ocxTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist1.Location = New System.Drawing.Point(640, 352)
        Me.ocxTabAssist1.Name = "ocxTabAssist1"
        Me.ocxTabAssist1.Size = New System.Drawing.Size(55, 13)
        Me.ocxTabAssist1.TabIndex = 14
        Me.ocxTabAssist1.TabObject = "ocxTab"
        Me.ocxTabAssist1.TabPage = CType(0, Short)
        '
        'mskdtDesativacao
        '
        Me.mskdtDesativacao.ConsiderNullAsZero = False
        Me.mskdtDesativacao.DataType = SUControls.SUMaskDataType.stDate
        Me.mskdtDesativacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDesativacao.KeyPreview = True
        Me.mskdtDesativacao.Location = New System.Drawing.Point(244, 248)
        Me.mskdtDesativacao.Mask = "DD/MM/YYYY"
        Me.mskdtDesativacao.Name = "mskdtDesativacao"
        Me.mskdtDesativacao.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskdtDesativacao.Size = New System.Drawing.Size(83, 20)
        Me.mskdtDesativacao.TabIndex = 13
        '
        'MsknrRegistroFichaInicial
        '
        Me.MsknrRegistroFichaInicial.Alignment = SUControls.SUMaskAlignment.miRight
        Me.MsknrRegistroFichaInicial.Caption = "Número Inicial da Ficha de Registro:"
        Me.MsknrRegistroFichaInicial.ConsiderNullAsZero = False
        Me.MsknrRegistroFichaInicial.DataType = SUControls.SUMaskDataType.stNumeric
        Me.MsknrRegistroFichaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MsknrRegistroFichaInicial.KeyPreview = True
        Me.MsknrRegistroFichaInicial.Location = New System.Drawing.Point(64, 223)
        Me.MsknrRegistroFichaInicial.Mask = "#########0"
        Me.MsknrRegistroFichaInicial.Name = "MsknrRegistroFichaInicial"
        Me.MsknrRegistroFichaInicial.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.MsknrRegistroFichaInicial.Size = New System.Drawing.Size(289, 20)
        Me.MsknrRegistroFichaInicial.TabIndex = 12
        '
        'txtNrInscricaoEstadual
        '
        Me.txtNrInscricaoEstadual.Alignment = SUControls.SUMaskAlignment.miRight
        Me.txtNrInscricaoEstadual.Caption = "Inscrição Estadual:"
        Me.txtNrInscricaoEstadual.ConsiderNullAsZero = False
        Me.txtNrInscricaoEstadual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrInscricaoEstadual.KeyPreview = True
        Me.txtNrInscricaoEstadual.Location = New System.Drawing.Point(144, 52)
        Me.txtNrInscricaoEstadual.MaxLength = 17
        Me.txtNrInscricaoEstadual.Name = "txtNrInscricaoEstadual"
        Me.txtNrInscricaoEstadual.Size = New System.Drawing.Size(249, 20)
        Me.txtNrInscricaoEstadual.TabIndex = 5
        '
        'txtNaFilial
        '
        Me.txtNaFilial.Caption = "Nome Abreviado:"
        Me.txtNaFilial.ConsiderNullAsZero = False
        Me.txtNaFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNaFilial.KeyPreview = True
        Me.txtNaFilial.Location = New System.Drawing.Point(152, 28)
        Me.txtNaFilial.MaxLength = 27
        Me.txtNaFilial.Name = "txtNaFilial"
        Me.txtNaFilial.Size = New System.Drawing.Size(317, 20)
        Me.txtNaFilial.TabIndex = 4
        '
        'mskNrInscricao
        '
        Me.mskNrInscricao.Alignment = SUControls.SUMaskAlignment.miRight
        Me.mskNrInscricao.ConsiderNullAsZero = False
        Me.mskNrInscricao.DataType = SUControls.SUMaskDataType.stNumeric
        Me.mskNrInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrInscricao.KeyPreview = True
        Me.mskNrInscricao.Location = New System.Drawing.Point(311, 124)
        Me.mskNrInscricao.Mask = "0"
        Me.mskNrInscricao.Name = "mskNrInscricao"
        Me.mskNrInscricao.Size = New System.Drawing.Size(77, 20)
        Me.mskNrInscricao.TabIndex = 8
        '
        'mskcdIndicador
        '
        Me.mskcdIndicador.Alignment = SUControls.SUMaskAlignment.miRight
        Me.mskcdIndicador.Caption = "Indicador para Correção da Média:"
        Me.mskcdIndicador.ConsiderNullAsZero = False
        Me.mskcdIndicador.DataType = SUControls.SUMaskDataType.stNumeric
        Me.mskcdIndicador.DescriptionLength = 25
        Me.mskcdIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIndicador.HelpButton = True
        Me.mskcdIndicador.KeyPreview = True
        Me.mskcdIndicador.Location = New System.Drawing.Point(72, 151)
        Me.mskcdIndicador.Mask = "###0"
        Me.mskcdIndicador.Name = "mskcdIndicador"
        Me.mskcdIndicador.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskcdIndicador.Size = New System.Drawing.Size(520, 20)
        Me.mskcdIndicador.TabIndex = 9
        '
        'mskcdIndicadorSlr
        '
        Me.mskcdIndicadorSlr.Alignment = SUControls.SUMaskAlignment.miRight
        Me.mskcdIndicadorSlr.Caption = "Indicador para Valorização do Salário:"
        Me.mskcdIndicadorSlr.ConsiderNullAsZero = False
        Me.mskcdIndicadorSlr.DataType = SUControls.SUMaskDataType.stNumeric
        Me.mskcdIndicadorSlr.DescriptionLength = 25
        Me.mskcdIndicadorSlr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIndicadorSlr.HelpButton = True
        Me.mskcdIndicadorSlr.KeyPreview = True
        Me.mskcdIndicadorSlr.Location = New System.Drawing.Point(56, 175)
        Me.mskcdIndicadorSlr.Mask = "###0"
        Me.mskcdIndicadorSlr.Name = "mskcdIndicadorSlr"
        Me.mskcdIndicadorSlr.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskcdIndicadorSlr.Size = New System.Drawing.Size(536, 20)
        Me.mskcdIndicadorSlr.TabIndex = 10
        '
        'msknrMesDataBaseReajuste
        '
        Me.msknrMesDataBaseReajuste.Alignment = SUControls.SUMaskAlignment.miRight
        Me.msknrMesDataBaseReajuste.Caption = "Mês Data Base para Reajuste do Salário:"
        Me.msknrMesDataBaseReajuste.ConsiderNullAsZero = False
        Me.msknrMesDataBaseReajuste.DataType = SUControls.SUMaskDataType.stNumeric
        Me.msknrMesDataBaseReajuste.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrMesDataBaseReajuste.KeyPreview = True
        Me.msknrMesDataBaseReajuste.Location = New System.Drawing.Point(40, 199)
        Me.msknrMesDataBaseReajuste.Mask = "#0"
        Me.msknrMesDataBaseReajuste.Name = "msknrMesDataBaseReajuste"
        Me.msknrMesDataBaseReajuste.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.msknrMesDataBaseReajuste.Size = New System.Drawing.Size(227, 20)
        Me.msknrMesDataBaseReajuste.TabIndex = 11
        '
        'chkAtividadeRural
        '
        Me.chkAtividadeRural.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtividadeRural.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAtividadeRural.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtividadeRural.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtividadeRural.Location = New System.Drawing.Point(152, 76)
        Me.chkAtividadeRural.Name = "chkAtividadeRural"
        Me.chkAtividadeRural.Size = New System.Drawing.Size(106, 18)
        Me.chkAtividadeRural.TabIndex = 6
        Me.chkAtividadeRural.Text = "&Atividade Rural:"
        Me.chkAtividadeRural.UseVisualStyleBackColor = False
        '
        'chkInCentralizaRecFGTS
        '
        Me.chkInCentralizaRecFGTS.BackColor = System.Drawing.SystemColors.Control
        Me.chkInCentralizaRecFGTS.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInCentralizaRecFGTS.Enabled = False
        Me.chkInCentralizaRecFGTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInCentralizaRecFGTS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInCentralizaRecFGTS.Location = New System.Drawing.Point(43, 92)
        Me.chkInCentralizaRecFGTS.Name = "chkInCentralizaRecFGTS"
        Me.chkInCentralizaRecFGTS.Size = New System.Drawing.Size(215, 25)
        Me.chkInCentralizaRecFGTS.TabIndex = 7
        Me.chkInCentralizaRecFGTS.Text = "Centralizada para Recol&himento FGTS:"
        Me.chkInCentralizaRecFGTS.UseVisualStyleBackColor = False
        '
        'ocxTab_TabPage1
        '
        Me.ocxTab_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTab_TabPage1.Controls.Add(Me.lblNmPais)
        Me.ocxTab_TabPage1.Controls.Add(Me.Label9_001)
        Me.ocxTab_TabPage1.Controls.Add(Me.Label9_000)
        Me.ocxTab_TabPage1.Controls.Add(Me.ocxTabAssist2)
        Me.ocxTab_TabPage1.Controls.Add(Me.txtEmail)
        Me.ocxTab_TabPage1.Controls.Add(Me.mskCdCep)
        Me.ocxTab_TabPage1.Controls.Add(Me.txtDsEndereco)
        Me.ocxTab_TabPage1.Controls.Add(Me.txtdsComplemento)
        Me.ocxTab_TabPage1.Controls.Add(Me.mskCdLogradouro)
        Me.ocxTab_TabPage1.Controls.Add(Me.txtNrTelefone)
        Me.ocxTab_TabPage1.Controls.Add(Me.txtNrFoneFax)
        Me.ocxTab_TabPage1.Controls.Add(Me.mskNrEndereco)
        Me.ocxTab_TabPage1.Controls.Add(Me.txtCdMunicipio)
        Me.ocxTab_TabPage1.Controls.Add(Me.MskCdBairro)
        Me.ocxTab_TabPage1.Controls.Add(Me.msknrCaixaPostal)
        Me.ocxTab_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.ocxTab_TabPage1.Name = "ocxTab_TabPage1"
        Me.ocxTab_TabPage1.Size = New System.Drawing.Size(693, 365)
        Me.ocxTab_TabPage1.TabIndex = 1
        Me.ocxTab_TabPage1.Text = "Endereço"
        '
        'lblNmPais
        '
        Me.lblNmPais.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmPais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmPais.Location = New System.Drawing.Point(156, 55)
        Me.lblNmPais.Name = "lblNmPais"
        Me.lblNmPais.Size = New System.Drawing.Size(375, 16)
        Me.lblNmPais.TabIndex = 64
        '
        'Label9_001
        '
        Me.Label9_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label9_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label9_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9_001.Location = New System.Drawing.Point(11, 55)
        Me.Label9_001.Name = "Label9_001"
        Me.Label9_001.Size = New System.Drawing.Size(137, 17)
        Me.Label9_001.TabIndex = 65
        Me.Label9_001.Text = "País/UF:"
        Me.Label9_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label9_000
        '
        Me.Label9_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label9_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label9_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9_000.Location = New System.Drawing.Point(11, 28)
        Me.Label9_000.Name = "Label9_000"
        Me.Label9_000.Size = New System.Drawing.Size(137, 17)
        Me.Label9_000.TabIndex = 67
        Me.Label9_000.Text = "Cidade:"
        Me.Label9_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ocxTabAssist2
        '
        Me.ocxTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist2.Location = New System.Drawing.Point(644, 348)
        Me.ocxTabAssist2.Name = "ocxTabAssist2"
        Me.ocxTabAssist2.Size = New System.Drawing.Size(55, 13)
        Me.ocxTabAssist2.TabIndex = 26
        Me.ocxTabAssist2.TabObject = "ocxTab"
        Me.ocxTabAssist2.TabPage = CType(1, Short)
        '
        'txtEmail
        '
        Me.txtEmail.Caption = "E-mail:"
        Me.txtEmail.ConsiderNullAsZero = False
        Me.txtEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.KeyPreview = True
        Me.txtEmail.Location = New System.Drawing.Point(116, 210)
        Me.txtEmail.MaxLength = 50
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(425, 20)
        Me.txtEmail.TabIndex = 23
        '
        'mskCdCep
        '
        Me.mskCdCep.Alignment = SUControls.SUMaskAlignment.miRight
        Me.mskCdCep.Caption = "CEP:"
        Me.mskCdCep.ConsiderNullAsZero = False
        Me.mskCdCep.DataType = SUControls.SUMaskDataType.stNumeric
        Me.mskCdCep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCep.KeyPreview = True
        Me.mskCdCep.Location = New System.Drawing.Point(124, 184)
        Me.mskCdCep.Mask = "00000-000"
        Me.mskCdCep.Name = "mskCdCep"
        Me.mskCdCep.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskCdCep.Size = New System.Drawing.Size(109, 20)
        Me.mskCdCep.TabIndex = 21
        '
        'txtDsEndereco
        '
        Me.txtDsEndereco.Caption = "Endereço:"
        Me.txtDsEndereco.ConsiderNullAsZero = False
        Me.txtDsEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsEndereco.KeyPreview = True
        Me.txtDsEndereco.Location = New System.Drawing.Point(96, 104)
        Me.txtDsEndereco.MaxLength = 30
        Me.txtDsEndereco.Name = "txtDsEndereco"
        Me.txtDsEndereco.Size = New System.Drawing.Size(309, 20)
        Me.txtDsEndereco.TabIndex = 17
        '
        'txtdsComplemento
        '
        Me.txtdsComplemento.Caption = "Complemento:"
        Me.txtdsComplemento.ConsiderNullAsZero = False
        Me.txtdsComplemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsComplemento.KeyPreview = True
        Me.txtdsComplemento.Location = New System.Drawing.Point(80, 131)
        Me.txtdsComplemento.MaxLength = 20
        Me.txtdsComplemento.Name = "txtdsComplemento"
        Me.txtdsComplemento.Size = New System.Drawing.Size(245, 20)
        Me.txtdsComplemento.TabIndex = 19
        '
        'mskCdLogradouro
        '
        Me.mskCdLogradouro.Alignment = SUControls.SUMaskAlignment.miRight
        Me.mskCdLogradouro.Caption = "Logradouro:"
        Me.mskCdLogradouro.ConsiderNullAsZero = False
        Me.mskCdLogradouro.DataType = SUControls.SUMaskDataType.stNumeric
        Me.mskCdLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdLogradouro.HelpButton = True
        Me.mskCdLogradouro.KeyPreview = True
        Me.mskCdLogradouro.Location = New System.Drawing.Point(88, 79)
        Me.mskCdLogradouro.Mask = "#####0"
        Me.mskCdLogradouro.Name = "mskCdLogradouro"
        Me.mskCdLogradouro.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskCdLogradouro.Size = New System.Drawing.Size(145, 20)
        Me.mskCdLogradouro.TabIndex = 16
        '
        'txtNrTelefone
        '
        Me.txtNrTelefone.Alignment = SUControls.SUMaskAlignment.miRight
        Me.txtNrTelefone.Caption = "Número do Telefone:"
        Me.txtNrTelefone.ConsiderNullAsZero = False
        Me.txtNrTelefone.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrTelefone.KeyPreview = True
        Me.txtNrTelefone.Location = New System.Drawing.Point(48, 236)
        Me.txtNrTelefone.MaxLength = 13
        Me.txtNrTelefone.Name = "txtNrTelefone"
        Me.txtNrTelefone.Size = New System.Drawing.Size(239, 20)
        Me.txtNrTelefone.TabIndex = 24
        '
        'txtNrFoneFax
        '
        Me.txtNrFoneFax.Alignment = SUControls.SUMaskAlignment.miRight
        Me.txtNrFoneFax.Caption = "Fax:"
        Me.txtNrFoneFax.ConsiderNullAsZero = False
        Me.txtNrFoneFax.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrFoneFax.KeyPreview = True
        Me.txtNrFoneFax.Location = New System.Drawing.Point(341, 236)
        Me.txtNrFoneFax.MaxLength = 14
        Me.txtNrFoneFax.Name = "txtNrFoneFax"
        Me.txtNrFoneFax.Size = New System.Drawing.Size(159, 20)
        Me.txtNrFoneFax.TabIndex = 25
        Me.txtNrFoneFax.Text = " "
        '
        'mskNrEndereco
        '
        Me.mskNrEndereco.Alignment = SUControls.SUMaskAlignment.miRight
        Me.mskNrEndereco.Caption = "Número:"
        Me.mskNrEndereco.ConsiderNullAsZero = False
        Me.mskNrEndereco.DataType = SUControls.SUMaskDataType.stNumeric
        Me.mskNrEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrEndereco.KeyPreview = True
        Me.mskNrEndereco.Location = New System.Drawing.Point(408, 102)
        Me.mskNrEndereco.Mask = "#########0"
        Me.mskNrEndereco.Name = "mskNrEndereco"
        Me.mskNrEndereco.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskNrEndereco.Size = New System.Drawing.Size(127, 20)
        Me.mskNrEndereco.TabIndex = 18
        '
        'txtCdMunicipio
        '
        Me.txtCdMunicipio.Alignment = SUControls.SUMaskAlignment.miRight
        Me.txtCdMunicipio.ConsiderNullAsZero = False
        Me.txtCdMunicipio.DescriptionLength = 25
        Me.txtCdMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMunicipio.HelpButton = True
        Me.txtCdMunicipio.KeyPreview = True
        Me.txtCdMunicipio.Location = New System.Drawing.Point(156, 28)
        Me.txtCdMunicipio.MaxLength = 7
        Me.txtCdMunicipio.Name = "txtCdMunicipio"
        Me.txtCdMunicipio.Size = New System.Drawing.Size(359, 20)
        Me.txtCdMunicipio.TabIndex = 15
        '
        'MskCdBairro
        '
        Me.MskCdBairro.Alignment = SUControls.SUMaskAlignment.miRight
        Me.MskCdBairro.Caption = "Bairro:"
        Me.MskCdBairro.ConsiderNullAsZero = False
        Me.MskCdBairro.DataType = SUControls.SUMaskDataType.stNumeric
        Me.MskCdBairro.DescriptionLength = 25
        Me.MskCdBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdBairro.HelpButton = True
        Me.MskCdBairro.KeyPreview = True
        Me.MskCdBairro.Location = New System.Drawing.Point(116, 158)
        Me.MskCdBairro.Mask = "####0"
        Me.MskCdBairro.Name = "MskCdBairro"
        Me.MskCdBairro.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.MskCdBairro.Size = New System.Drawing.Size(399, 20)
        Me.MskCdBairro.TabIndex = 20
        '
        'msknrCaixaPostal
        '
        Me.msknrCaixaPostal.Alignment = SUControls.SUMaskAlignment.miRight
        Me.msknrCaixaPostal.Caption = "Caixa Postal:"
        Me.msknrCaixaPostal.ConsiderNullAsZero = False
        Me.msknrCaixaPostal.DataType = SUControls.SUMaskDataType.stNumeric
        Me.msknrCaixaPostal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrCaixaPostal.KeyPreview = True
        Me.msknrCaixaPostal.Location = New System.Drawing.Point(259, 183)
        Me.msknrCaixaPostal.Mask = "#####0"
        Me.msknrCaixaPostal.Name = "msknrCaixaPostal"
        Me.msknrCaixaPostal.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.msknrCaixaPostal.Size = New System.Drawing.Size(133, 20)
        Me.msknrCaixaPostal.TabIndex = 22
        '
        'ocxTab_TabPage2
        '
        Me.ocxTab_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTab_TabPage2.Controls.Add(Me.ocxTabAssist3)
        Me.ocxTab_TabPage2.Controls.Add(Me.Frame2)
        Me.ocxTab_TabPage2.Controls.Add(Me.Frame1)
        Me.ocxTab_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.ocxTab_TabPage2.Name = "ocxTab_TabPage2"
        Me.ocxTab_TabPage2.Size = New System.Drawing.Size(693, 365)
        Me.ocxTab_TabPage2.TabIndex = 2
        Me.ocxTab_TabPage2.Text = "Banco"
        '
        'ocxTabAssist3
        '
        Me.ocxTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist3.Location = New System.Drawing.Point(636, 344)
        Me.ocxTabAssist3.Name = "ocxTabAssist3"
        Me.ocxTabAssist3.Size = New System.Drawing.Size(55, 13)
        Me.ocxTabAssist3.TabIndex = 35
        Me.ocxTabAssist3.TabObject = "ocxTab"
        Me.ocxTabAssist3.TabPage = CType(2, Short)
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.txtnrContaFGTS)
        Me.Frame2.Controls.Add(Me.mskNrBancoContaFGTS)
        Me.Frame2.Controls.Add(Me.mskNrAgenciaContaFGTS)
        Me.Frame2.Controls.Add(Me.Label25_015)
        Me.Frame2.Controls.Add(Me.Label24_014)
        Me.Frame2.Controls.Add(Me.Label23_013)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(40, 201)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(632, 121)
        Me.Frame2.TabIndex = 31
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Conta FGTS"
        '
        'txtnrContaFGTS
        '
        Me.txtnrContaFGTS.ConsiderNullAsZero = False
        Me.txtnrContaFGTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrContaFGTS.KeyPreview = True
        Me.txtnrContaFGTS.Location = New System.Drawing.Point(152, 82)
        Me.txtnrContaFGTS.MaxLength = 15
        Me.txtnrContaFGTS.Name = "txtnrContaFGTS"
        Me.txtnrContaFGTS.Size = New System.Drawing.Size(175, 20)
        Me.txtnrContaFGTS.TabIndex = 34
        '
        'mskNrBancoContaFGTS
        '
        Me.mskNrBancoContaFGTS.Alignment = SUControls.SUMaskAlignment.miRight
        Me.mskNrBancoContaFGTS.ConsiderNullAsZero = False
        Me.mskNrBancoContaFGTS.DataType = SUControls.SUMaskDataType.stNumeric
        Me.mskNrBancoContaFGTS.DescriptionLength = 25
        Me.mskNrBancoContaFGTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrBancoContaFGTS.HelpButton = True
        Me.mskNrBancoContaFGTS.KeyPreview = True
        Me.mskNrBancoContaFGTS.Location = New System.Drawing.Point(152, 30)
        Me.mskNrBancoContaFGTS.Mask = "##0"
        Me.mskNrBancoContaFGTS.Name = "mskNrBancoContaFGTS"
        Me.mskNrBancoContaFGTS.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskNrBancoContaFGTS.Size = New System.Drawing.Size(353, 20)
        Me.mskNrBancoContaFGTS.TabIndex = 32
        '
        'mskNrAgenciaContaFGTS
        '
        Me.mskNrAgenciaContaFGTS.Alignment = SUControls.SUMaskAlignment.miRight
        Me.mskNrAgenciaContaFGTS.ConsiderNullAsZero = False
        Me.mskNrAgenciaContaFGTS.DataType = SUControls.SUMaskDataType.stNumeric
        Me.mskNrAgenciaContaFGTS.DescriptionLength = 25
        Me.mskNrAgenciaContaFGTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrAgenciaContaFGTS.HelpButton = True
        Me.mskNrAgenciaContaFGTS.KeyPreview = True
        Me.mskNrAgenciaContaFGTS.Location = New System.Drawing.Point(152, 56)
        Me.mskNrAgenciaContaFGTS.Mask = "###0"
        Me.mskNrAgenciaContaFGTS.Name = "mskNrAgenciaContaFGTS"
        Me.mskNrAgenciaContaFGTS.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskNrAgenciaContaFGTS.Size = New System.Drawing.Size(353, 20)
        Me.mskNrAgenciaContaFGTS.TabIndex = 33
        '
        'Label25_015
        '
        Me.Label25_015.AutoSize = True
        Me.Label25_015.BackColor = System.Drawing.SystemColors.Control
        Me.Label25_015.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label25_015.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25_015.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25_015.Location = New System.Drawing.Point(57, 85)
        Me.Label25_015.Name = "Label25_015"
        Me.Label25_015.Size = New System.Drawing.Size(93, 13)
        Me.Label25_015.TabIndex = 62
        Me.Label25_015.Text = "Número da Conta:"
        Me.Label25_015.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label24_014
        '
        Me.Label24_014.AutoSize = True
        Me.Label24_014.BackColor = System.Drawing.SystemColors.Control
        Me.Label24_014.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label24_014.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24_014.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24_014.Location = New System.Drawing.Point(100, 59)
        Me.Label24_014.Name = "Label24_014"
        Me.Label24_014.Size = New System.Drawing.Size(49, 13)
        Me.Label24_014.TabIndex = 61
        Me.Label24_014.Text = "Agência:"
        Me.Label24_014.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label23_013
        '
        Me.Label23_013.AutoSize = True
        Me.Label23_013.BackColor = System.Drawing.SystemColors.Control
        Me.Label23_013.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label23_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23_013.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23_013.Location = New System.Drawing.Point(108, 34)
        Me.Label23_013.Name = "Label23_013"
        Me.Label23_013.Size = New System.Drawing.Size(41, 13)
        Me.Label23_013.TabIndex = 60
        Me.Label23_013.Text = "Banco:"
        Me.Label23_013.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.txtnrContaCorrente)
        Me.Frame1.Controls.Add(Me.mskNrBancoContaCor)
        Me.Frame1.Controls.Add(Me.mskNrAgenciaContaCor)
        Me.Frame1.Controls.Add(Me.Label21_015)
        Me.Frame1.Controls.Add(Me.Label20_014)
        Me.Frame1.Controls.Add(Me.Label19_013)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(40, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(630, 111)
        Me.Frame1.TabIndex = 27
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Conta Corrente"
        '
        'txtnrContaCorrente
        '
        Me.txtnrContaCorrente.ConsiderNullAsZero = False
        Me.txtnrContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrContaCorrente.KeyPreview = True
        Me.txtnrContaCorrente.Location = New System.Drawing.Point(151, 76)
        Me.txtnrContaCorrente.MaxLength = 15
        Me.txtnrContaCorrente.Name = "txtnrContaCorrente"
        Me.txtnrContaCorrente.Size = New System.Drawing.Size(179, 20)
        Me.txtnrContaCorrente.TabIndex = 30
        '
        'mskNrBancoContaCor
        '
        Me.mskNrBancoContaCor.Alignment = SUControls.SUMaskAlignment.miRight
        Me.mskNrBancoContaCor.ConsiderNullAsZero = False
        Me.mskNrBancoContaCor.DataType = SUControls.SUMaskDataType.stNumeric
        Me.mskNrBancoContaCor.DescriptionLength = 25
        Me.mskNrBancoContaCor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrBancoContaCor.HelpButton = True
        Me.mskNrBancoContaCor.KeyPreview = True
        Me.mskNrBancoContaCor.Location = New System.Drawing.Point(151, 24)
        Me.mskNrBancoContaCor.Mask = "##0"
        Me.mskNrBancoContaCor.Name = "mskNrBancoContaCor"
        Me.mskNrBancoContaCor.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskNrBancoContaCor.Size = New System.Drawing.Size(346, 20)
        Me.mskNrBancoContaCor.TabIndex = 28
        '
        'mskNrAgenciaContaCor
        '
        Me.mskNrAgenciaContaCor.Alignment = SUControls.SUMaskAlignment.miRight
        Me.mskNrAgenciaContaCor.ConsiderNullAsZero = False
        Me.mskNrAgenciaContaCor.DataType = SUControls.SUMaskDataType.stNumeric
        Me.mskNrAgenciaContaCor.DescriptionLength = 25
        Me.mskNrAgenciaContaCor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrAgenciaContaCor.HelpButton = True
        Me.mskNrAgenciaContaCor.KeyPreview = True
        Me.mskNrAgenciaContaCor.Location = New System.Drawing.Point(151, 50)
        Me.mskNrAgenciaContaCor.Mask = "###0"
        Me.mskNrAgenciaContaCor.Name = "mskNrAgenciaContaCor"
        Me.mskNrAgenciaContaCor.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskNrAgenciaContaCor.Size = New System.Drawing.Size(346, 20)
        Me.mskNrAgenciaContaCor.TabIndex = 29
        '
        'Label21_015
        '
        Me.Label21_015.AutoSize = True
        Me.Label21_015.BackColor = System.Drawing.SystemColors.Control
        Me.Label21_015.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label21_015.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21_015.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21_015.Location = New System.Drawing.Point(56, 79)
        Me.Label21_015.Name = "Label21_015"
        Me.Label21_015.Size = New System.Drawing.Size(93, 13)
        Me.Label21_015.TabIndex = 55
        Me.Label21_015.Text = "Número da Conta:"
        Me.Label21_015.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label20_014
        '
        Me.Label20_014.AutoSize = True
        Me.Label20_014.BackColor = System.Drawing.SystemColors.Control
        Me.Label20_014.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label20_014.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20_014.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20_014.Location = New System.Drawing.Point(98, 53)
        Me.Label20_014.Name = "Label20_014"
        Me.Label20_014.Size = New System.Drawing.Size(49, 13)
        Me.Label20_014.TabIndex = 54
        Me.Label20_014.Text = "Agência:"
        Me.Label20_014.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label19_013
        '
        Me.Label19_013.AutoSize = True
        Me.Label19_013.BackColor = System.Drawing.SystemColors.Control
        Me.Label19_013.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label19_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19_013.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19_013.Location = New System.Drawing.Point(108, 28)
        Me.Label19_013.Name = "Label19_013"
        Me.Label19_013.Size = New System.Drawing.Size(41, 13)
        Me.Label19_013.TabIndex = 53
        Me.Label19_013.Text = "Banco:"
        Me.Label19_013.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ocxTab_TabPage3
        '
        Me.ocxTab_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.ocxTab_TabPage3.Controls.Add(Me.lblregPonto)
        Me.ocxTab_TabPage3.Controls.Add(Me.lblcontApr)
        Me.ocxTab_TabPage3.Controls.Add(Me.lblContEtEd)
        Me.ocxTab_TabPage3.Controls.Add(Me.lblcontPCD)
        Me.ocxTab_TabPage3.Controls.Add(Me.ocxTabAssist4)
        Me.ocxTab_TabPage3.Controls.Add(Me.trgGrade)
        Me.ocxTab_TabPage3.Controls.Add(Me.mskNrProcessoDeficiente)
        Me.ocxTab_TabPage3.Controls.Add(Me.mskNrProcessoAprendiz)
        Me.ocxTab_TabPage3.Controls.Add(Me.cboRegPt)
        Me.ocxTab_TabPage3.Controls.Add(Me.cboContApr)
        Me.ocxTab_TabPage3.Controls.Add(Me.cboContEntEd)
        Me.ocxTab_TabPage3.Controls.Add(Me.cboContPCD)
        Me.ocxTab_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTab_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.ocxTab_TabPage3.Name = "ocxTab_TabPage3"
        Me.ocxTab_TabPage3.Size = New System.Drawing.Size(693, 365)
        Me.ocxTab_TabPage3.TabIndex = 3
        Me.ocxTab_TabPage3.Text = "Informações Complementares"
        '
        'lblregPonto
        '
        Me.lblregPonto.BackColor = System.Drawing.SystemColors.Control
        Me.lblregPonto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblregPonto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblregPonto.Location = New System.Drawing.Point(4, 22)
        Me.lblregPonto.Name = "lblregPonto"
        Me.lblregPonto.Size = New System.Drawing.Size(228, 13)
        Me.lblregPonto.TabIndex = 74
        Me.lblregPonto.Text = "Registro Ponto:"
        Me.lblregPonto.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblcontApr
        '
        Me.lblcontApr.BackColor = System.Drawing.SystemColors.Control
        Me.lblcontApr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcontApr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcontApr.Location = New System.Drawing.Point(5, 101)
        Me.lblcontApr.Name = "lblcontApr"
        Me.lblcontApr.Size = New System.Drawing.Size(229, 13)
        Me.lblcontApr.TabIndex = 75
        Me.lblcontApr.Text = "Contratação de Aprendiz:"
        Me.lblcontApr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblContEtEd
        '
        Me.lblContEtEd.BackColor = System.Drawing.SystemColors.Control
        Me.lblContEtEd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContEtEd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContEtEd.Location = New System.Drawing.Point(0, 151)
        Me.lblContEtEd.Name = "lblContEtEd"
        Me.lblContEtEd.Size = New System.Drawing.Size(235, 13)
        Me.lblContEtEd.TabIndex = 76
        Me.lblContEtEd.Text = "Contrata Aprendiz por Entidade Educativa:"
        Me.lblContEtEd.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblcontPCD
        '
        Me.lblcontPCD.BackColor = System.Drawing.SystemColors.Control
        Me.lblcontPCD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcontPCD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcontPCD.Location = New System.Drawing.Point(6, 46)
        Me.lblcontPCD.Name = "lblcontPCD"
        Me.lblcontPCD.Size = New System.Drawing.Size(227, 13)
        Me.lblcontPCD.TabIndex = 77
        Me.lblcontPCD.Text = "Contratação de Deficiente:"
        Me.lblcontPCD.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ocxTabAssist4
        '
        Me.ocxTabAssist4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist4.Location = New System.Drawing.Point(644, 340)
        Me.ocxTabAssist4.Name = "ocxTabAssist4"
        Me.ocxTabAssist4.Size = New System.Drawing.Size(55, 13)
        Me.ocxTabAssist4.TabIndex = 3
        Me.ocxTabAssist4.TabObject = "ocxTab"
        Me.ocxTabAssist4.TabPage = CType(2, Short)
        '
        'trgGrade
        '
        Me.trgGrade.AutoRedraw = True
        Me.trgGrade.Editable = True
        Me.trgGrade.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrade.Header = "Entidade Educativa"
        Me.trgGrade.InsertEmptyRowOnEnter = True
        Me.trgGrade.KeyPreview = True
        SuGridColumn2.Editable = True
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SuGridColumn2.VListStyle = SUControls.SUGridVListBoxStyle.sgvlsbAutomatic
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.trgGrade.Layouts.Add(SuGridLayout1)
        Me.trgGrade.Location = New System.Drawing.Point(7, 179)
        Me.trgGrade.Name = "trgGrade"
        Me.trgGrade.Size = New System.Drawing.Size(678, 85)
        Me.trgGrade.TabIndex = 42
        Me.trgGrade.UserLayout = False
        '
        'mskNrProcessoDeficiente
        '
        Me.mskNrProcessoDeficiente.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskNrProcessoDeficiente.Caption = "Processo Judicial:"
        Me.mskNrProcessoDeficiente.ConsiderNullAsZero = False
        Me.mskNrProcessoDeficiente.DisableCaptionDescription = False
        Me.mskNrProcessoDeficiente.Enabled = False
        Me.mskNrProcessoDeficiente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrProcessoDeficiente.HelpButton = True
        Me.mskNrProcessoDeficiente.KeyPreview = True
        Me.mskNrProcessoDeficiente.Location = New System.Drawing.Point(144, 70)
        Me.mskNrProcessoDeficiente.MaxLength = 21
        Me.mskNrProcessoDeficiente.Name = "mskNrProcessoDeficiente"
        Me.mskNrProcessoDeficiente.Size = New System.Drawing.Size(271, 21)
        Me.mskNrProcessoDeficiente.TabIndex = 38
        '
        'mskNrProcessoAprendiz
        '
        Me.mskNrProcessoAprendiz.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskNrProcessoAprendiz.Caption = "Processo Judicial:"
        Me.mskNrProcessoAprendiz.ConsiderNullAsZero = False
        Me.mskNrProcessoAprendiz.DisableCaptionDescription = False
        Me.mskNrProcessoAprendiz.Enabled = False
        Me.mskNrProcessoAprendiz.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrProcessoAprendiz.HelpButton = True
        Me.mskNrProcessoAprendiz.KeyPreview = True
        Me.mskNrProcessoAprendiz.Location = New System.Drawing.Point(144, 122)
        Me.mskNrProcessoAprendiz.MaxLength = 21
        Me.mskNrProcessoAprendiz.Name = "mskNrProcessoAprendiz"
        Me.mskNrProcessoAprendiz.Size = New System.Drawing.Size(271, 21)
        Me.mskNrProcessoAprendiz.TabIndex = 40
        '
        'cboRegPt
        '
        Me.cboRegPt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRegPt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRegPt.Location = New System.Drawing.Point(240, 16)
        Me.cboRegPt.Name = "cboRegPt"
        Me.cboRegPt.Size = New System.Drawing.Size(445, 21)
        Me.cboRegPt.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboRegPt.TabIndex = 36
        '
        'cboContApr
        '
        Me.cboContApr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContApr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboContApr.Location = New System.Drawing.Point(240, 96)
        Me.cboContApr.Name = "cboContApr"
        Me.cboContApr.Size = New System.Drawing.Size(445, 21)
        Me.cboContApr.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboContApr.TabIndex = 39
        '
        'cboContEntEd
        '
        Me.cboContEntEd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContEntEd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboContEntEd.Location = New System.Drawing.Point(240, 148)
        Me.cboContEntEd.Name = "cboContEntEd"
        Me.cboContEntEd.Size = New System.Drawing.Size(445, 21)
        Me.cboContEntEd.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboContEntEd.TabIndex = 41
        '
        'cboContPCD
        '
        Me.cboContPCD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContPCD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboContPCD.Location = New System.Drawing.Point(240, 43)
        Me.cboContPCD.Name = "cboContPCD"
        Me.cboContPCD.Size = New System.Drawing.Size(445, 21)
        Me.cboContPCD.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboContPCD.TabIndex = 37
        '
        'chkFilialMatriz
        '
        Me.chkFilialMatriz.BackColor = System.Drawing.SystemColors.Control
        Me.chkFilialMatriz.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFilialMatriz.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFilialMatriz.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFilialMatriz.Location = New System.Drawing.Point(590, 43)
        Me.chkFilialMatriz.Name = "chkFilialMatriz"
        Me.chkFilialMatriz.Size = New System.Drawing.Size(105, 18)
        Me.chkFilialMatriz.TabIndex = 2
        Me.chkFilialMatriz.Text = "Filial da &Matriz:"
        Me.chkFilialMatriz.UseVisualStyleBackColor = False
        '
        'mskCdFilial
        '
        Me.mskCdFilial.Alignment = SUControls.SUMaskAlignment.miRight
        Me.mskCdFilial.Caption = "Código:"
        Me.mskCdFilial.ConsiderNullAsZero = False
        Me.mskCdFilial.DataType = SUControls.SUMaskDataType.stNumeric
        Me.mskCdFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFilial.HelpButton = True
        Me.mskCdFilial.KeyPreview = True
        Me.mskCdFilial.Location = New System.Drawing.Point(8, 41)
        Me.mskCdFilial.Mask = "##0"
        Me.mskCdFilial.Name = "mskCdFilial"
        Me.mskCdFilial.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskCdFilial.Size = New System.Drawing.Size(92, 20)
        Me.mskCdFilial.TabIndex = 0
        '
        'cmdUltimaFilial
        '
        Me.cmdUltimaFilial.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimaFilial.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimaFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimaFilial.Image = CType(resources.GetObject("cmdUltimaFilial.Image"), System.Drawing.Image)
        Me.cmdUltimaFilial.Location = New System.Drawing.Point(162, 41)
        Me.cmdUltimaFilial.Name = "cmdUltimaFilial"
        Me.cmdUltimaFilial.Picture = CType(resources.GetObject("cmdUltimaFilial.Picture"), System.Drawing.Image)
        Me.cmdUltimaFilial.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimaFilial.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimaFilial.TabIndex = 43
        Me.cmdUltimaFilial.TabStop = False
        Me.cmdUltimaFilial.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimaFilial.UseVisualStyleBackColor = False
        '
        'cmdPrimeiraFilial
        '
        Me.cmdPrimeiraFilial.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiraFilial.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiraFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiraFilial.Image = CType(resources.GetObject("cmdPrimeiraFilial.Image"), System.Drawing.Image)
        Me.cmdPrimeiraFilial.Location = New System.Drawing.Point(114, 41)
        Me.cmdPrimeiraFilial.Name = "cmdPrimeiraFilial"
        Me.cmdPrimeiraFilial.Picture = CType(resources.GetObject("cmdPrimeiraFilial.Picture"), System.Drawing.Image)
        Me.cmdPrimeiraFilial.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiraFilial.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiraFilial.TabIndex = 44
        Me.cmdPrimeiraFilial.TabStop = False
        Me.cmdPrimeiraFilial.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiraFilial.UseVisualStyleBackColor = False
        '
        'cmdFilialAnterior
        '
        Me.cmdFilialAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFilialAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFilialAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFilialAnterior.Image = CType(resources.GetObject("cmdFilialAnterior.Image"), System.Drawing.Image)
        Me.cmdFilialAnterior.Location = New System.Drawing.Point(130, 41)
        Me.cmdFilialAnterior.Name = "cmdFilialAnterior"
        Me.cmdFilialAnterior.Picture = CType(resources.GetObject("cmdFilialAnterior.Picture"), System.Drawing.Image)
        Me.cmdFilialAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFilialAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFilialAnterior.TabIndex = 45
        Me.cmdFilialAnterior.TabStop = False
        Me.cmdFilialAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFilialAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximaFilial
        '
        Me.cmdProximaFilial.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximaFilial.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximaFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximaFilial.Image = CType(resources.GetObject("cmdProximaFilial.Image"), System.Drawing.Image)
        Me.cmdProximaFilial.Location = New System.Drawing.Point(146, 41)
        Me.cmdProximaFilial.Name = "cmdProximaFilial"
        Me.cmdProximaFilial.Picture = CType(resources.GetObject("cmdProximaFilial.Picture"), System.Drawing.Image)
        Me.cmdProximaFilial.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximaFilial.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximaFilial.TabIndex = 46
        Me.cmdProximaFilial.TabStop = False
        Me.cmdProximaFilial.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximaFilial.UseVisualStyleBackColor = False
        '
        'txtNmFilial
        '
        Me.txtNmFilial.ConsiderNullAsZero = False
        Me.txtNmFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFilial.KeyPreview = True
        Me.txtNmFilial.Location = New System.Drawing.Point(186, 41)
        Me.txtNmFilial.MaxLength = 45
        Me.txtNmFilial.Name = "txtNmFilial"
        Me.txtNmFilial.Size = New System.Drawing.Size(299, 20)
        Me.txtNmFilial.TabIndex = 1
        '
        'Cmd_Gravarenumera
        '
        Me.Cmd_Gravarenumera.BackColor = System.Drawing.SystemColors.Control
        Me.Cmd_Gravarenumera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cmd_Gravarenumera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cmd_Gravarenumera.Location = New System.Drawing.Point(88, 336)
        Me.Cmd_Gravarenumera.Name = "Cmd_Gravarenumera"
        Me.Cmd_Gravarenumera.Size = New System.Drawing.Size(28, 18)
        Me.Cmd_Gravarenumera.TabIndex = 73
        Me.Cmd_Gravarenumera.Text = "Grava renumeracao"
        Me.Cmd_Gravarenumera.UseVisualStyleBackColor = False
        Me.Cmd_Gravarenumera.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "R"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Renumerar"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(716, 39)
        Me.sbbButtonBar.TabIndex = 48
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 47
        '
        'frmFilial
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(716, 472)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.ocxTab)
        Me.Controls.Add(Me.chkFilialMatriz)
        Me.Controls.Add(Me.mskCdFilial)
        Me.Controls.Add(Me.cmdUltimaFilial)
        Me.Controls.Add(Me.cmdPrimeiraFilial)
        Me.Controls.Add(Me.cmdFilialAnterior)
        Me.Controls.Add(Me.cmdProximaFilial)
        Me.Controls.Add(Me.txtNmFilial)
        Me.Controls.Add(Me.Cmd_Gravarenumera)
        Me.Controls.Add(Me.Label3)
        Me.HelpContextID = 99062
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.Modulo_Parametrizacao
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(174, 63)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFilial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Registro de Filial"
        CType(Me.ocxTab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxTab.ResumeLayout(False)
        Me.ocxTab_TabPage0.ResumeLayout(False)
        CType(Me.pnlAviso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAviso.ResumeLayout(False)
        Me.pnlAviso.PerformLayout()
        CType(Me.mskdtDesativacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MsknrRegistroFichaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrInscricaoEstadual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNaFilial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrInscricao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdIndicadorSlr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrMesDataBaseReajuste, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxTab_TabPage1.ResumeLayout(False)
        CType(Me.txtEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCep, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsComplemento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrTelefone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNrFoneFax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrCaixaPostal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxTab_TabPage2.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.txtnrContaFGTS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrBancoContaFGTS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrAgenciaContaFGTS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.txtnrContaCorrente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrBancoContaCor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrAgenciaContaCor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxTab_TabPage3.ResumeLayout(False)
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrProcessoDeficiente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrProcessoAprendiz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFilial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFilial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ocxTab As SUControls.SUTab
    Public WithEvents ocxTab_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents lblInscricao As SUControls.SULabel
    Public WithEvents lblnrInscricao As SUControls.SULabel
    Public WithEvents Label1_008 As SUControls.SULabel
    Public WithEvents ocxTabAssist1 As SUControls.SUTabAssist
    Public WithEvents mskdtDesativacao As SUControls.SUMask
    Public WithEvents MsknrRegistroFichaInicial As SUControls.SUMask
    Public WithEvents txtNrInscricaoEstadual As SUControls.SUMask
    Public WithEvents txtNaFilial As SUControls.SUMask
    Public WithEvents mskNrInscricao As SUControls.SUMask
    Public WithEvents mskcdIndicador As SUControls.SUMask
    Public WithEvents mskcdIndicadorSlr As SUControls.SUMask
    Public WithEvents msknrMesDataBaseReajuste As SUControls.SUMask
    Public WithEvents chkAtividadeRural As SUControls.SUCheckBox
    Public WithEvents chkInCentralizaRecFGTS As SUControls.SUCheckBox
    Public WithEvents ocxTab_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents lblNmPais As SUControls.SULabel
    Public WithEvents Label9_001 As SUControls.SULabel
    Public WithEvents Label9_000 As SUControls.SULabel
    Public WithEvents ocxTabAssist2 As SUControls.SUTabAssist
    Public WithEvents txtEmail As SUControls.SUMask
    Public WithEvents mskCdCep As SUControls.SUMask
    Public WithEvents txtDsEndereco As SUControls.SUMask
    Public WithEvents txtdsComplemento As SUControls.SUMask
    Public WithEvents mskCdLogradouro As SUControls.SUMask
    Public WithEvents txtNrTelefone As SUControls.SUMask
    Public WithEvents txtNrFoneFax As SUControls.SUMask
    Public WithEvents mskNrEndereco As SUControls.SUMask
    Public WithEvents txtCdMunicipio As SUControls.SUMask
    Public WithEvents MskCdBairro As SUControls.SUMask
    Public WithEvents msknrCaixaPostal As SUControls.SUMask
    Public WithEvents ocxTab_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents ocxTabAssist3 As SUControls.SUTabAssist
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents txtnrContaFGTS As SUControls.SUMask
    Public WithEvents mskNrBancoContaFGTS As SUControls.SUMask
    Public WithEvents mskNrAgenciaContaFGTS As SUControls.SUMask
    Public WithEvents Label25_015 As SUControls.SULabel
    Public WithEvents Label24_014 As SUControls.SULabel
    Public WithEvents Label23_013 As SUControls.SULabel
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents txtnrContaCorrente As SUControls.SUMask
    Public WithEvents mskNrBancoContaCor As SUControls.SUMask
    Public WithEvents mskNrAgenciaContaCor As SUControls.SUMask
    Public WithEvents Label21_015 As SUControls.SULabel
    Public WithEvents Label20_014 As SUControls.SULabel
    Public WithEvents Label19_013 As SUControls.SULabel
    Public WithEvents ocxTab_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents lblregPonto As SUControls.SULabel
    Public WithEvents lblcontApr As SUControls.SULabel
    Public WithEvents lblContEtEd As SUControls.SULabel
    Public WithEvents lblcontPCD As SUControls.SULabel
    Public WithEvents ocxTabAssist4 As SUControls.SUTabAssist
    Public WithEvents trgGrade As SUControls.SUGrid
    Public WithEvents mskNrProcessoDeficiente As SUControls.SUMask
    Public WithEvents mskNrProcessoAprendiz As SUControls.SUMask
    Public WithEvents cboRegPt As SUControls.SUComboBox
    Public WithEvents cboContApr As SUControls.SUComboBox
    Public WithEvents cboContEntEd As SUControls.SUComboBox
    Public WithEvents cboContPCD As SUControls.SUComboBox
    Public WithEvents chkFilialMatriz As SUControls.SUCheckBox
    Public WithEvents mskCdFilial As SUControls.SUMask
    Public WithEvents cmdUltimaFilial As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiraFilial As SUControls.SUFocusButton
    Public WithEvents cmdFilialAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximaFilial As SUControls.SUFocusButton
    Public WithEvents txtNmFilial As SUControls.SUMask
    Public WithEvents Cmd_Gravarenumera As SUControls.SUCommandButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents pnlAviso As SUControls.SUPictureBox
    Friend WithEvents lblPnlAviso As SUControls.SULabel
End Class
