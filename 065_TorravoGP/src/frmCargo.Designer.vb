<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCargo
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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

    'Observação: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCargo))
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Me.txtDsCargo = New SUControls.SUMask()
        Me.mskCdCargo = New SUControls.SUMask()
        Me.cmdUltimoCargo = New SUControls.SUFocusButton()
        Me.cmdPrimeiroCargo = New SUControls.SUFocusButton()
        Me.cmdCargoAnterior = New SUControls.SUFocusButton()
        Me.cmdProximoCargo = New SUControls.SUFocusButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtNmCargo = New SUControls.SUMask()
        Me.cmdU = New SUControls.SUCommandButton()
        Me.cmdR = New SUControls.SUCommandButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picDados = New SUControls.SUPictureBox()
        Me.SuTabAssist1 = New SUControls.SUTabAssist()
        Me.cboTpProvimento = New SUControls.SUComboBox()
        Me.fraESocial = New SUControls.SUFrame()
        Me.cboContagemTempoEspecial = New SUControls.SUComboBox()
        Me.cboCargoDedicacaoExclusiva = New SUControls.SUComboBox()
        Me.cboAcumulacaoCargo = New SUControls.SUComboBox()
        Me.Label4 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.msknrCargaHoraria = New SUControls.SUMask()
        Me.mskdtDesativacao = New SUControls.SUMask()
        Me.mskcdTipoCargo = New SUControls.SUMask()
        Me.cmdAtoLegal = New SUControls.SUFocusButton()
        Me.mskCdCboCargo94 = New SUControls.SUMask()
        Me.txtCdGrupoCboCargo94 = New SUControls.SUMask()
        Me.mskCdGrupoCboCargo = New SUControls.SUMask()
        Me.fraPromocao = New SUControls.SUFrame()
        Me.mskcdGrupoFaixaSalarial = New SUControls.SUMask()
        Me.mskcdSequenciaFaixa = New SUControls.SUMask()
        Me.mskcdEstruturaSalarial = New SUControls.SUMask()
        Me.mskcdCargoPromocao = New SUControls.SUMask()
        Me.mskNroMeses = New SUControls.SUMask()
        Me.mskqtVagas = New SUControls.SUMask()
        Me.mskdtLeiCargo = New SUControls.SUMask()
        Me.txtnrLeiCargo = New SUControls.SUMask()
        Me.mskCdCboCargo = New SUControls.SUMask()
        Me.mskcdCargoGrupo = New SUControls.SUMask()
        Me.txtSigla = New SUControls.SUMask()
        Me.mskNrLei_eSocial = New SUControls.SUMask()
        Me.cmdAtoLegalESocial = New SUControls.SUFocusButton()
        Me.mskqtVagasOcupadas = New SUControls.SUMask()
        Me.lblQuadroVagas = New SUControls.SULabel()
        Me.lblvgOcupadas = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.Label1_015 = New SUControls.SULabel()
        Me.Label1_008 = New SUControls.SULabel()
        Me.lblcbo = New SUControls.SULabel()
        Me.Label1_006 = New SUControls.SULabel()
        Me.Label1_003 = New SUControls.SULabel()
        Me.Label1_002 = New SUControls.SULabel()
        Me.Label1_007 = New SUControls.SULabel()
        Me.Label1_014 = New SUControls.SULabel()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist2 = New SUControls.SUTabAssist()
        Me.picFuncoes = New SUControls.SUPictureBox()
        Me.trgFuncoes = New SUControls.SUGrid()
        Me.fraImpressao = New SUControls.SUFrame()
        Me.chkCargoDesativado = New SUControls.SUCheckBox()
        Me.fraGrupo = New SUControls.SUFrame()
        Me.optGrupoNumerica = New SUControls.SUOptionButton()
        Me.optGrupoAlfabetica = New SUControls.SUOptionButton()
        Me.optFaixa = New SUControls.SUOptionButton()
        Me.chkEmUso = New SUControls.SUCheckBox()
        Me.optFuncao = New SUControls.SUOptionButton()
        Me.optCargo = New SUControls.SUOptionButton()
        Me.fraCargo = New SUControls.SUFrame()
        Me.OptNumerica = New SUControls.SUOptionButton()
        Me.OptAlfabetica = New SUControls.SUOptionButton()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.cmdOk = New SUControls.SUCommandButton()
        CType(Me.txtDsCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picDados, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picDados.SuspendLayout()
        Me.fraESocial.SuspendLayout()
        CType(Me.msknrCargaHoraria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtDesativacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCboCargo94, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdGrupoCboCargo94, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdGrupoCboCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPromocao.SuspendLayout()
        CType(Me.mskcdGrupoFaixaSalarial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdSequenciaFaixa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdEstruturaSalarial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCargoPromocao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNroMeses, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskqtVagas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtLeiCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrLeiCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCboCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCargoGrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSigla, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrLei_eSocial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskqtVagasOcupadas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picFuncoes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picFuncoes.SuspendLayout()
        CType(Me.trgFuncoes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraImpressao.SuspendLayout()
        Me.fraGrupo.SuspendLayout()
        Me.fraCargo.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtDsCargo
        '
        Me.txtDsCargo.Caption = "Descrição Abreviada:"
        Me.txtDsCargo.ConsiderNullAsZero = False
        Me.txtDsCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsCargo.KeyPreview = True
        Me.txtDsCargo.Location = New System.Drawing.Point(2, 89)
        Me.txtDsCargo.MaxLength = 30
        Me.txtDsCargo.Name = "txtDsCargo"
        Me.txtDsCargo.Size = New System.Drawing.Size(367, 20)
        Me.txtDsCargo.TabIndex = 2
        '
        'mskCdCargo
        '
        Me.mskCdCargo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdCargo.Caption = "Cargo:"
        Me.mskCdCargo.ConsiderNullAsZero = False
        Me.mskCdCargo.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCargo.HelpButton = True
        Me.mskCdCargo.KeyPreview = True
        Me.mskCdCargo.Location = New System.Drawing.Point(73, 39)
        Me.mskCdCargo.Mask = "###0"
        Me.mskCdCargo.Name = "mskCdCargo"
        Me.mskCdCargo.Scrollbars = SUControls.SUMaskScrollbars.Left
        Me.mskCdCargo.Size = New System.Drawing.Size(96, 20)
        Me.mskCdCargo.TabIndex = 0
        '
        'cmdUltimoCargo
        '
        Me.cmdUltimoCargo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoCargo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoCargo.Image = CType(resources.GetObject("cmdUltimoCargo.Image"), System.Drawing.Image)
        Me.cmdUltimoCargo.Location = New System.Drawing.Point(221, 39)
        Me.cmdUltimoCargo.Name = "cmdUltimoCargo"
        Me.cmdUltimoCargo.Picture = CType(resources.GetObject("cmdUltimoCargo.Picture"), System.Drawing.Image)
        Me.cmdUltimoCargo.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoCargo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoCargo.TabIndex = 42
        Me.cmdUltimoCargo.TabStop = False
        Me.cmdUltimoCargo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoCargo.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroCargo
        '
        Me.cmdPrimeiroCargo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroCargo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroCargo.Image = CType(resources.GetObject("cmdPrimeiroCargo.Image"), System.Drawing.Image)
        Me.cmdPrimeiroCargo.Location = New System.Drawing.Point(170, 39)
        Me.cmdPrimeiroCargo.Name = "cmdPrimeiroCargo"
        Me.cmdPrimeiroCargo.Picture = CType(resources.GetObject("cmdPrimeiroCargo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroCargo.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroCargo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroCargo.TabIndex = 68
        Me.cmdPrimeiroCargo.TabStop = False
        Me.cmdPrimeiroCargo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroCargo.UseVisualStyleBackColor = False
        '
        'cmdCargoAnterior
        '
        Me.cmdCargoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdCargoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCargoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCargoAnterior.Image = CType(resources.GetObject("cmdCargoAnterior.Image"), System.Drawing.Image)
        Me.cmdCargoAnterior.Location = New System.Drawing.Point(187, 39)
        Me.cmdCargoAnterior.Name = "cmdCargoAnterior"
        Me.cmdCargoAnterior.Picture = CType(resources.GetObject("cmdCargoAnterior.Picture"), System.Drawing.Image)
        Me.cmdCargoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdCargoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdCargoAnterior.TabIndex = 67
        Me.cmdCargoAnterior.TabStop = False
        Me.cmdCargoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCargoAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximoCargo
        '
        Me.cmdProximoCargo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoCargo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoCargo.Image = CType(resources.GetObject("cmdProximoCargo.Image"), System.Drawing.Image)
        Me.cmdProximoCargo.Location = New System.Drawing.Point(204, 39)
        Me.cmdProximoCargo.Name = "cmdProximoCargo"
        Me.cmdProximoCargo.Picture = CType(resources.GetObject("cmdProximoCargo.Picture"), System.Drawing.Image)
        Me.cmdProximoCargo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoCargo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoCargo.TabIndex = 66
        Me.cmdProximoCargo.TabStop = False
        Me.cmdProximoCargo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoCargo.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Text = "Imprime"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.[Default] = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(808, 39)
        Me.sbbButtonBar.TabIndex = 56
        '
        'txtNmCargo
        '
        Me.txtNmCargo.Caption = "Descrição:"
        Me.txtNmCargo.ConsiderNullAsZero = False
        Me.txtNmCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmCargo.KeyPreview = True
        Me.txtNmCargo.Location = New System.Drawing.Point(53, 64)
        Me.txtNmCargo.MaxLength = 100
        Me.txtNmCargo.Name = "txtNmCargo"
        Me.txtNmCargo.Size = New System.Drawing.Size(738, 20)
        Me.txtNmCargo.TabIndex = 1
        '
        'cmdU
        '
        Me.cmdU.BackColor = System.Drawing.SystemColors.Control
        Me.cmdU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdU.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdU.Location = New System.Drawing.Point(896, 424)
        Me.cmdU.Name = "cmdU"
        Me.cmdU.Size = New System.Drawing.Size(59, 19)
        Me.cmdU.TabIndex = 28
        Me.cmdU.Text = "&U"
        Me.cmdU.UseVisualStyleBackColor = False
        '
        'cmdR
        '
        Me.cmdR.BackColor = System.Drawing.SystemColors.Control
        Me.cmdR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdR.Location = New System.Drawing.Point(912, 424)
        Me.cmdR.Name = "cmdR"
        Me.cmdR.Size = New System.Drawing.Size(59, 19)
        Me.cmdR.TabIndex = 29
        Me.cmdR.Text = "&R"
        Me.cmdR.UseVisualStyleBackColor = False
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(4, 122)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(797, 452)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 54
        Me.picTabs.TabMaxWidth = 0!
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picDados)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(789, 424)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Cargo"
        '
        'picDados
        '
        Me.picDados.AutoRedraw = True
        Me.picDados.BackColor = System.Drawing.SystemColors.Control
        Me.picDados.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picDados.Controls.Add(Me.SuTabAssist1)
        Me.picDados.Controls.Add(Me.cboTpProvimento)
        Me.picDados.Controls.Add(Me.fraESocial)
        Me.picDados.Controls.Add(Me.msknrCargaHoraria)
        Me.picDados.Controls.Add(Me.mskdtDesativacao)
        Me.picDados.Controls.Add(Me.mskcdTipoCargo)
        Me.picDados.Controls.Add(Me.cmdAtoLegal)
        Me.picDados.Controls.Add(Me.mskCdCboCargo94)
        Me.picDados.Controls.Add(Me.txtCdGrupoCboCargo94)
        Me.picDados.Controls.Add(Me.mskCdGrupoCboCargo)
        Me.picDados.Controls.Add(Me.fraPromocao)
        Me.picDados.Controls.Add(Me.mskqtVagas)
        Me.picDados.Controls.Add(Me.mskdtLeiCargo)
        Me.picDados.Controls.Add(Me.txtnrLeiCargo)
        Me.picDados.Controls.Add(Me.mskCdCboCargo)
        Me.picDados.Controls.Add(Me.mskcdCargoGrupo)
        Me.picDados.Controls.Add(Me.txtSigla)
        Me.picDados.Controls.Add(Me.mskNrLei_eSocial)
        Me.picDados.Controls.Add(Me.cmdAtoLegalESocial)
        Me.picDados.Controls.Add(Me.mskqtVagasOcupadas)
        Me.picDados.Controls.Add(Me.lblQuadroVagas)
        Me.picDados.Controls.Add(Me.lblvgOcupadas)
        Me.picDados.Controls.Add(Me.Label5)
        Me.picDados.Controls.Add(Me.Label1_015)
        Me.picDados.Controls.Add(Me.Label1_008)
        Me.picDados.Controls.Add(Me.lblcbo)
        Me.picDados.Controls.Add(Me.Label1_006)
        Me.picDados.Controls.Add(Me.Label1_003)
        Me.picDados.Controls.Add(Me.Label1_002)
        Me.picDados.Controls.Add(Me.Label1_007)
        Me.picDados.Controls.Add(Me.Label1_014)
        Me.picDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDados.ForeColor = System.Drawing.SystemColors.Control
        Me.picDados.Location = New System.Drawing.Point(4, 4)
        Me.picDados.Name = "picDados"
        Me.picDados.Size = New System.Drawing.Size(783, 418)
        Me.picDados.TabIndex = 3
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(712, 179)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist1.TabIndex = 33
        Me.SuTabAssist1.TabObject = "picTabs"
        Me.SuTabAssist1.TabPage = CType(0, Short)
        '
        'cboTpProvimento
        '
        Me.cboTpProvimento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpProvimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpProvimento.Location = New System.Drawing.Point(112, 166)
        Me.cboTpProvimento.Name = "cboTpProvimento"
        Me.cboTpProvimento.Size = New System.Drawing.Size(275, 21)
        Me.cboTpProvimento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTpProvimento.TabIndex = 20
        '
        'fraESocial
        '
        Me.fraESocial.BackColor = System.Drawing.SystemColors.Control
        Me.fraESocial.Controls.Add(Me.cboContagemTempoEspecial)
        Me.fraESocial.Controls.Add(Me.cboCargoDedicacaoExclusiva)
        Me.fraESocial.Controls.Add(Me.cboAcumulacaoCargo)
        Me.fraESocial.Controls.Add(Me.Label4)
        Me.fraESocial.Controls.Add(Me.Label3)
        Me.fraESocial.Controls.Add(Me.Label2)
        Me.fraESocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraESocial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraESocial.Location = New System.Drawing.Point(6, 272)
        Me.fraESocial.Name = "fraESocial"
        Me.fraESocial.Size = New System.Drawing.Size(769, 129)
        Me.fraESocial.TabIndex = 30
        Me.fraESocial.TabStop = False
        Me.fraESocial.Text = "Informações Exclusivas para Cargos e Empregos Públicos:"
        '
        'cboContagemTempoEspecial
        '
        Me.cboContagemTempoEspecial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContagemTempoEspecial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboContagemTempoEspecial.Location = New System.Drawing.Point(4, 92)
        Me.cboContagemTempoEspecial.Name = "cboContagemTempoEspecial"
        Me.cboContagemTempoEspecial.Size = New System.Drawing.Size(758, 21)
        Me.cboContagemTempoEspecial.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboContagemTempoEspecial.TabIndex = 32
        '
        'cboCargoDedicacaoExclusiva
        '
        Me.cboCargoDedicacaoExclusiva.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCargoDedicacaoExclusiva.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCargoDedicacaoExclusiva.Location = New System.Drawing.Point(176, 40)
        Me.cboCargoDedicacaoExclusiva.Name = "cboCargoDedicacaoExclusiva"
        Me.cboCargoDedicacaoExclusiva.Size = New System.Drawing.Size(160, 21)
        Me.cboCargoDedicacaoExclusiva.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboCargoDedicacaoExclusiva.TabIndex = 31
        '
        'cboAcumulacaoCargo
        '
        Me.cboAcumulacaoCargo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAcumulacaoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAcumulacaoCargo.Location = New System.Drawing.Point(4, 40)
        Me.cboAcumulacaoCargo.Name = "cboAcumulacaoCargo"
        Me.cboAcumulacaoCargo.Size = New System.Drawing.Size(160, 21)
        Me.cboAcumulacaoCargo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboAcumulacaoCargo.TabIndex = 30
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(4, 76)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(161, 13)
        Me.Label4.TabIndex = 74
        Me.Label4.Text = "Contagem de Tempo Especial"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(176, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(157, 13)
        Me.Label3.TabIndex = 73
        Me.Label3.Text = "Cargo de Dedicação Exclusiva"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(4, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 13)
        Me.Label2.TabIndex = 72
        Me.Label2.Text = "Acumulação de Cargos"
        '
        'msknrCargaHoraria
        '
        Me.msknrCargaHoraria.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrCargaHoraria.Caption = "Carga Horária:"
        Me.msknrCargaHoraria.ConsiderNullAsZero = False
        Me.msknrCargaHoraria.DataType = SUControls.SUMaskDataType.Number
        Me.msknrCargaHoraria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrCargaHoraria.KeyPreview = True
        Me.msknrCargaHoraria.Location = New System.Drawing.Point(36, 143)
        Me.msknrCargaHoraria.Mask = "##0"
        Me.msknrCargaHoraria.Name = "msknrCargaHoraria"
        Me.msknrCargaHoraria.Size = New System.Drawing.Size(159, 20)
        Me.msknrCargaHoraria.TabIndex = 18
        '
        'mskdtDesativacao
        '
        Me.mskdtDesativacao.ConsiderNullAsZero = False
        Me.mskdtDesativacao.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskdtDesativacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDesativacao.KeyPreview = True
        Me.mskdtDesativacao.Location = New System.Drawing.Point(112, 120)
        Me.mskdtDesativacao.Mask = "DD/MM/YYYY"
        Me.mskdtDesativacao.Name = "mskdtDesativacao"
        Me.mskdtDesativacao.Scrollbars = SUControls.SUMaskScrollbars.Left
        Me.mskdtDesativacao.Size = New System.Drawing.Size(83, 20)
        Me.mskdtDesativacao.TabIndex = 15
        '
        'mskcdTipoCargo
        '
        Me.mskcdTipoCargo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdTipoCargo.ConsiderNullAsZero = False
        Me.mskcdTipoCargo.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdTipoCargo.DescriptionLength = 25
        Me.mskcdTipoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoCargo.HelpButton = True
        Me.mskcdTipoCargo.KeyPreview = True
        Me.mskcdTipoCargo.Location = New System.Drawing.Point(299, 3)
        Me.mskcdTipoCargo.Mask = "###0"
        Me.mskcdTipoCargo.Name = "mskcdTipoCargo"
        Me.mskcdTipoCargo.Scrollbars = SUControls.SUMaskScrollbars.Left
        Me.mskcdTipoCargo.Size = New System.Drawing.Size(346, 20)
        Me.mskcdTipoCargo.TabIndex = 4
        '
        'cmdAtoLegal
        '
        Me.cmdAtoLegal.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAtoLegal.Enabled = False
        Me.cmdAtoLegal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAtoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtoLegal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAtoLegal.Image = CType(resources.GetObject("cmdAtoLegal.Image"), System.Drawing.Image)
        Me.cmdAtoLegal.Location = New System.Drawing.Point(473, 97)
        Me.cmdAtoLegal.Name = "cmdAtoLegal"
        Me.cmdAtoLegal.Picture = CType(resources.GetObject("cmdAtoLegal.Picture"), System.Drawing.Image)
        Me.cmdAtoLegal.Size = New System.Drawing.Size(134, 23)
        Me.cmdAtoLegal.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAtoLegal.TabIndex = 14
        Me.cmdAtoLegal.Text = "&Ato Legal de Tabela"
        Me.cmdAtoLegal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAtoLegal.UseVisualStyleBackColor = False
        '
        'mskCdCboCargo94
        '
        Me.mskCdCboCargo94.ConsiderNullAsZero = False
        Me.mskCdCboCargo94.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdCboCargo94.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCboCargo94.HelpButton = True
        Me.mskCdCboCargo94.KeyPreview = True
        Me.mskCdCboCargo94.Location = New System.Drawing.Point(574, 74)
        Me.mskCdCboCargo94.Mask = "#0"
        Me.mskCdCboCargo94.Name = "mskCdCboCargo94"
        Me.mskCdCboCargo94.Scrollbars = SUControls.SUMaskScrollbars.Left
        Me.mskCdCboCargo94.Size = New System.Drawing.Size(62, 20)
        Me.mskCdCboCargo94.TabIndex = 11
        Me.mskCdCboCargo94.Visible = False
        '
        'txtCdGrupoCboCargo94
        '
        Me.txtCdGrupoCboCargo94.ConsiderNullAsZero = False
        Me.txtCdGrupoCboCargo94.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdGrupoCboCargo94.HelpButton = True
        Me.txtCdGrupoCboCargo94.KeyPreview = True
        Me.txtCdGrupoCboCargo94.Location = New System.Drawing.Point(574, 50)
        Me.txtCdGrupoCboCargo94.MaxLength = 3
        Me.txtCdGrupoCboCargo94.Name = "txtCdGrupoCboCargo94"
        Me.txtCdGrupoCboCargo94.Size = New System.Drawing.Size(62, 20)
        Me.txtCdGrupoCboCargo94.TabIndex = 9
        Me.txtCdGrupoCboCargo94.TabStop = False
        Me.txtCdGrupoCboCargo94.Visible = False
        '
        'mskCdGrupoCboCargo
        '
        Me.mskCdGrupoCboCargo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdGrupoCboCargo.ConsiderNullAsZero = False
        Me.mskCdGrupoCboCargo.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdGrupoCboCargo.DescriptionLength = 35
        Me.mskCdGrupoCboCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdGrupoCboCargo.HelpButton = True
        Me.mskCdGrupoCboCargo.KeyPreview = True
        Me.mskCdGrupoCboCargo.Location = New System.Drawing.Point(112, 51)
        Me.mskCdGrupoCboCargo.Mask = "###0"
        Me.mskCdGrupoCboCargo.Name = "mskCdGrupoCboCargo"
        Me.mskCdGrupoCboCargo.Scrollbars = SUControls.SUMaskScrollbars.Left
        Me.mskCdGrupoCboCargo.Size = New System.Drawing.Size(456, 20)
        Me.mskCdGrupoCboCargo.TabIndex = 8
        '
        'fraPromocao
        '
        Me.fraPromocao.BackColor = System.Drawing.SystemColors.Control
        Me.fraPromocao.Controls.Add(Me.mskcdGrupoFaixaSalarial)
        Me.fraPromocao.Controls.Add(Me.mskcdSequenciaFaixa)
        Me.fraPromocao.Controls.Add(Me.mskcdEstruturaSalarial)
        Me.fraPromocao.Controls.Add(Me.mskcdCargoPromocao)
        Me.fraPromocao.Controls.Add(Me.mskNroMeses)
        Me.fraPromocao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPromocao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPromocao.Location = New System.Drawing.Point(6, 190)
        Me.fraPromocao.Name = "fraPromocao"
        Me.fraPromocao.Size = New System.Drawing.Size(769, 74)
        Me.fraPromocao.TabIndex = 21
        Me.fraPromocao.TabStop = False
        Me.fraPromocao.Text = "Promoção"
        '
        'mskcdGrupoFaixaSalarial
        '
        Me.mskcdGrupoFaixaSalarial.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdGrupoFaixaSalarial.Caption = "Grupo de Faixas:"
        Me.mskcdGrupoFaixaSalarial.ConsiderNullAsZero = False
        Me.mskcdGrupoFaixaSalarial.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdGrupoFaixaSalarial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupoFaixaSalarial.HelpButton = True
        Me.mskcdGrupoFaixaSalarial.KeyPreview = True
        Me.mskcdGrupoFaixaSalarial.Location = New System.Drawing.Point(18, 51)
        Me.mskcdGrupoFaixaSalarial.Mask = "###0"
        Me.mskcdGrupoFaixaSalarial.Name = "mskcdGrupoFaixaSalarial"
        Me.mskcdGrupoFaixaSalarial.Scrollbars = SUControls.SUMaskScrollbars.Left
        Me.mskcdGrupoFaixaSalarial.Size = New System.Drawing.Size(151, 20)
        Me.mskcdGrupoFaixaSalarial.TabIndex = 25
        '
        'mskcdSequenciaFaixa
        '
        Me.mskcdSequenciaFaixa.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdSequenciaFaixa.Caption = "Faixa:"
        Me.mskcdSequenciaFaixa.ConsiderNullAsZero = False
        Me.mskcdSequenciaFaixa.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdSequenciaFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdSequenciaFaixa.HelpButton = True
        Me.mskcdSequenciaFaixa.KeyPreview = True
        Me.mskcdSequenciaFaixa.Location = New System.Drawing.Point(229, 51)
        Me.mskcdSequenciaFaixa.Mask = "###0"
        Me.mskcdSequenciaFaixa.Name = "mskcdSequenciaFaixa"
        Me.mskcdSequenciaFaixa.Scrollbars = SUControls.SUMaskScrollbars.Left
        Me.mskcdSequenciaFaixa.Size = New System.Drawing.Size(92, 20)
        Me.mskcdSequenciaFaixa.TabIndex = 26
        '
        'mskcdEstruturaSalarial
        '
        Me.mskcdEstruturaSalarial.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdEstruturaSalarial.Caption = "Estrutura Salarial:"
        Me.mskcdEstruturaSalarial.ConsiderNullAsZero = False
        Me.mskcdEstruturaSalarial.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdEstruturaSalarial.DescriptionLength = 35
        Me.mskcdEstruturaSalarial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdEstruturaSalarial.HelpButton = True
        Me.mskcdEstruturaSalarial.KeyPreview = True
        Me.mskcdEstruturaSalarial.Location = New System.Drawing.Point(14, 29)
        Me.mskcdEstruturaSalarial.Mask = "###0"
        Me.mskcdEstruturaSalarial.Name = "mskcdEstruturaSalarial"
        Me.mskcdEstruturaSalarial.Scrollbars = SUControls.SUMaskScrollbars.Left
        Me.mskcdEstruturaSalarial.Size = New System.Drawing.Size(548, 20)
        Me.mskcdEstruturaSalarial.TabIndex = 23
        '
        'mskcdCargoPromocao
        '
        Me.mskcdCargoPromocao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdCargoPromocao.Caption = "Cargo:"
        Me.mskcdCargoPromocao.ConsiderNullAsZero = False
        Me.mskcdCargoPromocao.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdCargoPromocao.DescriptionLength = 35
        Me.mskcdCargoPromocao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCargoPromocao.HelpButton = True
        Me.mskcdCargoPromocao.KeyPreview = True
        Me.mskcdCargoPromocao.Location = New System.Drawing.Point(66, 8)
        Me.mskcdCargoPromocao.Mask = "###0"
        Me.mskcdCargoPromocao.Name = "mskcdCargoPromocao"
        Me.mskcdCargoPromocao.Scrollbars = SUControls.SUMaskScrollbars.Left
        Me.mskcdCargoPromocao.Size = New System.Drawing.Size(496, 20)
        Me.mskcdCargoPromocao.TabIndex = 21
        '
        'mskNroMeses
        '
        Me.mskNroMeses.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNroMeses.Caption = "Número de Meses:"
        Me.mskNroMeses.ConsiderNullAsZero = False
        Me.mskNroMeses.DataType = SUControls.SUMaskDataType.Number
        Me.mskNroMeses.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNroMeses.KeyPreview = True
        Me.mskNroMeses.Location = New System.Drawing.Point(336, 51)
        Me.mskNroMeses.Mask = "##0"
        Me.mskNroMeses.Name = "mskNroMeses"
        Me.mskNroMeses.Scrollbars = SUControls.SUMaskScrollbars.Left
        Me.mskNroMeses.Size = New System.Drawing.Size(138, 20)
        Me.mskNroMeses.TabIndex = 27
        '
        'mskqtVagas
        '
        Me.mskqtVagas.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskqtVagas.ConsiderNullAsZero = False
        Me.mskqtVagas.DataType = SUControls.SUMaskDataType.Number
        Me.mskqtVagas.Enabled = False
        Me.mskqtVagas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskqtVagas.KeyPreview = True
        Me.mskqtVagas.Location = New System.Drawing.Point(383, 143)
        Me.mskqtVagas.Mask = "###0"
        Me.mskqtVagas.Name = "mskqtVagas"
        Me.mskqtVagas.Scrollbars = SUControls.SUMaskScrollbars.Left
        Me.mskqtVagas.Size = New System.Drawing.Size(35, 20)
        Me.mskqtVagas.TabIndex = 19
        '
        'mskdtLeiCargo
        '
        Me.mskdtLeiCargo.ConsiderNullAsZero = False
        Me.mskdtLeiCargo.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskdtLeiCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtLeiCargo.KeyPreview = True
        Me.mskdtLeiCargo.Location = New System.Drawing.Point(112, 97)
        Me.mskdtLeiCargo.Mask = "DD/MM/YYYY"
        Me.mskdtLeiCargo.Name = "mskdtLeiCargo"
        Me.mskdtLeiCargo.Scrollbars = SUControls.SUMaskScrollbars.Left
        Me.mskdtLeiCargo.Size = New System.Drawing.Size(83, 20)
        Me.mskdtLeiCargo.TabIndex = 12
        '
        'txtnrLeiCargo
        '
        Me.txtnrLeiCargo.Caption = "Lei:"
        Me.txtnrLeiCargo.ConsiderNullAsZero = False
        Me.txtnrLeiCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrLeiCargo.KeyPreview = True
        Me.txtnrLeiCargo.Location = New System.Drawing.Point(228, 98)
        Me.txtnrLeiCargo.MaxLength = 15
        Me.txtnrLeiCargo.Name = "txtnrLeiCargo"
        Me.txtnrLeiCargo.Size = New System.Drawing.Size(217, 20)
        Me.txtnrLeiCargo.TabIndex = 13
        '
        'mskCdCboCargo
        '
        Me.mskCdCboCargo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdCboCargo.ConsiderNullAsZero = False
        Me.mskCdCboCargo.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdCboCargo.DescriptionLength = 35
        Me.mskCdCboCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCboCargo.HelpButton = True
        Me.mskCdCboCargo.KeyPreview = True
        Me.mskCdCboCargo.Location = New System.Drawing.Point(112, 74)
        Me.mskCdCboCargo.Mask = "#0"
        Me.mskCdCboCargo.Name = "mskCdCboCargo"
        Me.mskCdCboCargo.Scrollbars = SUControls.SUMaskScrollbars.Left
        Me.mskCdCboCargo.Size = New System.Drawing.Size(456, 20)
        Me.mskCdCboCargo.TabIndex = 10
        '
        'mskcdCargoGrupo
        '
        Me.mskcdCargoGrupo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdCargoGrupo.ConsiderNullAsZero = False
        Me.mskcdCargoGrupo.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdCargoGrupo.DescriptionLength = 27
        Me.mskcdCargoGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCargoGrupo.HelpButton = True
        Me.mskcdCargoGrupo.KeyPreview = True
        Me.mskcdCargoGrupo.Location = New System.Drawing.Point(112, 27)
        Me.mskcdCargoGrupo.Mask = "###0"
        Me.mskcdCargoGrupo.Name = "mskcdCargoGrupo"
        Me.mskcdCargoGrupo.Scrollbars = SUControls.SUMaskScrollbars.Left
        Me.mskcdCargoGrupo.Size = New System.Drawing.Size(368, 20)
        Me.mskcdCargoGrupo.TabIndex = 6
        '
        'txtSigla
        '
        Me.txtSigla.ConsiderNullAsZero = False
        Me.txtSigla.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSigla.KeyPreview = True
        Me.txtSigla.Location = New System.Drawing.Point(112, 3)
        Me.txtSigla.MaxLength = 8
        Me.txtSigla.Name = "txtSigla"
        Me.txtSigla.Size = New System.Drawing.Size(105, 20)
        Me.txtSigla.TabIndex = 3
        '
        'mskNrLei_eSocial
        '
        Me.mskNrLei_eSocial.Caption = "Lei:"
        Me.mskNrLei_eSocial.ConsiderNullAsZero = False
        Me.mskNrLei_eSocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrLei_eSocial.KeyPreview = True
        Me.mskNrLei_eSocial.Location = New System.Drawing.Point(228, 120)
        Me.mskNrLei_eSocial.MaxLength = 12
        Me.mskNrLei_eSocial.Name = "mskNrLei_eSocial"
        Me.mskNrLei_eSocial.Size = New System.Drawing.Size(217, 20)
        Me.mskNrLei_eSocial.TabIndex = 16
        '
        'cmdAtoLegalESocial
        '
        Me.cmdAtoLegalESocial.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAtoLegalESocial.Enabled = False
        Me.cmdAtoLegalESocial.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAtoLegalESocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtoLegalESocial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAtoLegalESocial.Image = CType(resources.GetObject("cmdAtoLegalESocial.Image"), System.Drawing.Image)
        Me.cmdAtoLegalESocial.Location = New System.Drawing.Point(473, 118)
        Me.cmdAtoLegalESocial.Name = "cmdAtoLegalESocial"
        Me.cmdAtoLegalESocial.Picture = CType(resources.GetObject("cmdAtoLegalESocial.Picture"), System.Drawing.Image)
        Me.cmdAtoLegalESocial.Size = New System.Drawing.Size(134, 23)
        Me.cmdAtoLegalESocial.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAtoLegalESocial.TabIndex = 17
        Me.cmdAtoLegalESocial.Text = "&Ato Legal de Tabela"
        Me.cmdAtoLegalESocial.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAtoLegalESocial.UseVisualStyleBackColor = False
        '
        'mskqtVagasOcupadas
        '
        Me.mskqtVagasOcupadas.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskqtVagasOcupadas.ConsiderNullAsZero = False
        Me.mskqtVagasOcupadas.DataType = SUControls.SUMaskDataType.Number
        Me.mskqtVagasOcupadas.Enabled = False
        Me.mskqtVagasOcupadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskqtVagasOcupadas.KeyPreview = True
        Me.mskqtVagasOcupadas.Location = New System.Drawing.Point(474, 142)
        Me.mskqtVagasOcupadas.Mask = "###0"
        Me.mskqtVagasOcupadas.Name = "mskqtVagasOcupadas"
        Me.mskqtVagasOcupadas.Scrollbars = SUControls.SUMaskScrollbars.Left
        Me.mskqtVagasOcupadas.Size = New System.Drawing.Size(36, 21)
        Me.mskqtVagasOcupadas.TabIndex = 78
        '
        'lblQuadroVagas
        '
        Me.lblQuadroVagas.BackColor = System.Drawing.SystemColors.Control
        Me.lblQuadroVagas.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblQuadroVagas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuadroVagas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblQuadroVagas.Location = New System.Drawing.Point(226, 146)
        Me.lblQuadroVagas.Name = "lblQuadroVagas"
        Me.lblQuadroVagas.Size = New System.Drawing.Size(156, 21)
        Me.lblQuadroVagas.TabIndex = 77
        Me.lblQuadroVagas.Text = "Quantidade de Vagas: Orçadas"
        Me.lblQuadroVagas.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblvgOcupadas
        '
        Me.lblvgOcupadas.BackColor = System.Drawing.SystemColors.Control
        Me.lblvgOcupadas.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblvgOcupadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblvgOcupadas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblvgOcupadas.Location = New System.Drawing.Point(422, 146)
        Me.lblvgOcupadas.Name = "lblvgOcupadas"
        Me.lblvgOcupadas.Size = New System.Drawing.Size(51, 15)
        Me.lblvgOcupadas.TabIndex = 76
        Me.lblvgOcupadas.Text = "Ocupadas"
        Me.lblvgOcupadas.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(8, 169)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(102, 18)
        Me.Label5.TabIndex = 75
        Me.Label5.Text = "Tipo de Provimento:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_015
        '
        Me.Label1_015.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_015.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_015.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_015.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_015.Location = New System.Drawing.Point(32, 6)
        Me.Label1_015.Name = "Label1_015"
        Me.Label1_015.Size = New System.Drawing.Size(78, 17)
        Me.Label1_015.TabIndex = 65
        Me.Label1_015.Text = "Sigla:"
        Me.Label1_015.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_008
        '
        Me.Label1_008.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_008.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_008.Location = New System.Drawing.Point(-4, 124)
        Me.Label1_008.Name = "Label1_008"
        Me.Label1_008.Size = New System.Drawing.Size(114, 17)
        Me.Label1_008.TabIndex = 37
        Me.Label1_008.Text = "Data da Desativação:"
        Me.Label1_008.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblcbo
        '
        Me.lblcbo.BackColor = System.Drawing.SystemColors.Control
        Me.lblcbo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblcbo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcbo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcbo.Location = New System.Drawing.Point(458, 30)
        Me.lblcbo.Name = "lblcbo"
        Me.lblcbo.Size = New System.Drawing.Size(99, 17)
        Me.lblcbo.TabIndex = 40
        Me.lblcbo.Text = "CBO Anterior:"
        Me.lblcbo.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblcbo.Visible = False
        '
        'Label1_006
        '
        Me.Label1_006.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_006.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_006.Location = New System.Drawing.Point(-31, 100)
        Me.Label1_006.Name = "Label1_006"
        Me.Label1_006.Size = New System.Drawing.Size(142, 17)
        Me.Label1_006.TabIndex = 57
        Me.Label1_006.Text = "Data da Criação:"
        Me.Label1_006.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_003
        '
        Me.Label1_003.AutoSize = True
        Me.Label1_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_003.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_003.Location = New System.Drawing.Point(26, 78)
        Me.Label1_003.Name = "Label1_003"
        Me.Label1_003.Size = New System.Drawing.Size(83, 13)
        Me.Label1_003.TabIndex = 58
        Me.Label1_003.Text = "Código do CBO:"
        Me.Label1_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_002
        '
        Me.Label1_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_002.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_002.Location = New System.Drawing.Point(5, 54)
        Me.Label1_002.Name = "Label1_002"
        Me.Label1_002.Size = New System.Drawing.Size(105, 17)
        Me.Label1_002.TabIndex = 60
        Me.Label1_002.Text = "Grupo do CBO:"
        Me.Label1_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_007
        '
        Me.Label1_007.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_007.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_007.Location = New System.Drawing.Point(217, 5)
        Me.Label1_007.Name = "Label1_007"
        Me.Label1_007.Size = New System.Drawing.Size(80, 17)
        Me.Label1_007.TabIndex = 62
        Me.Label1_007.Text = "Tipo de Cargo:"
        Me.Label1_007.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_014
        '
        Me.Label1_014.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_014.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_014.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_014.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_014.Location = New System.Drawing.Point(21, 30)
        Me.Label1_014.Name = "Label1_014"
        Me.Label1_014.Size = New System.Drawing.Size(89, 17)
        Me.Label1_014.TabIndex = 63
        Me.Label1_014.Text = "Grupo de Cargo:"
        Me.Label1_014.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.SuTabAssist2)
        Me.picTabs_TabPage1.Controls.Add(Me.picFuncoes)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(789, 424)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Funções"
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(714, 406)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist2.TabIndex = 70
        Me.SuTabAssist2.TabObject = "picTabs"
        Me.SuTabAssist2.TabPage = CType(1, Short)
        '
        'picFuncoes
        '
        Me.picFuncoes.BackColor = System.Drawing.SystemColors.Control
        Me.picFuncoes.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picFuncoes.Controls.Add(Me.trgFuncoes)
        Me.picFuncoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFuncoes.ForeColor = System.Drawing.SystemColors.Control
        Me.picFuncoes.Location = New System.Drawing.Point(4, 4)
        Me.picFuncoes.Name = "picFuncoes"
        Me.picFuncoes.Size = New System.Drawing.Size(752, 238)
        Me.picFuncoes.TabIndex = 69
        '
        'trgFuncoes
        '
        Me.trgFuncoes.AutoRedraw = True
        Me.trgFuncoes.Editable = True
        Me.trgFuncoes.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFuncoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFuncoes.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Função"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 6
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SUGridVListItem1.Data = "A"
        SUGridVListItem1.Text = "N"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.Ordered
        SUGridColumn1.Width = 8
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.Length = 30
        SUGridColumn2.Required = True
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "S"
        SUGridVListItem5.Data = "O"
        SUGridVListItem5.Text = "O"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VList.Add(SUGridVListItem5)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.Ordered
        SUGridColumn2.Width = 57
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.UInt
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Grupo do CBO"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "###0"
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SUGridVListItem6.Data = "N"
        SUGridVListItem6.Text = "O"
        SUGridVListItem7.Data = "O"
        SUGridVListItem7.Text = "N"
        SUGridColumn3.VList.Add(SUGridVListItem6)
        SUGridColumn3.VList.Add(SUGridVListItem7)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.Ordered
        SUGridColumn3.Width = 12
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.UInt
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Código do CBO"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "#0"
        SUGridColumn4.Required = True
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SUGridVListItem8.Data = "N"
        SUGridVListItem8.Text = "N 12,2"
        SUGridVListItem9.Data = "O"
        SUGridVListItem9.Text = "O"
        SUGridColumn4.VList.Add(SUGridVListItem8)
        SUGridColumn4.VList.Add(SUGridVListItem9)
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListStyle = SUControls.SUGridVListStyle.Ordered
        SUGridColumn4.Width = 13
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.ShortDate
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Data da Desativação"
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "DD/MM/YYYY"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SUGridVListItem10.Data = "D"
        SUGridVListItem10.Text = "D"
        SUGridColumn5.VList.Add(SUGridVListItem10)
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListStyle = SUControls.SUGridVListStyle.Ordered
        SUGridColumn5.Width = 19
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn6.Header = "Status"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn6.Length = 0
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.NoScrollbar
        SUGridColumn6.VListStyle = SUControls.SUGridVListStyle.Ordered
        SUGridColumn6.Width = 20
        SUGridColumn6.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        Me.trgFuncoes.Layouts.Add(SUGridLayout1)
        Me.trgFuncoes.LineInsertType = SUControls.SUGridLineInsertType.Bellow
        Me.trgFuncoes.Location = New System.Drawing.Point(9, 18)
        Me.trgFuncoes.Name = "trgFuncoes"
        Me.trgFuncoes.Size = New System.Drawing.Size(727, 178)
        Me.trgFuncoes.TabIndex = 69
        '
        'fraImpressao
        '
        Me.fraImpressao.BackColor = System.Drawing.SystemColors.Control
        Me.fraImpressao.Controls.Add(Me.chkCargoDesativado)
        Me.fraImpressao.Controls.Add(Me.fraGrupo)
        Me.fraImpressao.Controls.Add(Me.optFaixa)
        Me.fraImpressao.Controls.Add(Me.chkEmUso)
        Me.fraImpressao.Controls.Add(Me.optFuncao)
        Me.fraImpressao.Controls.Add(Me.optCargo)
        Me.fraImpressao.Controls.Add(Me.fraCargo)
        Me.fraImpressao.Controls.Add(Me.cmdCancela)
        Me.fraImpressao.Controls.Add(Me.cmdOk)
        Me.fraImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraImpressao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraImpressao.Location = New System.Drawing.Point(8, 120)
        Me.fraImpressao.Name = "fraImpressao"
        Me.fraImpressao.Size = New System.Drawing.Size(613, 266)
        Me.fraImpressao.TabIndex = 7
        Me.fraImpressao.TabStop = False
        Me.fraImpressao.Visible = False
        '
        'chkCargoDesativado
        '
        Me.chkCargoDesativado.BackColor = System.Drawing.SystemColors.Control
        Me.chkCargoDesativado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCargoDesativado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCargoDesativado.Location = New System.Drawing.Point(102, 186)
        Me.chkCargoDesativado.Name = "chkCargoDesativado"
        Me.chkCargoDesativado.Size = New System.Drawing.Size(276, 18)
        Me.chkCargoDesativado.TabIndex = 79
        Me.chkCargoDesativado.Text = "Listar Somente Cargo Ativo"
        Me.chkCargoDesativado.UseVisualStyleBackColor = False
        '
        'fraGrupo
        '
        Me.fraGrupo.BackColor = System.Drawing.SystemColors.Control
        Me.fraGrupo.Controls.Add(Me.optGrupoNumerica)
        Me.fraGrupo.Controls.Add(Me.optGrupoAlfabetica)
        Me.fraGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGrupo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGrupo.Location = New System.Drawing.Point(101, 65)
        Me.fraGrupo.Name = "fraGrupo"
        Me.fraGrupo.Size = New System.Drawing.Size(386, 56)
        Me.fraGrupo.TabIndex = 52
        Me.fraGrupo.TabStop = False
        Me.fraGrupo.Text = "Grupo"
        '
        'optGrupoNumerica
        '
        Me.optGrupoNumerica.AutoSize = True
        Me.optGrupoNumerica.BackColor = System.Drawing.SystemColors.Control
        Me.optGrupoNumerica.Checked = True
        Me.optGrupoNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGrupoNumerica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGrupoNumerica.Location = New System.Drawing.Point(56, 25)
        Me.optGrupoNumerica.Name = "optGrupoNumerica"
        Me.optGrupoNumerica.Size = New System.Drawing.Size(70, 17)
        Me.optGrupoNumerica.TabIndex = 53
        Me.optGrupoNumerica.TabStop = True
        Me.optGrupoNumerica.Text = "&Numérica"
        Me.optGrupoNumerica.UseVisualStyleBackColor = False
        '
        'optGrupoAlfabetica
        '
        Me.optGrupoAlfabetica.AutoSize = True
        Me.optGrupoAlfabetica.BackColor = System.Drawing.SystemColors.Control
        Me.optGrupoAlfabetica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optGrupoAlfabetica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optGrupoAlfabetica.Location = New System.Drawing.Point(183, 25)
        Me.optGrupoAlfabetica.Name = "optGrupoAlfabetica"
        Me.optGrupoAlfabetica.Size = New System.Drawing.Size(72, 17)
        Me.optGrupoAlfabetica.TabIndex = 52
        Me.optGrupoAlfabetica.TabStop = True
        Me.optGrupoAlfabetica.Text = "Alfa&bética"
        Me.optGrupoAlfabetica.UseVisualStyleBackColor = False
        '
        'optFaixa
        '
        Me.optFaixa.BackColor = System.Drawing.SystemColors.Control
        Me.optFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFaixa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFaixa.Location = New System.Drawing.Point(282, 35)
        Me.optFaixa.Name = "optFaixa"
        Me.optFaixa.Size = New System.Drawing.Size(110, 19)
        Me.optFaixa.TabIndex = 5
        Me.optFaixa.Text = "Faixa Salarial"
        Me.optFaixa.UseVisualStyleBackColor = False
        '
        'chkEmUso
        '
        Me.chkEmUso.BackColor = System.Drawing.SystemColors.Control
        Me.chkEmUso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmUso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEmUso.Location = New System.Drawing.Point(103, 206)
        Me.chkEmUso.Name = "chkEmUso"
        Me.chkEmUso.Size = New System.Drawing.Size(184, 18)
        Me.chkEmUso.TabIndex = 7
        Me.chkEmUso.Text = "Listar somente em uso"
        Me.chkEmUso.UseVisualStyleBackColor = False
        Me.chkEmUso.Visible = False
        '
        'optFuncao
        '
        Me.optFuncao.BackColor = System.Drawing.SystemColors.Control
        Me.optFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFuncao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFuncao.Location = New System.Drawing.Point(192, 35)
        Me.optFuncao.Name = "optFuncao"
        Me.optFuncao.Size = New System.Drawing.Size(73, 18)
        Me.optFuncao.TabIndex = 33
        Me.optFuncao.Text = "Função"
        Me.optFuncao.UseVisualStyleBackColor = False
        '
        'optCargo
        '
        Me.optCargo.BackColor = System.Drawing.SystemColors.Control
        Me.optCargo.Checked = True
        Me.optCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCargo.Location = New System.Drawing.Point(105, 36)
        Me.optCargo.Name = "optCargo"
        Me.optCargo.Size = New System.Drawing.Size(73, 18)
        Me.optCargo.TabIndex = 34
        Me.optCargo.TabStop = True
        Me.optCargo.Text = "Cargo"
        Me.optCargo.UseVisualStyleBackColor = False
        '
        'fraCargo
        '
        Me.fraCargo.BackColor = System.Drawing.SystemColors.Control
        Me.fraCargo.Controls.Add(Me.OptNumerica)
        Me.fraCargo.Controls.Add(Me.OptAlfabetica)
        Me.fraCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCargo.Location = New System.Drawing.Point(101, 123)
        Me.fraCargo.Name = "fraCargo"
        Me.fraCargo.Size = New System.Drawing.Size(386, 60)
        Me.fraCargo.TabIndex = 49
        Me.fraCargo.TabStop = False
        Me.fraCargo.Text = "Cargo"
        '
        'OptNumerica
        '
        Me.OptNumerica.AutoSize = True
        Me.OptNumerica.BackColor = System.Drawing.SystemColors.Control
        Me.OptNumerica.Checked = True
        Me.OptNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptNumerica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptNumerica.Location = New System.Drawing.Point(55, 25)
        Me.OptNumerica.Name = "OptNumerica"
        Me.OptNumerica.Size = New System.Drawing.Size(70, 17)
        Me.OptNumerica.TabIndex = 51
        Me.OptNumerica.TabStop = True
        Me.OptNumerica.Text = "Nu&mérica"
        Me.OptNumerica.UseVisualStyleBackColor = False
        '
        'OptAlfabetica
        '
        Me.OptAlfabetica.AutoSize = True
        Me.OptAlfabetica.BackColor = System.Drawing.SystemColors.Control
        Me.OptAlfabetica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptAlfabetica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptAlfabetica.Location = New System.Drawing.Point(182, 26)
        Me.OptAlfabetica.Name = "OptAlfabetica"
        Me.OptAlfabetica.Size = New System.Drawing.Size(72, 17)
        Me.OptAlfabetica.TabIndex = 50
        Me.OptAlfabetica.TabStop = True
        Me.OptAlfabetica.Text = "Alfabé&tica"
        Me.OptAlfabetica.UseVisualStyleBackColor = False
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(398, 226)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(81, 21)
        Me.cmdCancela.TabIndex = 45
        Me.cmdCancela.Text = "Cance&la"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'cmdOk
        '
        Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOk.Location = New System.Drawing.Point(312, 227)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(81, 21)
        Me.cmdOk.TabIndex = 38
        Me.cmdOk.Text = "O&K"
        Me.cmdOk.UseVisualStyleBackColor = False
        '
        'frmCargo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(808, 577)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtDsCargo)
        Me.Controls.Add(Me.mskCdCargo)
        Me.Controls.Add(Me.cmdUltimoCargo)
        Me.Controls.Add(Me.cmdPrimeiroCargo)
        Me.Controls.Add(Me.cmdCargoAnterior)
        Me.Controls.Add(Me.cmdProximoCargo)
        Me.Controls.Add(Me.txtNmCargo)
        Me.Controls.Add(Me.cmdU)
        Me.Controls.Add(Me.cmdR)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.fraImpressao)
        Me.HelpContextID = 442000
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.Modulo_Parametrizacao
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(195, 125)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCargo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cargo/Função"
        CType(Me.txtDsCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picDados, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picDados.ResumeLayout(False)
        Me.picDados.PerformLayout()
        Me.fraESocial.ResumeLayout(False)
        CType(Me.msknrCargaHoraria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtDesativacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCboCargo94, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdGrupoCboCargo94, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdGrupoCboCargo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPromocao.ResumeLayout(False)
        CType(Me.mskcdGrupoFaixaSalarial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdSequenciaFaixa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdEstruturaSalarial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCargoPromocao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNroMeses, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskqtVagas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtLeiCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrLeiCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCboCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCargoGrupo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSigla, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrLei_eSocial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskqtVagasOcupadas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picFuncoes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picFuncoes.ResumeLayout(False)
        CType(Me.trgFuncoes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraImpressao.ResumeLayout(False)
        Me.fraGrupo.ResumeLayout(False)
        Me.fraGrupo.PerformLayout()
        Me.fraCargo.ResumeLayout(False)
        Me.fraCargo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents txtDsCargo As SUControls.SUMask
    Public WithEvents mskCdCargo As SUControls.SUMask
    Public WithEvents cmdUltimoCargo As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroCargo As SUControls.SUFocusButton
    Public WithEvents cmdCargoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoCargo As SUControls.SUFocusButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtNmCargo As SUControls.SUMask
    Public WithEvents cmdU As SUControls.SUCommandButton
    Public WithEvents cmdR As SUControls.SUCommandButton
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picDados As SUControls.SUPictureBox
    Public WithEvents cboTpProvimento As SUControls.SUComboBox
    Public WithEvents fraESocial As SUControls.SUFrame
    Public WithEvents cboContagemTempoEspecial As SUControls.SUComboBox
    Public WithEvents cboCargoDedicacaoExclusiva As SUControls.SUComboBox
    Public WithEvents cboAcumulacaoCargo As SUControls.SUComboBox
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents msknrCargaHoraria As SUControls.SUMask
    Public WithEvents mskdtDesativacao As SUControls.SUMask
    Public WithEvents mskcdTipoCargo As SUControls.SUMask
    Public WithEvents cmdAtoLegal As SUControls.SUFocusButton
    Public WithEvents mskCdCboCargo94 As SUControls.SUMask
    Public WithEvents txtCdGrupoCboCargo94 As SUControls.SUMask
    Public WithEvents mskCdGrupoCboCargo As SUControls.SUMask
    Public WithEvents fraPromocao As SUControls.SUFrame
    Public WithEvents mskcdGrupoFaixaSalarial As SUControls.SUMask
    Public WithEvents mskcdSequenciaFaixa As SUControls.SUMask
    Public WithEvents mskcdEstruturaSalarial As SUControls.SUMask
    Public WithEvents mskcdCargoPromocao As SUControls.SUMask
    Public WithEvents mskNroMeses As SUControls.SUMask
    Public WithEvents mskqtVagas As SUControls.SUMask
    Public WithEvents mskdtLeiCargo As SUControls.SUMask
    Public WithEvents txtnrLeiCargo As SUControls.SUMask
    Public WithEvents mskCdCboCargo As SUControls.SUMask
    Public WithEvents mskcdCargoGrupo As SUControls.SUMask
    Public WithEvents txtSigla As SUControls.SUMask
    Public WithEvents mskNrLei_eSocial As SUControls.SUMask
    Public WithEvents cmdAtoLegalESocial As SUControls.SUFocusButton
    Public WithEvents mskqtVagasOcupadas As SUControls.SUMask
    Public WithEvents lblQuadroVagas As SUControls.SULabel
    Public WithEvents lblvgOcupadas As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label1_015 As SUControls.SULabel
    Public WithEvents Label1_008 As SUControls.SULabel
    Public WithEvents lblcbo As SUControls.SULabel
    Public WithEvents Label1_006 As SUControls.SULabel
    Public WithEvents Label1_003 As SUControls.SULabel
    Public WithEvents Label1_002 As SUControls.SULabel
    Public WithEvents Label1_007 As SUControls.SULabel
    Public WithEvents Label1_014 As SUControls.SULabel
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picFuncoes As SUControls.SUPictureBox
    Public WithEvents trgFuncoes As SUControls.SUGrid
    Public WithEvents fraImpressao As SUControls.SUFrame
    Public WithEvents chkCargoDesativado As SUControls.SUCheckBox
    Public WithEvents fraGrupo As SUControls.SUFrame
    Public WithEvents optGrupoNumerica As SUControls.SUOptionButton
    Public WithEvents optGrupoAlfabetica As SUControls.SUOptionButton
    Public WithEvents optFaixa As SUControls.SUOptionButton
    Public WithEvents chkEmUso As SUControls.SUCheckBox
    Public WithEvents optFuncao As SUControls.SUOptionButton
    Public WithEvents optCargo As SUControls.SUOptionButton
    Public WithEvents fraCargo As SUControls.SUFrame
    Public WithEvents OptNumerica As SUControls.SUOptionButton
    Public WithEvents OptAlfabetica As SUControls.SUOptionButton
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents cmdOk As SUControls.SUCommandButton
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist
End Class
