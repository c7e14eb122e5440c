<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMaterial
    Inherits SUControls.SUForm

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
        Me.components = New System.ComponentModel.Container()
        Dim TrgLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn53 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim trgLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn251 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn252 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn101 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn102 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn51 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim TrgLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn203 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn204 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim TrgLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn301 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn302 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn303 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn304 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim TrgLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn205 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn206 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn207 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn208 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMaterial))
        Me.SSTab = New SUControls.SUTab()
        Me.SSTab_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picDadosMaterial = New SUControls.SUPictureBox()
        Me.trgParametrosConsumoMensal = New SUControls.SUGrid()
        Me.ocxTabAssist = New SUControls.SUTabAssist()
        Me.cboTipoMaterialTCEPR = New SUControls.SUComboBox()
        Me.chkinIncideIPI = New SUControls.SUCheckBox()
        Me.chkinControleLocalFisico = New SUControls.SUCheckBox()
        Me.chkinControleVencimento = New SUControls.SUCheckBox()
        Me.chkinEstocavel = New SUControls.SUCheckBox()
        Me.chkImplantaSaldoAut = New SUControls.SUCheckBox()
        Me.txtdaProduto = New SUControls.SUMask()
        Me.mskcdLocalFisico = New SUControls.SUMask()
        Me.txtpcIPI = New SUControls.SUMask()
        Me.mskcdClasseReduzido = New SUControls.SUMask()
        Me.mskcdUnidadeMedida = New SUControls.SUMask()
        Me.trgMaterial = New SUControls.SUGrid()
        Me.mskvlCadastro = New SUControls.SUMask()
        Me.mskdtImplantacao = New SUControls.SUMask()
        Me.lblTipoMaterialTCEPR = New SUControls.SULabel()
        Me.Label1_000 = New SUControls.SULabel()
        Me.SSTab_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picMaterialLocal = New SUControls.SUPictureBox()
        Me.SuTabAssist1 = New SUControls.SUTabAssist()
        Me.trgLocalizacao = New SUControls.SUGrid()
        Me.SSTab_TabPage2 = New System.Windows.Forms.TabPage()
        Me.picDocumentos = New SUControls.SUPictureBox()
        Me.txtFocoDsProduto = New SUControls.SUMask()
        Me.SuTabAssist2 = New SUControls.SUTabAssist()
        Me.cmbTpFormato = New SUControls.SUComboBox()
        Me.cmdVisualizaDoc = New SUControls.SUCommandButton()
        Me.cmdVisualizaDocBanco = New SUControls.SUCommandButton()
        Me.mskdsDocumento = New SUControls.SUMask()
        Me.mskcamArquivo = New SUControls.SUMask()
        Me.mskdtDocumento = New SUControls.SUMask()
        Me.mskNrSequencia = New SUControls.SUMask()
        Me.trgSequencias = New SUControls.SUGrid()
        Me.lblFmtArq = New SUControls.SULabel()
        Me.SSTab_TabPage3 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist3 = New SUControls.SUTabAssist()
        Me.txtdsCaracteristica = New SUControls.SUTextBox()
        Me.TabAF = New System.Windows.Forms.TabPage()
        Me.SuTabAssist4 = New SUControls.SUTabAssist()
        Me.fraTorravoAF = New SUControls.SUFrame()
        Me.cbotpMateriaTCE = New SUControls.SUComboBox()
        Me.mskEstMinimo = New SUControls.SUMask()
        Me.mskCdTpMaterialAf = New SUControls.SUMask()
        Me.lblValorUnitario = New SUControls.SULabel()
        Me.lblSaldoMaterial = New SUControls.SULabel()
        Me.lblsgUnidMedSaldo = New SUControls.SULabel()
        Me.lblsgUnidMedEstMinimo = New SUControls.SULabel()
        Me.lblTipoMaterialTCE = New SUControls.SULabel()
        Me.lblCaptionValorUnitario = New SUControls.SULabel()
        Me.lblCaptionSaldoMaterial = New SUControls.SULabel()
        Me.chkInLiberaAf = New SUControls.SUCheckBox()
        Me.SSTab_TabPage5 = New System.Windows.Forms.TabPage()
        Me.SuTabAssist5 = New SUControls.SUTabAssist()
        Me.fraPrestacaoContasSICOM = New SUControls.SUFrame()
        Me.trgHistorico = New SUControls.SUGrid()
        Me.mskdtAlteracao = New SUControls.SUMask()
        Me.mskdsJustificativa = New SUControls.SUMask()
        Me.SSTab_TabPage6 = New System.Windows.Forms.TabPage()
        Me.mskSubFamiliaTCE = New SUControls.SUMask()
        Me.mskFamiliaTCE = New SUControls.SUMask()
        Me.chkInBloqueado = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdProduto = New SUControls.SUMask()
        Me.txtdsProduto = New SUControls.SUMask()
        Me.lblTipoAcesso = New SUControls.SULabel()
        Me.Label14 = New SUControls.SULabel()
        Me.txtFocoNome = New SUControls.SUMask()
        CType(Me.SSTab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab.SuspendLayout()
        Me.SSTab_TabPage0.SuspendLayout()
        CType(Me.picDadosMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picDadosMaterial.SuspendLayout()
        CType(Me.trgParametrosConsumoMensal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdaProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdLocalFisico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtpcIPI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdClasseReduzido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUnidadeMedida, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlCadastro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtImplantacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab_TabPage1.SuspendLayout()
        CType(Me.picMaterialLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picMaterialLocal.SuspendLayout()
        CType(Me.trgLocalizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab_TabPage2.SuspendLayout()
        CType(Me.picDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picDocumentos.SuspendLayout()
        CType(Me.txtFocoDsProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcamArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrSequencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgSequencias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab_TabPage3.SuspendLayout()
        Me.TabAF.SuspendLayout()
        Me.fraTorravoAF.SuspendLayout()
        CType(Me.mskEstMinimo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTpMaterialAf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab_TabPage5.SuspendLayout()
        Me.fraPrestacaoContasSICOM.SuspendLayout()
        CType(Me.trgHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAlteracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsJustificativa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab_TabPage6.SuspendLayout()
        CType(Me.mskSubFamiliaTCE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskFamiliaTCE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsProduto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFocoNome, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTab
        '
        Me.SSTab.Controls.Add(Me.SSTab_TabPage0)
        Me.SSTab.Controls.Add(Me.SSTab_TabPage1)
        Me.SSTab.Controls.Add(Me.SSTab_TabPage2)
        Me.SSTab.Controls.Add(Me.SSTab_TabPage3)
        Me.SSTab.Controls.Add(Me.TabAF)
        Me.SSTab.Controls.Add(Me.SSTab_TabPage5)
        Me.SSTab.Controls.Add(Me.SSTab_TabPage6)
        Me.SSTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTab.Location = New System.Drawing.Point(2, 133)
        Me.SSTab.Multiline = True
        Me.SSTab.Name = "SSTab"
        Me.SSTab.SelectedIndex = 0
        Me.SSTab.ShowToolTips = True
        Me.SSTab.Size = New System.Drawing.Size(665, 385)
        Me.SSTab.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTab.Tab = CType(0, Short)
        Me.SSTab.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTab.TabIndex = 5
        Me.SSTab.TabMaxWidth = 0!
        '
        'SSTab_TabPage0
        '
        Me.SSTab_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_TabPage0.Controls.Add(Me.picDadosMaterial)
        Me.SSTab_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTab_TabPage0.Name = "SSTab_TabPage0"
        Me.SSTab_TabPage0.Size = New System.Drawing.Size(657, 357)
        Me.SSTab_TabPage0.TabIndex = 0
        Me.SSTab_TabPage0.Text = "Dados do Material"
        '
        'picDadosMaterial
        '
        Me.picDadosMaterial.AutoRedraw = True
        Me.picDadosMaterial.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picDadosMaterial.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picDadosMaterial.Controls.Add(Me.trgParametrosConsumoMensal)
        Me.picDadosMaterial.Controls.Add(Me.ocxTabAssist)
        Me.picDadosMaterial.Controls.Add(Me.cboTipoMaterialTCEPR)
        Me.picDadosMaterial.Controls.Add(Me.chkinIncideIPI)
        Me.picDadosMaterial.Controls.Add(Me.chkinControleLocalFisico)
        Me.picDadosMaterial.Controls.Add(Me.chkinControleVencimento)
        Me.picDadosMaterial.Controls.Add(Me.chkinEstocavel)
        Me.picDadosMaterial.Controls.Add(Me.chkImplantaSaldoAut)
        Me.picDadosMaterial.Controls.Add(Me.txtdaProduto)
        Me.picDadosMaterial.Controls.Add(Me.mskcdLocalFisico)
        Me.picDadosMaterial.Controls.Add(Me.txtpcIPI)
        Me.picDadosMaterial.Controls.Add(Me.mskcdClasseReduzido)
        Me.picDadosMaterial.Controls.Add(Me.mskcdUnidadeMedida)
        Me.picDadosMaterial.Controls.Add(Me.trgMaterial)
        Me.picDadosMaterial.Controls.Add(Me.mskvlCadastro)
        Me.picDadosMaterial.Controls.Add(Me.mskdtImplantacao)
        Me.picDadosMaterial.Controls.Add(Me.lblTipoMaterialTCEPR)
        Me.picDadosMaterial.Controls.Add(Me.Label1_000)
        Me.picDadosMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDadosMaterial.ForeColor = System.Drawing.SystemColors.Control
        Me.picDadosMaterial.Location = New System.Drawing.Point(8, 7)
        Me.picDadosMaterial.Name = "picDadosMaterial"
        Me.picDadosMaterial.Size = New System.Drawing.Size(640, 344)
        Me.picDadosMaterial.TabIndex = 6
        '
        'trgParametrosConsumoMensal
        '
        Me.trgParametrosConsumoMensal.AutoRedraw = True
        Me.trgParametrosConsumoMensal.BackColor = System.Drawing.Color.White
        Me.trgParametrosConsumoMensal.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgParametrosConsumoMensal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgParametrosConsumoMensal.Header = "Parâmetros de Controle do Estoque - Por Consumo Mensal"
        Me.trgParametrosConsumoMensal.InsertEmptyRowOnEnter = True
        Me.trgParametrosConsumoMensal.KeyPreview = True
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Header = "Almoxarifado"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.Length = 4
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn2.ToolTipType = SUControls.SUGridToolTipType.Custom1
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 40
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn3.Header = "Meses Est. Máx."
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn3.Length = 12
        SUGridColumn3.Mask = "&&&&&&&&"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 16
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn4.Header = "Meses Est. Mín."
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn4.Length = 12
        SUGridColumn4.Mask = "&&&&&&&&"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 16
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn53.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn53.Header = "Meses Cálculo Consumo Médio"
        SUGridColumn53.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn53.Length = 12
        SUGridColumn53.Mask = "&&&&&&&&"
        SUGridColumn53.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn53.VListStyle = 0
        SUGridColumn53.Width = 16
        SUGridColumn53.ZeroIsValid = False
        TrgLayout2.Columns.Add(SUGridColumn2)
        TrgLayout2.Columns.Add(SUGridColumn3)
        TrgLayout2.Columns.Add(SUGridColumn4)
        TrgLayout2.Columns.Add(SUGridColumn53)
        Me.trgParametrosConsumoMensal.Layouts.Add(TrgLayout2)
        Me.trgParametrosConsumoMensal.LineInsertType = SUControls.SUGridLineInsertType.AddLine
        Me.trgParametrosConsumoMensal.Location = New System.Drawing.Point(2, 277)
        Me.trgParametrosConsumoMensal.Name = "trgParametrosConsumoMensal"
        Me.trgParametrosConsumoMensal.RemoveEmptyRowOnExit = True
        Me.trgParametrosConsumoMensal.SelectedBackColor = System.Drawing.SystemColors.InactiveCaption
        Me.trgParametrosConsumoMensal.SelectedForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.trgParametrosConsumoMensal.Size = New System.Drawing.Size(635, 67)
        Me.trgParametrosConsumoMensal.TabIndex = 17
        Me.trgParametrosConsumoMensal.TabStop = False
        Me.trgParametrosConsumoMensal.UserLayout = False
        '
        'ocxTabAssist
        '
        Me.ocxTabAssist.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTabAssist.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTabAssist.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxTabAssist.Location = New System.Drawing.Point(582, 304)
        Me.ocxTabAssist.Name = "ocxTabAssist"
        Me.ocxTabAssist.Size = New System.Drawing.Size(52, 13)
        Me.ocxTabAssist.TabIndex = 16
        Me.ocxTabAssist.TabObject = "SSTab"
        Me.ocxTabAssist.TabPage = CType(0, Short)
        '
        'cboTipoMaterialTCEPR
        '
        Me.cboTipoMaterialTCEPR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoMaterialTCEPR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoMaterialTCEPR.Location = New System.Drawing.Point(136, 168)
        Me.cboTipoMaterialTCEPR.Name = "cboTipoMaterialTCEPR"
        Me.cboTipoMaterialTCEPR.Size = New System.Drawing.Size(401, 21)
        Me.cboTipoMaterialTCEPR.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoMaterialTCEPR.TabIndex = 14
        Me.cboTipoMaterialTCEPR.Visible = False
        '
        'chkinIncideIPI
        '
        Me.chkinIncideIPI.BackColor = System.Drawing.SystemColors.Control
        Me.chkinIncideIPI.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinIncideIPI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinIncideIPI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinIncideIPI.Location = New System.Drawing.Point(272, 120)
        Me.chkinIncideIPI.Name = "chkinIncideIPI"
        Me.chkinIncideIPI.Size = New System.Drawing.Size(77, 18)
        Me.chkinIncideIPI.TabIndex = 7
        Me.chkinIncideIPI.Text = "&Incide IPI"
        Me.chkinIncideIPI.UseVisualStyleBackColor = False
        '
        'chkinControleLocalFisico
        '
        Me.chkinControleLocalFisico.BackColor = System.Drawing.SystemColors.Control
        Me.chkinControleLocalFisico.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinControleLocalFisico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinControleLocalFisico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinControleLocalFisico.Location = New System.Drawing.Point(0, 144)
        Me.chkinControleLocalFisico.Name = "chkinControleLocalFisico"
        Me.chkinControleLocalFisico.Size = New System.Drawing.Size(134, 18)
        Me.chkinControleLocalFisico.TabIndex = 11
        Me.chkinControleLocalFisico.Text = "C&ontrola Local Físico "
        Me.chkinControleLocalFisico.UseVisualStyleBackColor = False
        '
        'chkinControleVencimento
        '
        Me.chkinControleVencimento.BackColor = System.Drawing.SystemColors.Control
        Me.chkinControleVencimento.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinControleVencimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinControleVencimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinControleVencimento.Location = New System.Drawing.Point(4, 120)
        Me.chkinControleVencimento.Name = "chkinControleVencimento"
        Me.chkinControleVencimento.Size = New System.Drawing.Size(130, 18)
        Me.chkinControleVencimento.TabIndex = 5
        Me.chkinControleVencimento.Text = "Controla &Vencimento "
        Me.chkinControleVencimento.UseVisualStyleBackColor = False
        '
        'chkinEstocavel
        '
        Me.chkinEstocavel.BackColor = System.Drawing.SystemColors.Control
        Me.chkinEstocavel.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinEstocavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinEstocavel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinEstocavel.Location = New System.Drawing.Point(136, 120)
        Me.chkinEstocavel.Name = "chkinEstocavel"
        Me.chkinEstocavel.Size = New System.Drawing.Size(126, 18)
        Me.chkinEstocavel.TabIndex = 6
        Me.chkinEstocavel.Text = "Material E&stocável "
        Me.chkinEstocavel.UseVisualStyleBackColor = False
        '
        'chkImplantaSaldoAut
        '
        Me.chkImplantaSaldoAut.BackColor = System.Drawing.SystemColors.Control
        Me.chkImplantaSaldoAut.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkImplantaSaldoAut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImplantaSaldoAut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImplantaSaldoAut.Location = New System.Drawing.Point(256, 91)
        Me.chkImplantaSaldoAut.Name = "chkImplantaSaldoAut"
        Me.chkImplantaSaldoAut.Size = New System.Drawing.Size(187, 18)
        Me.chkImplantaSaldoAut.TabIndex = 3
        Me.chkImplantaSaldoAut.Text = "Im&plantação de Saldo Automática"
        Me.chkImplantaSaldoAut.UseVisualStyleBackColor = False
        '
        'txtdaProduto
        '
        Me.txtdaProduto.Caption = "Nome Abreviado:"
        Me.txtdaProduto.ConsiderNullAsZero = False
        Me.txtdaProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdaProduto.KeyPreview = True
        Me.txtdaProduto.Location = New System.Drawing.Point(13, 4)
        Me.txtdaProduto.MaxLength = 100
        Me.txtdaProduto.MultiLine = True
        Me.txtdaProduto.Name = "txtdaProduto"
        Me.txtdaProduto.Size = New System.Drawing.Size(621, 53)
        Me.txtdaProduto.TabIndex = 0
        '
        'mskcdLocalFisico
        '
        Me.mskcdLocalFisico.Caption = "Local Físico Padrão:"
        Me.mskcdLocalFisico.ConsiderNullAsZero = False
        Me.mskcdLocalFisico.DataType = SUControls.SUMaskDataType.cpCharacter
        Me.mskcdLocalFisico.DescriptionLength = 28
        Me.mskcdLocalFisico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdLocalFisico.HelpButton = True
        Me.mskcdLocalFisico.KeyPreview = True
        Me.mskcdLocalFisico.Location = New System.Drawing.Point(132, 142)
        Me.mskcdLocalFisico.Mask = "######"
        Me.mskcdLocalFisico.Name = "mskcdLocalFisico"
        Me.mskcdLocalFisico.Scrollbars = SUControls.SUMaskScrollbars.ssNone
        Me.mskcdLocalFisico.Size = New System.Drawing.Size(492, 20)
        Me.mskcdLocalFisico.TabIndex = 12
        '
        'txtpcIPI
        '
        Me.txtpcIPI.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtpcIPI.ConsiderNullAsZero = False
        Me.txtpcIPI.DataType = SUControls.SUMaskDataType.cpCharacter
        Me.txtpcIPI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtpcIPI.KeyPreview = True
        Me.txtpcIPI.Location = New System.Drawing.Point(355, 118)
        Me.txtpcIPI.Mask = "##0,00"
        Me.txtpcIPI.Name = "txtpcIPI"
        Me.txtpcIPI.Size = New System.Drawing.Size(43, 20)
        Me.txtpcIPI.TabIndex = 8
        Me.txtpcIPI.Tag = ""
        '
        'mskcdClasseReduzido
        '
        Me.mskcdClasseReduzido.Caption = "Classificação:"
        Me.mskcdClasseReduzido.ConsiderNullAsZero = False
        Me.mskcdClasseReduzido.DataType = SUControls.SUMaskDataType.cpCharacter
        Me.mskcdClasseReduzido.DescriptionLength = 40
        Me.mskcdClasseReduzido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdClasseReduzido.HelpButton = True
        Me.mskcdClasseReduzido.KeyPreview = True
        Me.mskcdClasseReduzido.Location = New System.Drawing.Point(30, 64)
        Me.mskcdClasseReduzido.Mask = "#######"
        Me.mskcdClasseReduzido.Name = "mskcdClasseReduzido"
        Me.mskcdClasseReduzido.Scrollbars = SUControls.SUMaskScrollbars.ssNone
        Me.mskcdClasseReduzido.Size = New System.Drawing.Size(601, 20)
        Me.mskcdClasseReduzido.TabIndex = 1
        '
        'mskcdUnidadeMedida
        '
        Me.mskcdUnidadeMedida.Caption = "&Unidade Medida:"
        Me.mskcdUnidadeMedida.ConsiderNullAsZero = False
        Me.mskcdUnidadeMedida.DataType = SUControls.SUMaskDataType.cpCharacter
        Me.mskcdUnidadeMedida.DescriptionLength = 7
        Me.mskcdUnidadeMedida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidadeMedida.HelpButton = True
        Me.mskcdUnidadeMedida.KeyPreview = True
        Me.mskcdUnidadeMedida.Location = New System.Drawing.Point(10, 89)
        Me.mskcdUnidadeMedida.Mask = "####"
        Me.mskcdUnidadeMedida.Name = "mskcdUnidadeMedida"
        Me.mskcdUnidadeMedida.Scrollbars = SUControls.SUMaskScrollbars.ssNone
        Me.mskcdUnidadeMedida.Size = New System.Drawing.Size(245, 20)
        Me.mskcdUnidadeMedida.TabIndex = 2
        '
        'trgMaterial
        '
        Me.trgMaterial.AutoRedraw = True
        Me.trgMaterial.BackColor = System.Drawing.Color.White
        Me.trgMaterial.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMaterial.Header = "Parâmetros de Controle do Estoque - Por Quantidade"
        Me.trgMaterial.InsertEmptyRowOnEnter = True
        Me.trgMaterial.KeyPreview = True
        SUGridColumn251.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn251.Header = "Almoxarifado"
        SUGridColumn251.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn251.LeaveIfEmpty = True
        SUGridColumn251.Length = 4
        SUGridColumn251.Mask = "&&&&&"
        SUGridColumn251.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn251.ToolTipType = SUControls.SUGridToolTipType.Custom1
        SUGridColumn251.VListStyle = 0
        SUGridColumn251.Width = 40
        SUGridColumn251.ZeroIsValid = False
        SUGridColumn252.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn252.Header = "Quant.Máxima"
        SUGridColumn252.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn252.Length = 8
        SUGridColumn252.Mask = "&&&&&&&&"
        SUGridColumn252.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn252.VListStyle = 0
        SUGridColumn252.Width = 12
        SUGridColumn252.ZeroIsValid = False
        SUGridColumn101.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn101.Header = "Quant.Média"
        SUGridColumn101.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn101.Length = 8
        SUGridColumn101.Mask = "&&&&&&&&"
        SUGridColumn101.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn101.VListStyle = 0
        SUGridColumn101.Width = 11
        SUGridColumn101.ZeroIsValid = False
        SUGridColumn102.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn102.Header = "Quant.Mínima"
        SUGridColumn102.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn102.Length = 8
        SUGridColumn102.Mask = "&&&&&&&&"
        SUGridColumn102.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn102.VListStyle = 0
        SUGridColumn102.Width = 12
        SUGridColumn102.ZeroIsValid = False
        SUGridColumn51.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn51.Header = "%Reposição"
        SUGridColumn51.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn51.Length = 3
        SUGridColumn51.Mask = "&&&"
        SUGridColumn51.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn51.VListStyle = 0
        SUGridColumn51.Width = 8
        SUGridColumn51.ZeroIsValid = False
        trgLayout1.Columns.Add(SUGridColumn251)
        trgLayout1.Columns.Add(SUGridColumn252)
        trgLayout1.Columns.Add(SUGridColumn101)
        trgLayout1.Columns.Add(SUGridColumn102)
        trgLayout1.Columns.Add(SUGridColumn51)
        Me.trgMaterial.Layouts.Add(trgLayout1)
        Me.trgMaterial.LineInsertType = SUControls.SUGridLineInsertType.AddLine
        Me.trgMaterial.Location = New System.Drawing.Point(2, 200)
        Me.trgMaterial.Name = "trgMaterial"
        Me.trgMaterial.RemoveEmptyRowOnExit = True
        Me.trgMaterial.SelectedBackColor = System.Drawing.SystemColors.InactiveCaption
        Me.trgMaterial.SelectedForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.trgMaterial.Size = New System.Drawing.Size(635, 67)
        Me.trgMaterial.TabIndex = 15
        Me.trgMaterial.TabStop = False
        Me.trgMaterial.UserLayout = False
        '
        'mskvlCadastro
        '
        Me.mskvlCadastro.Caption = "Valor de Compra:"
        Me.mskvlCadastro.DataType = SUControls.SUMaskDataType.cpCharacter
        Me.mskvlCadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlCadastro.KeyPreview = True
        Me.mskvlCadastro.Location = New System.Drawing.Point(448, 116)
        Me.mskvlCadastro.Mask = "#########0,0000"
        Me.mskvlCadastro.Name = "mskvlCadastro"
        Me.mskvlCadastro.Size = New System.Drawing.Size(186, 20)
        Me.mskvlCadastro.TabIndex = 10
        '
        'mskdtImplantacao
        '
        Me.mskdtImplantacao.Caption = "Data da Implantação:"
        Me.mskdtImplantacao.ConsiderNullAsZero = False
        Me.mskdtImplantacao.DataType = SUControls.SUMaskDataType.cpDate
        Me.mskdtImplantacao.Enabled = False
        Me.mskdtImplantacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtImplantacao.KeyPreview = True
        Me.mskdtImplantacao.Location = New System.Drawing.Point(440, 88)
        Me.mskdtImplantacao.Mask = "DD/MM/YYYY"
        Me.mskdtImplantacao.Name = "mskdtImplantacao"
        Me.mskdtImplantacao.Scrollbars = SUControls.SUMaskScrollbars.ssNone
        Me.mskdtImplantacao.Size = New System.Drawing.Size(197, 20)
        Me.mskdtImplantacao.TabIndex = 4
        '
        'lblTipoMaterialTCEPR
        '
        Me.lblTipoMaterialTCEPR.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoMaterialTCEPR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoMaterialTCEPR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoMaterialTCEPR.Location = New System.Drawing.Point(0, 172)
        Me.lblTipoMaterialTCEPR.Name = "lblTipoMaterialTCEPR"
        Me.lblTipoMaterialTCEPR.Size = New System.Drawing.Size(134, 17)
        Me.lblTipoMaterialTCEPR.TabIndex = 13
        Me.lblTipoMaterialTCEPR.Text = "Tipo de Material do TCE:"
        Me.lblTipoMaterialTCEPR.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblTipoMaterialTCEPR.Visible = False
        '
        'Label1_000
        '
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(400, 122)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(13, 17)
        Me.Label1_000.TabIndex = 9
        Me.Label1_000.Text = "%"
        '
        'SSTab_TabPage1
        '
        Me.SSTab_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_TabPage1.Controls.Add(Me.picMaterialLocal)
        Me.SSTab_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTab_TabPage1.Name = "SSTab_TabPage1"
        Me.SSTab_TabPage1.Size = New System.Drawing.Size(657, 357)
        Me.SSTab_TabPage1.TabIndex = 1
        Me.SSTab_TabPage1.Text = "Material X Órgãos"
        '
        'picMaterialLocal
        '
        Me.picMaterialLocal.AutoRedraw = True
        Me.picMaterialLocal.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picMaterialLocal.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picMaterialLocal.Controls.Add(Me.SuTabAssist1)
        Me.picMaterialLocal.Controls.Add(Me.trgLocalizacao)
        Me.picMaterialLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picMaterialLocal.ForeColor = System.Drawing.SystemColors.Control
        Me.picMaterialLocal.Location = New System.Drawing.Point(8, 7)
        Me.picMaterialLocal.Name = "picMaterialLocal"
        Me.picMaterialLocal.Size = New System.Drawing.Size(641, 336)
        Me.picMaterialLocal.TabIndex = 0
        Me.picMaterialLocal.TabStop = False
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuTabAssist1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuTabAssist1.Location = New System.Drawing.Point(585, 289)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(52, 13)
        Me.SuTabAssist1.TabIndex = 1
        Me.SuTabAssist1.TabObject = "SSTab"
        Me.SuTabAssist1.TabPage = CType(1, Short)
        '
        'trgLocalizacao
        '
        Me.trgLocalizacao.AutoRedraw = True
        Me.trgLocalizacao.Editable = True
        Me.trgLocalizacao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgLocalizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgLocalizacao.Header = "Órgãos habilitados a solicitar esse material"
        Me.trgLocalizacao.KeyPreview = True
        SUGridColumn203.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn203.DataType = SUControls.SUGridColumnDataType.Float_Type
        SUGridColumn203.Editable = True
        SUGridColumn203.Header = "Código"
        SUGridColumn203.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn203.HelpButton = True
        SUGridColumn203.LeaveIfEmpty = True
        SUGridColumn203.LeaveIfZero = True
        SUGridColumn203.Length = 0
        SUGridColumn203.Mask = "#######"
        SUGridColumn203.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn203.VListStyle = 0
        SUGridColumn203.Width = 13
        SUGridColumn203.ZeroIsValid = False
        SUGridColumn204.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn204.Header = "Descrição do Órgão Requisitante"
        SUGridColumn204.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn204.Length = 20
        SUGridColumn204.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn204.VListStyle = 0
        SUGridColumn204.Width = 20
        SUGridColumn204.ZeroIsValid = False
        TrgLayout3.Columns.Add(SUGridColumn203)
        TrgLayout3.Columns.Add(SUGridColumn204)
        Me.trgLocalizacao.Layouts.Add(TrgLayout3)
        Me.trgLocalizacao.LineInsertType = SUControls.SUGridLineInsertType.AddLine
        Me.trgLocalizacao.Location = New System.Drawing.Point(0, 0)
        Me.trgLocalizacao.Name = "trgLocalizacao"
        Me.trgLocalizacao.RemoveEmptyRowOnExit = True
        Me.trgLocalizacao.Size = New System.Drawing.Size(637, 319)
        Me.trgLocalizacao.TabIndex = 1
        '
        'SSTab_TabPage2
        '
        Me.SSTab_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_TabPage2.Controls.Add(Me.picDocumentos)
        Me.SSTab_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTab_TabPage2.Name = "SSTab_TabPage2"
        Me.SSTab_TabPage2.Size = New System.Drawing.Size(657, 357)
        Me.SSTab_TabPage2.TabIndex = 2
        Me.SSTab_TabPage2.Text = "Documentos"
        '
        'picDocumentos
        '
        Me.picDocumentos.AutoRedraw = True
        Me.picDocumentos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.picDocumentos.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.picDocumentos.Controls.Add(Me.txtFocoDsProduto)
        Me.picDocumentos.Controls.Add(Me.SuTabAssist2)
        Me.picDocumentos.Controls.Add(Me.cmbTpFormato)
        Me.picDocumentos.Controls.Add(Me.cmdVisualizaDoc)
        Me.picDocumentos.Controls.Add(Me.cmdVisualizaDocBanco)
        Me.picDocumentos.Controls.Add(Me.mskdsDocumento)
        Me.picDocumentos.Controls.Add(Me.mskcamArquivo)
        Me.picDocumentos.Controls.Add(Me.mskdtDocumento)
        Me.picDocumentos.Controls.Add(Me.mskNrSequencia)
        Me.picDocumentos.Controls.Add(Me.trgSequencias)
        Me.picDocumentos.Controls.Add(Me.lblFmtArq)
        Me.picDocumentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDocumentos.ForeColor = System.Drawing.SystemColors.Control
        Me.picDocumentos.Location = New System.Drawing.Point(8, 7)
        Me.picDocumentos.Name = "picDocumentos"
        Me.picDocumentos.ScaleHeight = 4927.583!
        Me.picDocumentos.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picDocumentos.ScaleWidth = 9675.0!
        Me.picDocumentos.Size = New System.Drawing.Size(645, 336)
        Me.picDocumentos.TabIndex = 0
        Me.picDocumentos.TabStop = False
        '
        'txtFocoDsProduto
        '
        Me.txtFocoDsProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFocoDsProduto.KeyPreview = True
        Me.txtFocoDsProduto.Location = New System.Drawing.Point(570, 4)
        Me.txtFocoDsProduto.MaxLength = 32767
        Me.txtFocoDsProduto.Name = "txtFocoDsProduto"
        Me.txtFocoDsProduto.Size = New System.Drawing.Size(50, 20)
        Me.txtFocoDsProduto.TabIndex = 7
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuTabAssist2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuTabAssist2.Location = New System.Drawing.Point(585, 299)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(52, 13)
        Me.SuTabAssist2.TabIndex = 10
        Me.SuTabAssist2.TabObject = "SSTab"
        Me.SuTabAssist2.TabPage = CType(2, Short)
        Me.SuTabAssist2.TabStop = False
        '
        'cmbTpFormato
        '
        Me.cmbTpFormato.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTpFormato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTpFormato.Location = New System.Drawing.Point(108, 28)
        Me.cmbTpFormato.Name = "cmbTpFormato"
        Me.cmbTpFormato.Size = New System.Drawing.Size(161, 21)
        Me.cmbTpFormato.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbTpFormato.TabIndex = 2
        '
        'cmdVisualizaDoc
        '
        Me.cmdVisualizaDoc.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVisualizaDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVisualizaDoc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVisualizaDoc.Location = New System.Drawing.Point(564, 56)
        Me.cmdVisualizaDoc.Name = "cmdVisualizaDoc"
        Me.cmdVisualizaDoc.Size = New System.Drawing.Size(73, 21)
        Me.cmdVisualizaDoc.TabIndex = 5
        Me.cmdVisualizaDoc.Text = "Visualiza"
        Me.cmdVisualizaDoc.UseVisualStyleBackColor = False
        '
        'cmdVisualizaDocBanco
        '
        Me.cmdVisualizaDocBanco.BackColor = System.Drawing.SystemColors.Control
        Me.cmdVisualizaDocBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVisualizaDocBanco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdVisualizaDocBanco.Location = New System.Drawing.Point(8, 311)
        Me.cmdVisualizaDocBanco.Name = "cmdVisualizaDocBanco"
        Me.cmdVisualizaDocBanco.Size = New System.Drawing.Size(629, 21)
        Me.cmdVisualizaDocBanco.TabIndex = 9
        Me.cmdVisualizaDocBanco.Text = "Vi&sualiza"
        Me.cmdVisualizaDocBanco.UseVisualStyleBackColor = False
        '
        'mskdsDocumento
        '
        Me.mskdsDocumento.Caption = "Descrição:"
        Me.mskdsDocumento.ConsiderNullAsZero = False
        Me.mskdsDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsDocumento.KeyPreview = True
        Me.mskdsDocumento.Location = New System.Drawing.Point(48, 80)
        Me.mskdsDocumento.MaxLength = 250
        Me.mskdsDocumento.MultiLine = True
        Me.mskdsDocumento.Name = "mskdsDocumento"
        Me.mskdsDocumento.Size = New System.Drawing.Size(589, 55)
        Me.mskdsDocumento.TabIndex = 6
        '
        'mskcamArquivo
        '
        Me.mskcamArquivo.Caption = "Arquivo:"
        Me.mskcamArquivo.ConsiderNullAsZero = False
        Me.mskcamArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcamArquivo.HelpButton = True
        Me.mskcamArquivo.KeyPreview = True
        Me.mskcamArquivo.Location = New System.Drawing.Point(60, 56)
        Me.mskcamArquivo.MaxLength = 32767
        Me.mskcamArquivo.Name = "mskcamArquivo"
        Me.mskcamArquivo.Size = New System.Drawing.Size(497, 20)
        Me.mskcamArquivo.TabIndex = 4
        '
        'mskdtDocumento
        '
        Me.mskdtDocumento.Caption = "Data:"
        Me.mskdtDocumento.ConsiderNullAsZero = False
        Me.mskdtDocumento.DataType = SUControls.SUMaskDataType.cpDate
        Me.mskdtDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDocumento.KeyPreview = True
        Me.mskdtDocumento.Location = New System.Drawing.Point(432, 28)
        Me.mskdtDocumento.Mask = "DD/MM/YYYY"
        Me.mskdtDocumento.Name = "mskdtDocumento"
        Me.mskdtDocumento.Size = New System.Drawing.Size(125, 20)
        Me.mskdtDocumento.TabIndex = 3
        '
        'mskNrSequencia
        '
        Me.mskNrSequencia.Caption = "Seqüência:"
        Me.mskNrSequencia.ConsiderNullAsZero = False
        Me.mskNrSequencia.DataType = SUControls.SUMaskDataType.cpCharacter
        Me.mskNrSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrSequencia.KeyPreview = True
        Me.mskNrSequencia.Location = New System.Drawing.Point(44, 4)
        Me.mskNrSequencia.Mask = "#######"
        Me.mskNrSequencia.Name = "mskNrSequencia"
        Me.mskNrSequencia.Size = New System.Drawing.Size(125, 20)
        Me.mskNrSequencia.TabIndex = 0
        '
        'trgSequencias
        '
        Me.trgSequencias.AutoRedraw = True
        Me.trgSequencias.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgSequencias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSequencias.HeaderBackColor = System.Drawing.SystemColors.InactiveCaption
        Me.trgSequencias.KeyPreview = True
        SUGridColumn301.Editable = True
        SUGridColumn301.Header = "Seqüência"
        SUGridColumn301.Mask = "&&&&&"
        SUGridColumn301.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn301.VListStyle = 0
        SUGridColumn301.Width = 10
        SUGridColumn301.ZeroIsValid = False
        SUGridColumn302.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn302.Editable = True
        SUGridColumn302.Header = "Extensão"
        SUGridColumn302.Mask = "&&&&&"
        SUGridColumn302.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn302.VListStyle = 0
        SUGridColumn302.ZeroIsValid = False
        SUGridColumn303.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn303.Editable = True
        SUGridColumn303.Header = "Descrição"
        SUGridColumn303.Mask = "&&&&&"
        SUGridColumn303.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn303.ToolTipType = SUControls.SUGridToolTipType.Custom1
        SUGridColumn303.VListStyle = 0
        SUGridColumn303.Width = 60
        SUGridColumn303.ZeroIsValid = False
        SUGridColumn304.DataType = SUControls.SUGridColumnDataType.Date_Type
        SUGridColumn304.Header = "Data"
        SUGridColumn304.Length = 10
        SUGridColumn304.Mask = "DD/MM/YYYY"
        SUGridColumn304.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn304.VListStyle = 0
        SUGridColumn304.Width = 10
        SUGridColumn304.ZeroIsValid = False
        TrgLayout4.Columns.Add(SUGridColumn301)
        TrgLayout4.Columns.Add(SUGridColumn302)
        TrgLayout4.Columns.Add(SUGridColumn303)
        TrgLayout4.Columns.Add(SUGridColumn304)
        Me.trgSequencias.Layouts.Add(TrgLayout4)
        Me.trgSequencias.LineInsertType = SUControls.SUGridLineInsertType.AddLine
        Me.trgSequencias.Location = New System.Drawing.Point(8, 144)
        Me.trgSequencias.Name = "trgSequencias"
        Me.trgSequencias.RemoveEmptyRowOnExit = True
        Me.trgSequencias.Size = New System.Drawing.Size(629, 160)
        Me.trgSequencias.TabIndex = 8
        '
        'lblFmtArq
        '
        Me.lblFmtArq.BackColor = System.Drawing.SystemColors.Control
        Me.lblFmtArq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFmtArq.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFmtArq.Location = New System.Drawing.Point(5, 32)
        Me.lblFmtArq.Name = "lblFmtArq"
        Me.lblFmtArq.Size = New System.Drawing.Size(105, 17)
        Me.lblFmtArq.TabIndex = 1
        Me.lblFmtArq.Text = "Formato do Arquivo:"
        '
        'SSTab_TabPage3
        '
        Me.SSTab_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_TabPage3.Controls.Add(Me.SuTabAssist3)
        Me.SSTab_TabPage3.Controls.Add(Me.txtdsCaracteristica)
        Me.SSTab_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.SSTab_TabPage3.Name = "SSTab_TabPage3"
        Me.SSTab_TabPage3.Size = New System.Drawing.Size(657, 357)
        Me.SSTab_TabPage3.TabIndex = 3
        Me.SSTab_TabPage3.Text = "Característica"
        '
        'SuTabAssist3
        '
        Me.SuTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuTabAssist3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuTabAssist3.Location = New System.Drawing.Point(587, 307)
        Me.SuTabAssist3.Name = "SuTabAssist3"
        Me.SuTabAssist3.Size = New System.Drawing.Size(52, 13)
        Me.SuTabAssist3.TabIndex = 1
        Me.SuTabAssist3.TabObject = "SSTab"
        Me.SuTabAssist3.TabPage = CType(3, Short)
        '
        'txtdsCaracteristica
        '
        Me.txtdsCaracteristica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCaracteristica.Location = New System.Drawing.Point(6, 12)
        Me.txtdsCaracteristica.MaxLength = 30000
        Me.txtdsCaracteristica.Multiline = True
        Me.txtdsCaracteristica.Name = "txtdsCaracteristica"
        Me.txtdsCaracteristica.ScrollBars = VBLibrary.VBRUN.ScrollBarConstants.vbVertical
        Me.txtdsCaracteristica.Size = New System.Drawing.Size(646, 329)
        Me.txtdsCaracteristica.TabIndex = 0
        Me.txtdsCaracteristica.Text = "Text1"
        '
        'TabAF
        '
        Me.TabAF.BackColor = System.Drawing.SystemColors.Control
        Me.TabAF.Controls.Add(Me.SuTabAssist4)
        Me.TabAF.Controls.Add(Me.fraTorravoAF)
        Me.TabAF.Controls.Add(Me.chkInLiberaAf)
        Me.TabAF.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabAF.Location = New System.Drawing.Point(4, 24)
        Me.TabAF.Name = "TabAF"
        Me.TabAF.Size = New System.Drawing.Size(657, 357)
        Me.TabAF.TabIndex = 4
        Me.TabAF.Text = "AF"
        '
        'SuTabAssist4
        '
        Me.SuTabAssist4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuTabAssist4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuTabAssist4.Location = New System.Drawing.Point(431, 151)
        Me.SuTabAssist4.Name = "SuTabAssist4"
        Me.SuTabAssist4.Size = New System.Drawing.Size(52, 13)
        Me.SuTabAssist4.TabIndex = 2
        Me.SuTabAssist4.TabObject = "SSTab"
        Me.SuTabAssist4.TabPage = CType(4, Short)
        '
        'fraTorravoAF
        '
        Me.fraTorravoAF.BackColor = System.Drawing.SystemColors.Control
        Me.fraTorravoAF.Controls.Add(Me.cbotpMateriaTCE)
        Me.fraTorravoAF.Controls.Add(Me.mskEstMinimo)
        Me.fraTorravoAF.Controls.Add(Me.mskCdTpMaterialAf)
        Me.fraTorravoAF.Controls.Add(Me.lblValorUnitario)
        Me.fraTorravoAF.Controls.Add(Me.lblSaldoMaterial)
        Me.fraTorravoAF.Controls.Add(Me.lblsgUnidMedSaldo)
        Me.fraTorravoAF.Controls.Add(Me.lblsgUnidMedEstMinimo)
        Me.fraTorravoAF.Controls.Add(Me.lblTipoMaterialTCE)
        Me.fraTorravoAF.Controls.Add(Me.lblCaptionValorUnitario)
        Me.fraTorravoAF.Controls.Add(Me.lblCaptionSaldoMaterial)
        Me.fraTorravoAF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTorravoAF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTorravoAF.Location = New System.Drawing.Point(5, 30)
        Me.fraTorravoAF.Name = "fraTorravoAF"
        Me.fraTorravoAF.Size = New System.Drawing.Size(641, 101)
        Me.fraTorravoAF.TabIndex = 1
        Me.fraTorravoAF.TabStop = False
        '
        'cbotpMateriaTCE
        '
        Me.cbotpMateriaTCE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotpMateriaTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbotpMateriaTCE.Location = New System.Drawing.Point(426, 48)
        Me.cbotpMateriaTCE.Name = "cbotpMateriaTCE"
        Me.cbotpMateriaTCE.Size = New System.Drawing.Size(161, 21)
        Me.cbotpMateriaTCE.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbotpMateriaTCE.TabIndex = 4
        '
        'mskEstMinimo
        '
        Me.mskEstMinimo.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskEstMinimo.Caption = "Est. Mínimo:"
        Me.mskEstMinimo.ConsiderNullAsZero = False
        Me.mskEstMinimo.DataType = SUControls.SUMaskDataType.cpCharacter
        Me.mskEstMinimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEstMinimo.KeyPreview = True
        Me.mskEstMinimo.Location = New System.Drawing.Point(72, 48)
        Me.mskEstMinimo.Mask = "#####0,00"
        Me.mskEstMinimo.Name = "mskEstMinimo"
        Me.mskEstMinimo.Scrollbars = SUControls.SUMaskScrollbars.ssNone
        Me.mskEstMinimo.Size = New System.Drawing.Size(148, 20)
        Me.mskEstMinimo.TabIndex = 1
        Me.mskEstMinimo.Tag = "N 06,02"
        Me.mskEstMinimo.ThousandDelimiter = True
        '
        'mskCdTpMaterialAf
        '
        Me.mskCdTpMaterialAf.Caption = "&Tipo de Material:"
        Me.mskCdTpMaterialAf.ConsiderNullAsZero = False
        Me.mskCdTpMaterialAf.DataType = SUControls.SUMaskDataType.cpCharacter
        Me.mskCdTpMaterialAf.DescriptionLength = 27
        Me.mskCdTpMaterialAf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTpMaterialAf.HelpButton = True
        Me.mskCdTpMaterialAf.KeyPreview = True
        Me.mskCdTpMaterialAf.Location = New System.Drawing.Point(44, 20)
        Me.mskCdTpMaterialAf.Mask = "###"
        Me.mskCdTpMaterialAf.Name = "mskCdTpMaterialAf"
        Me.mskCdTpMaterialAf.Scrollbars = SUControls.SUMaskScrollbars.ssNone
        Me.mskCdTpMaterialAf.Size = New System.Drawing.Size(448, 20)
        Me.mskCdTpMaterialAf.TabIndex = 0
        '
        'lblValorUnitario
        '
        Me.lblValorUnitario.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblValorUnitario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorUnitario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValorUnitario.Location = New System.Drawing.Point(428, 76)
        Me.lblValorUnitario.Name = "lblValorUnitario"
        Me.lblValorUnitario.Size = New System.Drawing.Size(104, 13)
        Me.lblValorUnitario.TabIndex = 9
        '
        'lblSaldoMaterial
        '
        Me.lblSaldoMaterial.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSaldoMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaldoMaterial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSaldoMaterial.Location = New System.Drawing.Point(152, 76)
        Me.lblSaldoMaterial.Name = "lblSaldoMaterial"
        Me.lblSaldoMaterial.Size = New System.Drawing.Size(67, 13)
        Me.lblSaldoMaterial.TabIndex = 6
        Me.lblSaldoMaterial.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblsgUnidMedSaldo
        '
        Me.lblsgUnidMedSaldo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblsgUnidMedSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsgUnidMedSaldo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblsgUnidMedSaldo.Location = New System.Drawing.Point(224, 76)
        Me.lblsgUnidMedSaldo.Name = "lblsgUnidMedSaldo"
        Me.lblsgUnidMedSaldo.Size = New System.Drawing.Size(38, 13)
        Me.lblsgUnidMedSaldo.TabIndex = 7
        '
        'lblsgUnidMedEstMinimo
        '
        Me.lblsgUnidMedEstMinimo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblsgUnidMedEstMinimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsgUnidMedEstMinimo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblsgUnidMedEstMinimo.Location = New System.Drawing.Point(224, 52)
        Me.lblsgUnidMedEstMinimo.Name = "lblsgUnidMedEstMinimo"
        Me.lblsgUnidMedEstMinimo.Size = New System.Drawing.Size(38, 13)
        Me.lblsgUnidMedEstMinimo.TabIndex = 2
        '
        'lblTipoMaterialTCE
        '
        Me.lblTipoMaterialTCE.AutoSize = True
        Me.lblTipoMaterialTCE.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoMaterialTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoMaterialTCE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoMaterialTCE.Location = New System.Drawing.Point(300, 52)
        Me.lblTipoMaterialTCE.Name = "lblTipoMaterialTCE"
        Me.lblTipoMaterialTCE.Size = New System.Drawing.Size(125, 13)
        Me.lblTipoMaterialTCE.TabIndex = 3
        Me.lblTipoMaterialTCE.Text = "Tipo de Material do TCE:"
        '
        'lblCaptionValorUnitario
        '
        Me.lblCaptionValorUnitario.BackColor = System.Drawing.SystemColors.Control
        Me.lblCaptionValorUnitario.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblCaptionValorUnitario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaptionValorUnitario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCaptionValorUnitario.Location = New System.Drawing.Point(352, 78)
        Me.lblCaptionValorUnitario.Name = "lblCaptionValorUnitario"
        Me.lblCaptionValorUnitario.Size = New System.Drawing.Size(70, 13)
        Me.lblCaptionValorUnitario.TabIndex = 8
        Me.lblCaptionValorUnitario.Text = "Valor Unitário:"
        Me.lblCaptionValorUnitario.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCaptionSaldoMaterial
        '
        Me.lblCaptionSaldoMaterial.BackColor = System.Drawing.SystemColors.Control
        Me.lblCaptionSaldoMaterial.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblCaptionSaldoMaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaptionSaldoMaterial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCaptionSaldoMaterial.Location = New System.Drawing.Point(96, 77)
        Me.lblCaptionSaldoMaterial.Name = "lblCaptionSaldoMaterial"
        Me.lblCaptionSaldoMaterial.Size = New System.Drawing.Size(37, 13)
        Me.lblCaptionSaldoMaterial.TabIndex = 5
        Me.lblCaptionSaldoMaterial.Text = "Saldo:"
        Me.lblCaptionSaldoMaterial.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkInLiberaAf
        '
        Me.chkInLiberaAf.AutoSize = True
        Me.chkInLiberaAf.BackColor = System.Drawing.SystemColors.Control
        Me.chkInLiberaAf.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInLiberaAf.Enabled = False
        Me.chkInLiberaAf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInLiberaAf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInLiberaAf.Location = New System.Drawing.Point(16, 12)
        Me.chkInLiberaAf.Name = "chkInLiberaAf"
        Me.chkInLiberaAf.Size = New System.Drawing.Size(105, 17)
        Me.chkInLiberaAf.TabIndex = 0
        Me.chkInLiberaAf.Text = "Li&bera para o {0}"
        Me.chkInLiberaAf.UseVisualStyleBackColor = False
        '
        'SSTab_TabPage5
        '
        Me.SSTab_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_TabPage5.Controls.Add(Me.SuTabAssist5)
        Me.SSTab_TabPage5.Controls.Add(Me.fraPrestacaoContasSICOM)
        Me.SSTab_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab_TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.SSTab_TabPage5.Name = "SSTab_TabPage5"
        Me.SSTab_TabPage5.Size = New System.Drawing.Size(657, 357)
        Me.SSTab_TabPage5.TabIndex = 5
        Me.SSTab_TabPage5.Text = "SICOM"
        '
        'SuTabAssist5
        '
        Me.SuTabAssist5.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuTabAssist5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuTabAssist5.Location = New System.Drawing.Point(593, 320)
        Me.SuTabAssist5.Name = "SuTabAssist5"
        Me.SuTabAssist5.Size = New System.Drawing.Size(52, 13)
        Me.SuTabAssist5.TabIndex = 1
        Me.SuTabAssist5.TabObject = "SSTab"
        Me.SuTabAssist5.TabPage = CType(5, Short)
        '
        'fraPrestacaoContasSICOM
        '
        Me.fraPrestacaoContasSICOM.BackColor = System.Drawing.SystemColors.Control
        Me.fraPrestacaoContasSICOM.Controls.Add(Me.trgHistorico)
        Me.fraPrestacaoContasSICOM.Controls.Add(Me.mskdtAlteracao)
        Me.fraPrestacaoContasSICOM.Controls.Add(Me.mskdsJustificativa)
        Me.fraPrestacaoContasSICOM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPrestacaoContasSICOM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPrestacaoContasSICOM.Location = New System.Drawing.Point(8, 4)
        Me.fraPrestacaoContasSICOM.Name = "fraPrestacaoContasSICOM"
        Me.fraPrestacaoContasSICOM.Size = New System.Drawing.Size(637, 339)
        Me.fraPrestacaoContasSICOM.TabIndex = 0
        Me.fraPrestacaoContasSICOM.TabStop = False
        Me.fraPrestacaoContasSICOM.Text = "Informações necessárias para Prestação de Contas"
        '
        'trgHistorico
        '
        Me.trgHistorico.AutoRedraw = True
        Me.trgHistorico.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgHistorico.Header = "Histórico de Alteração"
        Me.trgHistorico.KeyPreview = True
        SUGridColumn205.Header = "Data de Alt."
        SUGridColumn205.LeaveIfEmpty = True
        SUGridColumn205.LeaveIfZero = True
        SUGridColumn205.Length = 0
        SUGridColumn205.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridVListItem1.Data = "S"
        SUGridVListItem1.Text = "S"
        SUGridColumn205.VList.Add(SUGridVListItem1)
        SUGridColumn205.VListDefault = 1
        SUGridColumn205.VListStyle = 0
        SUGridColumn205.Width = 12
        SUGridColumn205.ZeroIsValid = False
        SUGridColumn206.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn206.Field = "nrItem"
        SUGridColumn206.Header = "Sequência"
        SUGridColumn206.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn206.Length = 7
        SUGridColumn206.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn206.VListStyle = 0
        SUGridColumn206.Width = 9
        SUGridColumn206.ZeroIsValid = False
        SUGridColumn207.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn207.Field = "daItem"
        SUGridColumn207.Header = "Unid. de Medida"
        SUGridColumn207.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn207.Length = 35
        SUGridColumn207.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn207.VListStyle = 0
        SUGridColumn207.ZeroIsValid = False
        SUGridColumn208.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn208.DataType = SUControls.SUGridColumnDataType.Float_Type
        SUGridColumn208.Header = "Descrição"
        SUGridColumn208.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn208.Length = 0
        SUGridColumn208.Mask = "########.00"
        SUGridColumn208.Required = True
        SUGridColumn208.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn208.ToolTipType = SUControls.SUGridToolTipType.Custom1
        SUGridVListItem2.Data = "N 8,2"
        SUGridVListItem2.Text = "N 8,2"
        SUGridVListItem3.Data = "O"
        SUGridVListItem3.Text = "O"
        SUGridColumn208.VList.Add(SUGridVListItem2)
        SUGridColumn208.VList.Add(SUGridVListItem3)
        SUGridColumn208.VListDefault = 1
        SUGridColumn208.VListStyle = 0
        SUGridColumn208.Width = 50
        SUGridColumn208.ZeroIsValid = False
        TrgLayout5.Columns.Add(SUGridColumn205)
        TrgLayout5.Columns.Add(SUGridColumn206)
        TrgLayout5.Columns.Add(SUGridColumn207)
        TrgLayout5.Columns.Add(SUGridColumn208)
        Me.trgHistorico.Layouts.Add(TrgLayout5)
        Me.trgHistorico.LineInsertType = SUControls.SUGridLineInsertType.AddLine
        Me.trgHistorico.Location = New System.Drawing.Point(8, 152)
        Me.trgHistorico.Name = "trgHistorico"
        Me.trgHistorico.RemoveEmptyRowOnExit = True
        Me.trgHistorico.Size = New System.Drawing.Size(620, 175)
        Me.trgHistorico.TabIndex = 2
        Me.trgHistorico.TabStop = False
        '
        'mskdtAlteracao
        '
        Me.mskdtAlteracao.Caption = "Data da Alteração:"
        Me.mskdtAlteracao.ConsiderNullAsZero = False
        Me.mskdtAlteracao.DataType = SUControls.SUMaskDataType.cpDate
        Me.mskdtAlteracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAlteracao.KeyPreview = True
        Me.mskdtAlteracao.Location = New System.Drawing.Point(8, 20)
        Me.mskdtAlteracao.Mask = "DD/MM/YYYY"
        Me.mskdtAlteracao.Name = "mskdtAlteracao"
        Me.mskdtAlteracao.Scrollbars = SUControls.SUMaskScrollbars.ssNone
        Me.mskdtAlteracao.Size = New System.Drawing.Size(165, 20)
        Me.mskdtAlteracao.TabIndex = 0
        '
        'mskdsJustificativa
        '
        Me.mskdsJustificativa.Caption = "Justificativa:"
        Me.mskdsJustificativa.ConsiderNullAsZero = False
        Me.mskdsJustificativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsJustificativa.KeyPreview = True
        Me.mskdsJustificativa.Location = New System.Drawing.Point(40, 46)
        Me.mskdsJustificativa.MaxLength = 100
        Me.mskdsJustificativa.MultiLine = True
        Me.mskdsJustificativa.Name = "mskdsJustificativa"
        Me.mskdsJustificativa.Size = New System.Drawing.Size(589, 100)
        Me.mskdsJustificativa.TabIndex = 1
        '
        'SSTab_TabPage6
        '
        Me.SSTab_TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab_TabPage6.Controls.Add(Me.mskSubFamiliaTCE)
        Me.SSTab_TabPage6.Controls.Add(Me.mskFamiliaTCE)
        Me.SSTab_TabPage6.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab_TabPage6.Location = New System.Drawing.Point(4, 24)
        Me.SSTab_TabPage6.Name = "SSTab_TabPage6"
        Me.SSTab_TabPage6.Size = New System.Drawing.Size(657, 357)
        Me.SSTab_TabPage6.TabIndex = 6
        Me.SSTab_TabPage6.Text = "TCE/"
        '
        'mskSubFamiliaTCE
        '
        Me.mskSubFamiliaTCE.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskSubFamiliaTCE.Caption = "Subfamília:"
        Me.mskSubFamiliaTCE.ConsiderNullAsZero = False
        Me.mskSubFamiliaTCE.DataType = SUControls.SUMaskDataType.cpCharacter
        Me.mskSubFamiliaTCE.DescriptionLength = 40
        Me.mskSubFamiliaTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSubFamiliaTCE.HelpButton = True
        Me.mskSubFamiliaTCE.KeyPreview = True
        Me.mskSubFamiliaTCE.Location = New System.Drawing.Point(8, 45)
        Me.mskSubFamiliaTCE.Mask = "###"
        Me.mskSubFamiliaTCE.Name = "mskSubFamiliaTCE"
        Me.mskSubFamiliaTCE.Scrollbars = SUControls.SUMaskScrollbars.ssNone
        Me.mskSubFamiliaTCE.Size = New System.Drawing.Size(560, 20)
        Me.mskSubFamiliaTCE.TabIndex = 1
        '
        'mskFamiliaTCE
        '
        Me.mskFamiliaTCE.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskFamiliaTCE.Caption = "Família:"
        Me.mskFamiliaTCE.ConsiderNullAsZero = False
        Me.mskFamiliaTCE.DataType = SUControls.SUMaskDataType.cpCharacter
        Me.mskFamiliaTCE.DescriptionLength = 40
        Me.mskFamiliaTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFamiliaTCE.HelpButton = True
        Me.mskFamiliaTCE.KeyPreview = True
        Me.mskFamiliaTCE.Location = New System.Drawing.Point(24, 20)
        Me.mskFamiliaTCE.Mask = "###"
        Me.mskFamiliaTCE.Name = "mskFamiliaTCE"
        Me.mskFamiliaTCE.Scrollbars = SUControls.SUMaskScrollbars.ssNone
        Me.mskFamiliaTCE.Size = New System.Drawing.Size(544, 20)
        Me.mskFamiliaTCE.TabIndex = 0
        '
        'chkInBloqueado
        '
        Me.chkInBloqueado.BackColor = System.Drawing.SystemColors.Control
        Me.chkInBloqueado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInBloqueado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInBloqueado.Location = New System.Drawing.Point(584, 42)
        Me.chkInBloqueado.Name = "chkInBloqueado"
        Me.chkInBloqueado.Size = New System.Drawing.Size(83, 18)
        Me.chkInBloqueado.TabIndex = 3
        Me.chkInBloqueado.Text = "Blo&queado"
        Me.chkInBloqueado.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(669, 33)
        Me.sbbButtonBar.TabIndex = 58
        '
        'mskcdProduto
        '
        Me.mskcdProduto.Caption = "Código:"
        Me.mskcdProduto.ConsiderNullAsZero = False
        Me.mskcdProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdProduto.HelpButton = True
        Me.mskcdProduto.KeyPreview = True
        Me.mskcdProduto.Location = New System.Drawing.Point(8, 39)
        Me.mskcdProduto.Mask = "&&&&&&&&&&&&&&"
        Me.mskcdProduto.Name = "mskcdProduto"
        Me.mskcdProduto.Scrollbars = SUControls.SUMaskScrollbars.ssNone
        Me.mskcdProduto.Size = New System.Drawing.Size(161, 20)
        Me.mskcdProduto.TabIndex = 0
        '
        'txtdsProduto
        '
        Me.txtdsProduto.Caption = "Nome:"
        Me.txtdsProduto.ConsiderNullAsZero = False
        Me.txtdsProduto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsProduto.KeyPreview = True
        Me.txtdsProduto.Location = New System.Drawing.Point(12, 61)
        Me.txtdsProduto.MaxLength = 700
        Me.txtdsProduto.MultiLine = True
        Me.txtdsProduto.Name = "txtdsProduto"
        Me.txtdsProduto.Size = New System.Drawing.Size(647, 66)
        Me.txtdsProduto.TabIndex = 4
        '
        'lblTipoAcesso
        '
        Me.lblTipoAcesso.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoAcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoAcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoAcesso.Location = New System.Drawing.Point(272, 42)
        Me.lblTipoAcesso.Name = "lblTipoAcesso"
        Me.lblTipoAcesso.Size = New System.Drawing.Size(177, 13)
        Me.lblTipoAcesso.TabIndex = 2
        Me.lblTipoAcesso.Text = "Código"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(204, 42)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 13)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "Acesso por:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtFocoNome
        '
        Me.txtFocoNome.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFocoNome.KeyPreview = True
        Me.txtFocoNome.Location = New System.Drawing.Point(681, 92)
        Me.txtFocoNome.MaxLength = 32767
        Me.txtFocoNome.Name = "txtFocoNome"
        Me.txtFocoNome.Size = New System.Drawing.Size(44, 20)
        Me.txtFocoNome.TabIndex = 5
        '
        'frmMaterial
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(669, 520)
        Me.Controls.Add(Me.txtFocoNome)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.SSTab)
        Me.Controls.Add(Me.chkInBloqueado)
        Me.Controls.Add(Me.mskcdProduto)
        Me.Controls.Add(Me.txtdsProduto)
        Me.Controls.Add(Me.lblTipoAcesso)
        Me.Controls.Add(Me.Label14)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpContextID = 106010000
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(104, 186)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMaterial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "MNESTILO"
        Me.Text = "Materiais de Consumo"
        CType(Me.SSTab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab.ResumeLayout(False)
        Me.SSTab_TabPage0.ResumeLayout(False)
        CType(Me.picDadosMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picDadosMaterial.ResumeLayout(False)
        CType(Me.trgParametrosConsumoMensal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdaProduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdLocalFisico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtpcIPI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdClasseReduzido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUnidadeMedida, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlCadastro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtImplantacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab_TabPage1.ResumeLayout(False)
        CType(Me.picMaterialLocal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picMaterialLocal.ResumeLayout(False)
        CType(Me.trgLocalizacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab_TabPage2.ResumeLayout(False)
        CType(Me.picDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picDocumentos.ResumeLayout(False)
        CType(Me.txtFocoDsProduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcamArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrSequencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgSequencias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab_TabPage3.ResumeLayout(False)
        Me.SSTab_TabPage3.PerformLayout()
        Me.TabAF.ResumeLayout(False)
        Me.TabAF.PerformLayout()
        Me.fraTorravoAF.ResumeLayout(False)
        Me.fraTorravoAF.PerformLayout()
        CType(Me.mskEstMinimo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTpMaterialAf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab_TabPage5.ResumeLayout(False)
        Me.fraPrestacaoContasSICOM.ResumeLayout(False)
        CType(Me.trgHistorico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAlteracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsJustificativa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTab_TabPage6.ResumeLayout(False)
        CType(Me.mskSubFamiliaTCE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskFamiliaTCE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdProduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsProduto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFocoNome, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents SSTab As SUControls.SUTab

    Public WithEvents SSTab_TabPage0 As System.Windows.Forms.TabPage

    Public WithEvents picDadosMaterial As SUControls.SUPictureBox

    Public WithEvents cboTipoMaterialTCEPR As SUControls.SUComboBox

    Public WithEvents chkinIncideIPI As SUControls.SUCheckBox

    Public WithEvents chkinControleLocalFisico As SUControls.SUCheckBox

    Public WithEvents chkinControleVencimento As SUControls.SUCheckBox

    Public WithEvents chkinEstocavel As SUControls.SUCheckBox

    Public WithEvents chkImplantaSaldoAut As SUControls.SUCheckBox

    Public WithEvents txtdaProduto As SUControls.SUMask

    Public WithEvents mskcdLocalFisico As SUControls.SUMask

    Public WithEvents txtpcIPI As SUControls.SUMask

    Public WithEvents mskcdClasseReduzido As SUControls.SUMask

    Public WithEvents mskcdUnidadeMedida As SUControls.SUMask

    Public WithEvents trgMaterial As SUControls.SUGrid
    Public trgMaterial_L01 As SUControls.SUGridLayout
    Public trgMaterial_L01C01 As SUControls.SUGridColumn
    Public trgMaterial_L01C02 As SUControls.SUGridColumn
    Public trgMaterial_L01C03 As SUControls.SUGridColumn
    Public trgMaterial_L01C04 As SUControls.SUGridColumn
    Public trgMaterial_L01C05 As SUControls.SUGridColumn

    Public WithEvents mskvlCadastro As SUControls.SUMask

    Public WithEvents mskdtImplantacao As SUControls.SUMask

    Public WithEvents lblTipoMaterialTCEPR As SUControls.SULabel

    Public WithEvents Label1_000 As SUControls.SULabel

    Public WithEvents SSTab_TabPage1 As System.Windows.Forms.TabPage

    Public WithEvents picMaterialLocal As SUControls.SUPictureBox

    Public WithEvents trgLocalizacao As SUControls.SUGrid
    Public trgLocalizacao_L01 As SUControls.SUGridLayout
    Public trgLocalizacao_L01C01 As SUControls.SUGridColumn
    Public trgLocalizacao_L01C02 As SUControls.SUGridColumn

    Public WithEvents SSTab_TabPage2 As System.Windows.Forms.TabPage

    Public WithEvents picDocumentos As SUControls.SUPictureBox

    Public WithEvents cmbTpFormato As SUControls.SUComboBox

    Public WithEvents cmdVisualizaDoc As SUControls.SUCommandButton

    Public WithEvents cmdVisualizaDocBanco As SUControls.SUCommandButton

    Public WithEvents mskdsDocumento As SUControls.SUMask

    Public WithEvents mskcamArquivo As SUControls.SUMask

    Public WithEvents mskdtDocumento As SUControls.SUMask

    Public WithEvents mskNrSequencia As SUControls.SUMask

    Public WithEvents trgSequencias As SUControls.SUGrid
    Public trgSequencias_L01 As SUControls.SUGridLayout
    Public trgSequencias_L01C01 As SUControls.SUGridColumn
    Public trgSequencias_L01C02 As SUControls.SUGridColumn
    Public trgSequencias_L01C03 As SUControls.SUGridColumn
    Public trgSequencias_L01C04 As SUControls.SUGridColumn

    Public WithEvents lblFmtArq As SUControls.SULabel

    Public WithEvents SSTab_TabPage3 As System.Windows.Forms.TabPage

    Public WithEvents TabAF As System.Windows.Forms.TabPage

    Public WithEvents fraTorravoAF As SUControls.SUFrame

    Public WithEvents cbotpMateriaTCE As SUControls.SUComboBox

    Public WithEvents mskEstMinimo As SUControls.SUMask

    Public WithEvents mskCdTpMaterialAf As SUControls.SUMask

    Public WithEvents lblValorUnitario As SUControls.SULabel

    Public WithEvents lblSaldoMaterial As SUControls.SULabel

    Public WithEvents lblsgUnidMedSaldo As SUControls.SULabel

    Public WithEvents lblsgUnidMedEstMinimo As SUControls.SULabel

    Public WithEvents lblTipoMaterialTCE As SUControls.SULabel

    Public WithEvents lblCaptionValorUnitario As SUControls.SULabel

    Public WithEvents lblCaptionSaldoMaterial As SUControls.SULabel

    Public WithEvents chkInLiberaAf As SUControls.SUCheckBox

    Public WithEvents SSTab_TabPage5 As System.Windows.Forms.TabPage

    Public WithEvents fraPrestacaoContasSICOM As SUControls.SUFrame

    Public WithEvents trgHistorico As SUControls.SUGrid
    Public trgHistorico_L01 As SUControls.SUGridLayout
    Public trgHistorico_L01C01 As SUControls.SUGridColumn
    Public trgHistorico_L01C01V01 As SUControls.SUGridVListItem
    Public trgHistorico_L01C02 As SUControls.SUGridColumn
    Public trgHistorico_L01C03 As SUControls.SUGridColumn
    Public trgHistorico_L01C04 As SUControls.SUGridColumn
    Public trgHistorico_L01C04V01 As SUControls.SUGridVListItem
    Public trgHistorico_L01C04V02 As SUControls.SUGridVListItem

    Public WithEvents mskdtAlteracao As SUControls.SUMask

    Public WithEvents mskdsJustificativa As SUControls.SUMask

    Public WithEvents SSTab_TabPage6 As System.Windows.Forms.TabPage

    Public WithEvents mskSubFamiliaTCE As SUControls.SUMask

    Public WithEvents mskFamiliaTCE As SUControls.SUMask

    Public WithEvents chkInBloqueado As SUControls.SUCheckBox

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    Public WithEvents sbbButtonBar_B01 As SUControls.SUButtonBarButton

    Public WithEvents sbbButtonBar_B02 As SUControls.SUButtonBarButton

    Public WithEvents sbbButtonBar_B03 As SUControls.SUButtonBarButton

    Public WithEvents mskcdProduto As SUControls.SUMask

    Public WithEvents txtdsProduto As SUControls.SUMask

    Public WithEvents lblTipoAcesso As SUControls.SULabel

    Public WithEvents Label14 As SUControls.SULabel

    Public WithEvents ocxTabAssist As SUControls.SUTabAssist

    Public WithEvents SuTabAssist1 As SUControls.SUTabAssist

    Public WithEvents SuTabAssist2 As SUControls.SUTabAssist

    Public WithEvents SuTabAssist4 As SUControls.SUTabAssist

    Public WithEvents SuTabAssist5 As SUControls.SUTabAssist

    Friend WithEvents txtFocoNome As SUControls.SUMask

    Friend WithEvents txtFocoDsProduto As SUControls.SUMask

    Public WithEvents SuTabAssist3 As SUControls.SUTabAssist

    Public WithEvents txtdsCaracteristica As SUControls.SUTextBox

    Public WithEvents trgParametrosConsumoMensal As SUControls.SUGrid

End Class
