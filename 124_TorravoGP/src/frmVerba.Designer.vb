Imports VBLibrary

Partial Class frmVerba
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrVerba)

#Region " Código gerado pelo Windows Form Designer "
    'NOTA: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVerba))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraImpressao = New SUControls.SUFrame
        Me.Frame3D2 = New SUControls.SUFrame
        Me.chkListaIncidencia = New SUControls.SUCheckBox
        Me.optIncidenciaNumerica = New SUControls.SUOptionButton
        Me.optIncidenciaalfabetica = New SUControls.SUOptionButton
        Me.cmdCancela = New SUControls.SUCommandButton
        Me.cmdOk = New SUControls.SUCommandButton
        Me.Frame3D1 = New SUControls.SUFrame
        Me.optAlfabetica = New SUControls.SUOptionButton
        Me.optSequencia = New SUControls.SUOptionButton
        Me.optNumerica = New SUControls.SUOptionButton
        Me.chkListaVerba = New SUControls.SUCheckBox
        Me.optCategoriaNum = New SUControls.SUOptionButton
        Me.optCategoriaAlfa = New SUControls.SUOptionButton
        Me.Frame3D3 = New SUControls.SUFrame
        Me.chkListaTipoCalculo = New SUControls.SUCheckBox
        Me.cmbTipoCalculo = New SUControls.SUComboBox
        Me.optTipoAlfabetico = New SUControls.SUOptionButton
        Me.optTipoNumerico = New SUControls.SUOptionButton
        Me.Frame3D4 = New SUControls.SUFrame
        Me.optTipoProcessoAlfa = New SUControls.SUOptionButton
        Me.optTipoProcessoNum = New SUControls.SUOptionButton
        Me.cmbTipoProcesso = New SUControls.SUComboBox
        Me.chkTipoProcesso = New SUControls.SUCheckBox
        Me.pnlAviso = New SUControls.SUSSPanel
        Me.picTabs = New SUControls.SUTab
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage
        Me.picDefinicao = New SUControls.SUPictureBox
        Me.SuTabAssist1 = New SUControls.SUTabAssist
        Me.txtTraduz = New SUControls.SUMask
        Me.cmdTraduz = New SUControls.SUFocusButton
        Me.cboTipo = New SUControls.SUComboBox
        Me.cboCategoria = New SUControls.SUComboBox
        Me.cboReferencia = New SUControls.SUComboBox
        Me.mskFormula = New SUControls.SUMask
        Me.Label4 = New SUControls.SULabel
        Me.Label5 = New SUControls.SULabel
        Me.Label6 = New SUControls.SULabel
        Me.lblFormula = New SUControls.SULabel
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage
        Me.SuTabAssist2 = New SUControls.SUTabAssist
        Me.picProcesso = New SUControls.SUPictureBox
        Me.lstTipoProcesso = New SUControls.SUListBox
        Me.lstProcesso = New SUControls.SUListBox
        Me.Label14 = New SUControls.SULabel
        Me.Label13 = New SUControls.SULabel
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage
        Me.SuTabAssist3 = New SUControls.SUTabAssist
        Me.picIncidencia = New SUControls.SUPictureBox
        Me.lstVerbaIncidenciaNegativo = New SUControls.SUListBox
        Me.lstVerbaIncidenciaPositivo = New SUControls.SUListBox
        Me.lstIncidencia = New SUControls.SUListBox
        Me.Label7 = New SUControls.SULabel
        Me.Label17 = New SUControls.SULabel
        Me.lblIncidencia = New SUControls.SULabel
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage
        Me.picProporcional = New SUControls.SUPictureBox
        Me.TextBoxGambiarraFocoTabAssist = New SUControls.SUTextBox
        Me.SuTabAssist4 = New SUControls.SUTabAssist
        Me.FraFaltas = New SUControls.SUFrame
        Me.trgFaltas = New SUControls.SUGrid
        Me.FraAfastamentos = New SUControls.SUFrame
        Me.trgAfastamentos = New SUControls.SUGrid
        Me.trgProporcional = New SUControls.SUGrid
        Me.lblProporcional = New SUControls.SULabel
        Me.picTabs_TabPage4 = New System.Windows.Forms.TabPage
        Me.picRubrica = New SUControls.SUPictureBox
        Me.fraEnviar1 = New SUControls.SUFrameNoBorder
        Me.fraIncidi = New SUControls.SUFrame
        Me.chkCompoeTetoRemuneratorio = New SUControls.SUCheckBox
        Me.mskCodIncCPRP = New SUControls.SUMask
        Me.cboextDecisao = New SUControls.SUComboBox
        Me.mskPrevidencia = New SUControls.SUMask
        Me.mskIRRF = New SUControls.SUMask
        Me.mskFGTS = New SUControls.SUMask
        Me.mskSindical = New SUControls.SUMask
        Me.mskNrProcessoINSS = New SUControls.SUMask
        Me.mskNrProcessoIRRF = New SUControls.SUMask
        Me.mskNrProcessoFGTS = New SUControls.SUMask
        Me.mskNrProcessoSindical = New SUControls.SUMask
        Me.mskcdSuspensaoINSS = New SUControls.SUMask
        Me.mskcdSuspensaoIRRF = New SUControls.SUMask
        Me.lblExtensao = New SUControls.SULabel
        Me.mskRubrica = New SUControls.SUMask
        Me.mskTipo = New SUControls.SUMask
        Me.mskFator = New SUControls.SUMask
        Me.txtDsAbreviada = New SUControls.SUMask
        Me.cmdProximoVerba = New SUControls.SUFocusButton
        Me.cmdVerbaAnterior = New SUControls.SUFocusButton
        Me.cmdPrimeiroVerba = New SUControls.SUFocusButton
        Me.cmdUltimoVerba = New SUControls.SUFocusButton
        Me.mskcdVerba = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.txtdsVerba = New SUControls.SUMask
        Me.cboClassificacao = New SUControls.SUComboBox
        Me.cmdAtoLegal = New SUControls.SUFocusButton
        Me.lblSequencia = New SUControls.SULabel
        Me.Label12 = New SUControls.SULabel
        Me.fraImpressao.SuspendLayout()
        Me.Frame3D2.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        Me.Frame3D3.SuspendLayout()
        Me.Frame3D4.SuspendLayout()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picDefinicao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picDefinicao.SuspendLayout()
        CType(Me.txtTraduz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskFormula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picProcesso.SuspendLayout()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.picIncidencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picIncidencia.SuspendLayout()
        Me.picTabs_TabPage3.SuspendLayout()
        CType(Me.picProporcional, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picProporcional.SuspendLayout()
        Me.FraFaltas.SuspendLayout()
        CType(Me.trgFaltas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraAfastamentos.SuspendLayout()
        CType(Me.trgAfastamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgProporcional, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage4.SuspendLayout()
        CType(Me.picRubrica, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picRubrica.SuspendLayout()
        Me.fraIncidi.SuspendLayout()
        CType(Me.mskCodIncCPRP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPrevidencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskIRRF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskFGTS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSindical, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrProcessoINSS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrProcessoIRRF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrProcessoFGTS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrProcessoSindical, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdSuspensaoINSS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdSuspensaoIRRF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskRubrica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTipo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskFator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsAbreviada, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraImpressao
        '
        Me.fraImpressao.BackColor = System.Drawing.SystemColors.Control
        Me.fraImpressao.Controls.Add(Me.Frame3D2)
        Me.fraImpressao.Controls.Add(Me.cmdCancela)
        Me.fraImpressao.Controls.Add(Me.cmdOk)
        Me.fraImpressao.Controls.Add(Me.Frame3D1)
        Me.fraImpressao.Controls.Add(Me.Frame3D3)
        Me.fraImpressao.Controls.Add(Me.Frame3D4)
        Me.fraImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraImpressao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraImpressao.Location = New System.Drawing.Point(887, 97)
        Me.fraImpressao.Name = "fraImpressao"
        Me.fraImpressao.Size = New System.Drawing.Size(989, 576)
        Me.fraImpressao.TabIndex = 41
        Me.fraImpressao.TabStop = False
        Me.fraImpressao.Text = "Impressão"
        Me.fraImpressao.Visible = False
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.chkListaIncidencia)
        Me.Frame3D2.Controls.Add(Me.optIncidenciaNumerica)
        Me.Frame3D2.Controls.Add(Me.optIncidenciaalfabetica)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(15, 147)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(218, 115)
        Me.Frame3D2.TabIndex = 54
        Me.Frame3D2.TabStop = False
        '
        'chkListaIncidencia
        '
        Me.chkListaIncidencia.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaIncidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaIncidencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaIncidencia.Location = New System.Drawing.Point(11, 20)
        Me.chkListaIncidencia.Name = "chkListaIncidencia"
        Me.chkListaIncidencia.Size = New System.Drawing.Size(89, 18)
        Me.chkListaIncidencia.TabIndex = 55
        Me.chkListaIncidencia.Text = "Inci&dência"
        Me.chkListaIncidencia.UseVisualStyleBackColor = False
        '
        'optIncidenciaNumerica
        '
        Me.optIncidenciaNumerica.BackColor = System.Drawing.SystemColors.Control
        Me.optIncidenciaNumerica.Checked = True
        Me.optIncidenciaNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIncidenciaNumerica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIncidenciaNumerica.Location = New System.Drawing.Point(54, 48)
        Me.optIncidenciaNumerica.Name = "optIncidenciaNumerica"
        Me.optIncidenciaNumerica.Size = New System.Drawing.Size(86, 18)
        Me.optIncidenciaNumerica.TabIndex = 54
        Me.optIncidenciaNumerica.TabStop = True
        Me.optIncidenciaNumerica.Text = "Numé&rica"
        Me.optIncidenciaNumerica.UseVisualStyleBackColor = False
        '
        'optIncidenciaalfabetica
        '
        Me.optIncidenciaalfabetica.BackColor = System.Drawing.SystemColors.Control
        Me.optIncidenciaalfabetica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optIncidenciaalfabetica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIncidenciaalfabetica.Location = New System.Drawing.Point(54, 73)
        Me.optIncidenciaalfabetica.Name = "optIncidenciaalfabetica"
        Me.optIncidenciaalfabetica.Size = New System.Drawing.Size(93, 18)
        Me.optIncidenciaalfabetica.TabIndex = 53
        Me.optIncidenciaalfabetica.Text = "Alfabéti&ca"
        Me.optIncidenciaalfabetica.UseVisualStyleBackColor = False
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(404, 266)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(81, 21)
        Me.cmdCancela.TabIndex = 64
        Me.cmdCancela.Text = "Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'cmdOk
        '
        Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOk.Location = New System.Drawing.Point(267, 266)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(81, 21)
        Me.cmdOk.TabIndex = 63
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.optAlfabetica)
        Me.Frame3D1.Controls.Add(Me.optSequencia)
        Me.Frame3D1.Controls.Add(Me.optNumerica)
        Me.Frame3D1.Controls.Add(Me.chkListaVerba)
        Me.Frame3D1.Controls.Add(Me.optCategoriaNum)
        Me.Frame3D1.Controls.Add(Me.optCategoriaAlfa)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(14, 17)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(218, 126)
        Me.Frame3D1.TabIndex = 59
        Me.Frame3D1.TabStop = False
        '
        'optAlfabetica
        '
        Me.optAlfabetica.BackColor = System.Drawing.SystemColors.Control
        Me.optAlfabetica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAlfabetica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAlfabetica.Location = New System.Drawing.Point(54, 49)
        Me.optAlfabetica.Name = "optAlfabetica"
        Me.optAlfabetica.Size = New System.Drawing.Size(126, 18)
        Me.optAlfabetica.TabIndex = 62
        Me.optAlfabetica.Text = "Alfa&bética"
        Me.optAlfabetica.UseVisualStyleBackColor = False
        '
        'optSequencia
        '
        Me.optSequencia.BackColor = System.Drawing.SystemColors.Control
        Me.optSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSequencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSequencia.Location = New System.Drawing.Point(54, 106)
        Me.optSequencia.Name = "optSequencia"
        Me.optSequencia.Size = New System.Drawing.Size(156, 18)
        Me.optSequencia.TabIndex = 61
        Me.optSequencia.Text = "Se&quência de Cálculo"
        Me.optSequencia.UseVisualStyleBackColor = False
        '
        'optNumerica
        '
        Me.optNumerica.BackColor = System.Drawing.SystemColors.Control
        Me.optNumerica.Checked = True
        Me.optNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNumerica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNumerica.Location = New System.Drawing.Point(54, 30)
        Me.optNumerica.Name = "optNumerica"
        Me.optNumerica.Size = New System.Drawing.Size(126, 18)
        Me.optNumerica.TabIndex = 60
        Me.optNumerica.TabStop = True
        Me.optNumerica.Text = "N&umérica"
        Me.optNumerica.UseVisualStyleBackColor = False
        '
        'chkListaVerba
        '
        Me.chkListaVerba.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaVerba.Checked = True
        Me.chkListaVerba.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListaVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaVerba.Location = New System.Drawing.Point(10, 14)
        Me.chkListaVerba.Name = "chkListaVerba"
        Me.chkListaVerba.Size = New System.Drawing.Size(76, 18)
        Me.chkListaVerba.TabIndex = 59
        Me.chkListaVerba.Text = "&Verba"
        Me.chkListaVerba.UseVisualStyleBackColor = False
        '
        'optCategoriaNum
        '
        Me.optCategoriaNum.BackColor = System.Drawing.SystemColors.Control
        Me.optCategoriaNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCategoriaNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCategoriaNum.Location = New System.Drawing.Point(54, 67)
        Me.optCategoriaNum.Name = "optCategoriaNum"
        Me.optCategoriaNum.Size = New System.Drawing.Size(156, 18)
        Me.optCategoriaNum.TabIndex = 58
        Me.optCategoriaNum.Text = "Cat&egoria e Numérica"
        Me.optCategoriaNum.UseVisualStyleBackColor = False
        '
        'optCategoriaAlfa
        '
        Me.optCategoriaAlfa.BackColor = System.Drawing.SystemColors.Control
        Me.optCategoriaAlfa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCategoriaAlfa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCategoriaAlfa.Location = New System.Drawing.Point(54, 86)
        Me.optCategoriaAlfa.Name = "optCategoriaAlfa"
        Me.optCategoriaAlfa.Size = New System.Drawing.Size(156, 18)
        Me.optCategoriaAlfa.TabIndex = 57
        Me.optCategoriaAlfa.Text = "Categ&oria e Alfabética"
        Me.optCategoriaAlfa.UseVisualStyleBackColor = False
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.chkListaTipoCalculo)
        Me.Frame3D3.Controls.Add(Me.cmbTipoCalculo)
        Me.Frame3D3.Controls.Add(Me.optTipoAlfabetico)
        Me.Frame3D3.Controls.Add(Me.optTipoNumerico)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(267, 20)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(218, 122)
        Me.Frame3D3.TabIndex = 47
        Me.Frame3D3.TabStop = False
        '
        'chkListaTipoCalculo
        '
        Me.chkListaTipoCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaTipoCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaTipoCalculo.Location = New System.Drawing.Point(10, 17)
        Me.chkListaTipoCalculo.Name = "chkListaTipoCalculo"
        Me.chkListaTipoCalculo.Size = New System.Drawing.Size(154, 18)
        Me.chkListaTipoCalculo.TabIndex = 51
        Me.chkListaTipoCalculo.Text = "Cálculo &Proporcional"
        Me.chkListaTipoCalculo.UseVisualStyleBackColor = False
        '
        'cmbTipoCalculo
        '
        Me.cmbTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTipoCalculo.Location = New System.Drawing.Point(8, 86)
        Me.cmbTipoCalculo.Name = "cmbTipoCalculo"
        Me.cmbTipoCalculo.Size = New System.Drawing.Size(203, 21)
        Me.cmbTipoCalculo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbTipoCalculo.TabIndex = 50
        '
        'optTipoAlfabetico
        '
        Me.optTipoAlfabetico.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoAlfabetico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoAlfabetico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoAlfabetico.Location = New System.Drawing.Point(47, 60)
        Me.optTipoAlfabetico.Name = "optTipoAlfabetico"
        Me.optTipoAlfabetico.Size = New System.Drawing.Size(93, 18)
        Me.optTipoAlfabetico.TabIndex = 49
        Me.optTipoAlfabetico.Text = "A&lfabética"
        Me.optTipoAlfabetico.UseVisualStyleBackColor = False
        '
        'optTipoNumerico
        '
        Me.optTipoNumerico.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoNumerico.Checked = True
        Me.optTipoNumerico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoNumerico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoNumerico.Location = New System.Drawing.Point(47, 39)
        Me.optTipoNumerico.Name = "optTipoNumerico"
        Me.optTipoNumerico.Size = New System.Drawing.Size(86, 18)
        Me.optTipoNumerico.TabIndex = 48
        Me.optTipoNumerico.TabStop = True
        Me.optTipoNumerico.Text = "Nu&mérica"
        Me.optTipoNumerico.UseVisualStyleBackColor = False
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.optTipoProcessoAlfa)
        Me.Frame3D4.Controls.Add(Me.optTipoProcessoNum)
        Me.Frame3D4.Controls.Add(Me.cmbTipoProcesso)
        Me.Frame3D4.Controls.Add(Me.chkTipoProcesso)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(269, 146)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(218, 115)
        Me.Frame3D4.TabIndex = 42
        Me.Frame3D4.TabStop = False
        '
        'optTipoProcessoAlfa
        '
        Me.optTipoProcessoAlfa.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoProcessoAlfa.Checked = True
        Me.optTipoProcessoAlfa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoProcessoAlfa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoProcessoAlfa.Location = New System.Drawing.Point(48, 60)
        Me.optTipoProcessoAlfa.Name = "optTipoProcessoAlfa"
        Me.optTipoProcessoAlfa.Size = New System.Drawing.Size(86, 18)
        Me.optTipoProcessoAlfa.TabIndex = 46
        Me.optTipoProcessoAlfa.TabStop = True
        Me.optTipoProcessoAlfa.Text = "Alfabé&tica"
        Me.optTipoProcessoAlfa.UseVisualStyleBackColor = False
        '
        'optTipoProcessoNum
        '
        Me.optTipoProcessoNum.BackColor = System.Drawing.SystemColors.Control
        Me.optTipoProcessoNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTipoProcessoNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTipoProcessoNum.Location = New System.Drawing.Point(49, 37)
        Me.optTipoProcessoNum.Name = "optTipoProcessoNum"
        Me.optTipoProcessoNum.Size = New System.Drawing.Size(93, 18)
        Me.optTipoProcessoNum.TabIndex = 45
        Me.optTipoProcessoNum.Text = "&Numérica"
        Me.optTipoProcessoNum.UseVisualStyleBackColor = False
        '
        'cmbTipoProcesso
        '
        Me.cmbTipoProcesso.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTipoProcesso.Location = New System.Drawing.Point(8, 86)
        Me.cmbTipoProcesso.Name = "cmbTipoProcesso"
        Me.cmbTipoProcesso.Size = New System.Drawing.Size(202, 21)
        Me.cmbTipoProcesso.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbTipoProcesso.TabIndex = 44
        '
        'chkTipoProcesso
        '
        Me.chkTipoProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.chkTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipoProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTipoProcesso.Location = New System.Drawing.Point(10, 18)
        Me.chkTipoProcesso.Name = "chkTipoProcesso"
        Me.chkTipoProcesso.Size = New System.Drawing.Size(133, 18)
        Me.chkTipoProcesso.TabIndex = 43
        Me.chkTipoProcesso.Text = "Tipo de Proce&sso"
        Me.chkTipoProcesso.UseVisualStyleBackColor = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = Threed.Constants_Alignment.Center
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BackStyle = Threed.Constants_BackStyle.Transparent
        Me.pnlAviso.BorderStyle = VB6BorderStyleConstants.Solid
        Me.pnlAviso.FloodType = Threed.Constants_FloodType.None
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(356, 97)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = Threed.Constants_PictureBackgroundStyle.HorizontalVertical
        Me.pnlAviso.Size = New System.Drawing.Size(343, 21)
        Me.pnlAviso.TabIndex = 32
        Me.pnlAviso.Text = "Aguarde... Verificação da Sequência de Cálculo."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage3)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage4)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(4, 121)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(998, 442)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 29
        Me.picTabs.TabMaxWidth = 0!
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picDefinicao)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(990, 414)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Definição"
        '
        'picDefinicao
        '
        Me.picDefinicao.AutoRedraw = True
        Me.picDefinicao.BackColor = System.Drawing.SystemColors.Control
        Me.picDefinicao.BorderStyle = VB6BorderStyleConstants.Solid
        Me.picDefinicao.Controls.Add(Me.SuTabAssist1)
        Me.picDefinicao.Controls.Add(Me.txtTraduz)
        Me.picDefinicao.Controls.Add(Me.cmdTraduz)
        Me.picDefinicao.Controls.Add(Me.cboTipo)
        Me.picDefinicao.Controls.Add(Me.cboCategoria)
        Me.picDefinicao.Controls.Add(Me.cboReferencia)
        Me.picDefinicao.Controls.Add(Me.mskFormula)
        Me.picDefinicao.Controls.Add(Me.Label4)
        Me.picDefinicao.Controls.Add(Me.Label5)
        Me.picDefinicao.Controls.Add(Me.Label6)
        Me.picDefinicao.Controls.Add(Me.lblFormula)
        Me.picDefinicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDefinicao.ForeColor = System.Drawing.SystemColors.Control
        Me.picDefinicao.Location = New System.Drawing.Point(4, 4)
        Me.picDefinicao.Name = "picDefinicao"
        Me.picDefinicao.Size = New System.Drawing.Size(894, 459)
        Me.picDefinicao.TabIndex = 4
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(86, 254)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist1.TabIndex = 12
        Me.SuTabAssist1.TabObject = "picTabs"
        Me.SuTabAssist1.TabPage = CType(0, Short)
        '
        'txtTraduz
        '
        Me.txtTraduz.ConsiderNullAsZero = False
        Me.txtTraduz.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTraduz.KeyPreview = True
        Me.txtTraduz.Location = New System.Drawing.Point(208, 66)
        Me.txtTraduz.MaxLength = 32767
        Me.txtTraduz.MultiLine = True
        Me.txtTraduz.Name = "txtTraduz"
        Me.txtTraduz.Size = New System.Drawing.Size(679, 334)
        Me.txtTraduz.TabIndex = 17
        Me.txtTraduz.Visible = False
        '
        'cmdTraduz
        '
        Me.cmdTraduz.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdTraduz.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTraduz.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTraduz.Image = CType(resources.GetObject("cmdTraduz.Image"), System.Drawing.Image)
        Me.cmdTraduz.Location = New System.Drawing.Point(146, 27)
        Me.cmdTraduz.Name = "cmdTraduz"
        Me.cmdTraduz.Picture = CType(resources.GetObject("cmdTraduz.Picture"), System.Drawing.Image)
        Me.cmdTraduz.Size = New System.Drawing.Size(17, 19)
        Me.cmdTraduz.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdTraduz.TabIndex = 18
        Me.cmdTraduz.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdTraduz, "Informações adicionais")
        Me.cmdTraduz.UseVisualStyleBackColor = False
        '
        'cboTipo
        '
        Me.cboTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipo.Location = New System.Drawing.Point(86, 66)
        Me.cboTipo.Name = "cboTipo"
        Me.cboTipo.Size = New System.Drawing.Size(116, 21)
        Me.cboTipo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipo.TabIndex = 9
        '
        'cboCategoria
        '
        Me.cboCategoria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCategoria.Location = New System.Drawing.Point(86, 104)
        Me.cboCategoria.Name = "cboCategoria"
        Me.cboCategoria.Size = New System.Drawing.Size(116, 21)
        Me.cboCategoria.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboCategoria.TabIndex = 10
        '
        'cboReferencia
        '
        Me.cboReferencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboReferencia.Location = New System.Drawing.Point(86, 141)
        Me.cboReferencia.Name = "cboReferencia"
        Me.cboReferencia.Size = New System.Drawing.Size(116, 21)
        Me.cboReferencia.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboReferencia.TabIndex = 11
        '
        'mskFormula
        '
        Me.mskFormula.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskFormula.Caption = "Fórmula:"
        Me.mskFormula.ConsiderNullAsZero = False
        Me.mskFormula.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskFormula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFormula.HelpButton = True
        Me.mskFormula.KeyPreview = True
        Me.mskFormula.Location = New System.Drawing.Point(39, 26)
        Me.mskFormula.Mask = "####"
        Me.mskFormula.Name = "mskFormula"
        Me.mskFormula.Scrollbars = SUControls.SUMaskScrollbars.uwHorizontal
        Me.mskFormula.Size = New System.Drawing.Size(107, 20)
        Me.mskFormula.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VB6BackStyleConstants.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(27, 70)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 19)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "Tipo:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VB6BackStyleConstants.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(27, 107)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 13)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "Categoria:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VB6BackStyleConstants.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(18, 146)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 13)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Referência:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFormula
        '
        Me.lblFormula.BackColor = System.Drawing.SystemColors.Control
        Me.lblFormula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFormula.Location = New System.Drawing.Point(208, 27)
        Me.lblFormula.Name = "lblFormula"
        Me.lblFormula.Size = New System.Drawing.Size(679, 19)
        Me.lblFormula.TabIndex = 34
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.SuTabAssist2)
        Me.picTabs_TabPage1.Controls.Add(Me.picProcesso)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(990, 414)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Processo"
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(841, 457)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist2.TabIndex = 14
        Me.SuTabAssist2.TabObject = "picTabs"
        Me.SuTabAssist2.TabPage = CType(1, Short)
        '
        'picProcesso
        '
        Me.picProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.picProcesso.BorderStyle = VB6BorderStyleConstants.Solid
        Me.picProcesso.Controls.Add(Me.lstTipoProcesso)
        Me.picProcesso.Controls.Add(Me.lstProcesso)
        Me.picProcesso.Controls.Add(Me.Label14)
        Me.picProcesso.Controls.Add(Me.Label13)
        Me.picProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picProcesso.ForeColor = System.Drawing.SystemColors.Control
        Me.picProcesso.Location = New System.Drawing.Point(4, 4)
        Me.picProcesso.Name = "picProcesso"
        Me.picProcesso.Size = New System.Drawing.Size(894, 459)
        Me.picProcesso.TabIndex = 12
        '
        'lstTipoProcesso
        '
        Me.lstTipoProcesso.DragIcon = CType(resources.GetObject("lstTipoProcesso.DragIcon"), System.Drawing.Bitmap)
        Me.lstTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTipoProcesso.Location = New System.Drawing.Point(461, 28)
        Me.lstTipoProcesso.Name = "lstTipoProcesso"
        Me.lstTipoProcesso.Size = New System.Drawing.Size(416, 368)
        Me.lstTipoProcesso.Sorted = True
        Me.lstTipoProcesso.TabIndex = 13
        '
        'lstProcesso
        '
        Me.lstProcesso.DragIcon = CType(resources.GetObject("lstProcesso.DragIcon"), System.Drawing.Bitmap)
        Me.lstProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstProcesso.Location = New System.Drawing.Point(13, 28)
        Me.lstProcesso.Name = "lstProcesso"
        Me.lstProcesso.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstProcesso.Size = New System.Drawing.Size(422, 368)
        Me.lstProcesso.Sorted = True
        Me.lstProcesso.TabIndex = 12
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.BackStyle = VB6BackStyleConstants.Transparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(458, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(239, 17)
        Me.Label14.TabIndex = 23
        Me.Label14.Text = "Não atua no processo de:"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VB6BackStyleConstants.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(7, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(177, 17)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "Atua no processo de:"
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.SuTabAssist3)
        Me.picTabs_TabPage2.Controls.Add(Me.picIncidencia)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(990, 414)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Incidência"
        '
        'SuTabAssist3
        '
        Me.SuTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist3.Location = New System.Drawing.Point(841, 457)
        Me.SuTabAssist3.Name = "SuTabAssist3"
        Me.SuTabAssist3.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist3.TabIndex = 17
        Me.SuTabAssist3.TabObject = "picTabs"
        Me.SuTabAssist3.TabPage = CType(2, Short)
        '
        'picIncidencia
        '
        Me.picIncidencia.BackColor = System.Drawing.SystemColors.Control
        Me.picIncidencia.BorderStyle = VB6BorderStyleConstants.Solid
        Me.picIncidencia.Controls.Add(Me.lstVerbaIncidenciaNegativo)
        Me.picIncidencia.Controls.Add(Me.lstVerbaIncidenciaPositivo)
        Me.picIncidencia.Controls.Add(Me.lstIncidencia)
        Me.picIncidencia.Controls.Add(Me.Label7)
        Me.picIncidencia.Controls.Add(Me.Label17)
        Me.picIncidencia.Controls.Add(Me.lblIncidencia)
        Me.picIncidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picIncidencia.ForeColor = System.Drawing.SystemColors.Control
        Me.picIncidencia.Location = New System.Drawing.Point(4, 4)
        Me.picIncidencia.Name = "picIncidencia"
        Me.picIncidencia.Size = New System.Drawing.Size(894, 459)
        Me.picIncidencia.TabIndex = 14
        '
        'lstVerbaIncidenciaNegativo
        '
        Me.lstVerbaIncidenciaNegativo.DragIcon = CType(resources.GetObject("lstVerbaIncidenciaNegativo.DragIcon"), System.Drawing.Bitmap)
        Me.lstVerbaIncidenciaNegativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstVerbaIncidenciaNegativo.Location = New System.Drawing.Point(306, 42)
        Me.lstVerbaIncidenciaNegativo.Name = "lstVerbaIncidenciaNegativo"
        Me.lstVerbaIncidenciaNegativo.Size = New System.Drawing.Size(270, 355)
        Me.lstVerbaIncidenciaNegativo.Sorted = True
        Me.lstVerbaIncidenciaNegativo.TabIndex = 15
        '
        'lstVerbaIncidenciaPositivo
        '
        Me.lstVerbaIncidenciaPositivo.DragIcon = CType(resources.GetObject("lstVerbaIncidenciaPositivo.DragIcon"), System.Drawing.Bitmap)
        Me.lstVerbaIncidenciaPositivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstVerbaIncidenciaPositivo.Location = New System.Drawing.Point(6, 42)
        Me.lstVerbaIncidenciaPositivo.Name = "lstVerbaIncidenciaPositivo"
        Me.lstVerbaIncidenciaPositivo.Size = New System.Drawing.Size(270, 355)
        Me.lstVerbaIncidenciaPositivo.Sorted = True
        Me.lstVerbaIncidenciaPositivo.TabIndex = 14
        '
        'lstIncidencia
        '
        Me.lstIncidencia.DragIcon = CType(resources.GetObject("lstIncidencia.DragIcon"), System.Drawing.Bitmap)
        Me.lstIncidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstIncidencia.Location = New System.Drawing.Point(604, 42)
        Me.lstIncidencia.Name = "lstIncidencia"
        Me.lstIncidencia.Size = New System.Drawing.Size(270, 355)
        Me.lstIncidencia.Sorted = True
        Me.lstIncidencia.TabIndex = 16
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VB6BackStyleConstants.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(303, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(128, 17)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "Incide Negativo Para:"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.BackStyle = VB6BackStyleConstants.Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(2, 22)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(128, 17)
        Me.Label17.TabIndex = 40
        Me.Label17.Text = "Incide Positivo Para:"
        '
        'lblIncidencia
        '
        Me.lblIncidencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblIncidencia.BackStyle = VB6BackStyleConstants.Transparent
        Me.lblIncidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIncidencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIncidencia.Location = New System.Drawing.Point(600, 22)
        Me.lblIncidencia.Name = "lblIncidencia"
        Me.lblIncidencia.Size = New System.Drawing.Size(106, 17)
        Me.lblIncidencia.TabIndex = 39
        Me.lblIncidencia.Text = "Não Incide Para:"
        '
        'picTabs_TabPage3
        '
        Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage3.Controls.Add(Me.picProporcional)
        Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Size = New System.Drawing.Size(990, 414)
        Me.picTabs_TabPage3.TabIndex = 3
        Me.picTabs_TabPage3.Text = "Proporcionalidade"
        '
        'picProporcional
        '
        Me.picProporcional.BackColor = System.Drawing.SystemColors.Control
        Me.picProporcional.BorderStyle = VB6BorderStyleConstants.Solid
        Me.picProporcional.Controls.Add(Me.TextBoxGambiarraFocoTabAssist)
        Me.picProporcional.Controls.Add(Me.SuTabAssist4)
        Me.picProporcional.Controls.Add(Me.FraFaltas)
        Me.picProporcional.Controls.Add(Me.FraAfastamentos)
        Me.picProporcional.Controls.Add(Me.trgProporcional)
        Me.picProporcional.Controls.Add(Me.lblProporcional)
        Me.picProporcional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picProporcional.ForeColor = System.Drawing.SystemColors.Control
        Me.picProporcional.Location = New System.Drawing.Point(4, 4)
        Me.picProporcional.Name = "picProporcional"
        Me.picProporcional.Size = New System.Drawing.Size(894, 466)
        Me.picProporcional.TabIndex = 84
        '
        'TextBoxGambiarraFocoTabAssist
        '
        Me.TextBoxGambiarraFocoTabAssist.Location = New System.Drawing.Point(-115, 35)
        Me.TextBoxGambiarraFocoTabAssist.Name = "TextBoxGambiarraFocoTabAssist"
        Me.TextBoxGambiarraFocoTabAssist.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxGambiarraFocoTabAssist.TabIndex = 85
        '
        'SuTabAssist4
        '
        Me.SuTabAssist4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist4.Location = New System.Drawing.Point(730, 55)
        Me.SuTabAssist4.Name = "SuTabAssist4"
        Me.SuTabAssist4.Size = New System.Drawing.Size(57, 13)
        Me.SuTabAssist4.TabIndex = 86
        Me.SuTabAssist4.TabObject = "picTabs"
        Me.SuTabAssist4.TabPage = CType(3, Short)
        '
        'FraFaltas
        '
        Me.FraFaltas.BackColor = System.Drawing.SystemColors.Control
        Me.FraFaltas.Controls.Add(Me.trgFaltas)
        Me.FraFaltas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraFaltas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraFaltas.Location = New System.Drawing.Point(464, 113)
        Me.FraFaltas.Name = "FraFaltas"
        Me.FraFaltas.Size = New System.Drawing.Size(425, 346)
        Me.FraFaltas.TabIndex = 21
        Me.FraFaltas.TabStop = False
        Me.FraFaltas.Text = "Proporcionalidade por Faltas"
        Me.FraFaltas.Visible = False
        '
        'trgFaltas
        '
        Me.trgFaltas.AutoRedraw = True
        Me.trgFaltas.Editable = True
        Me.trgFaltas.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFaltas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFaltas.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suGridScrollBarNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgFaltas.Layouts.Add(SUGridLayout1)
        Me.trgFaltas.Location = New System.Drawing.Point(8, 19)
        Me.trgFaltas.MarqueeStyle = SUControls.SUGridMarqueeStyle.suGridMarqueeNone
        Me.trgFaltas.Name = "trgFaltas"
        Me.trgFaltas.Size = New System.Drawing.Size(409, 268)
        Me.trgFaltas.TabIndex = 21
        Me.trgFaltas.UserLayout = False
        '
        'FraAfastamentos
        '
        Me.FraAfastamentos.BackColor = System.Drawing.SystemColors.Control
        Me.FraAfastamentos.Controls.Add(Me.trgAfastamentos)
        Me.FraAfastamentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraAfastamentos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraAfastamentos.Location = New System.Drawing.Point(8, 113)
        Me.FraAfastamentos.Name = "FraAfastamentos"
        Me.FraAfastamentos.Size = New System.Drawing.Size(441, 346)
        Me.FraAfastamentos.TabIndex = 20
        Me.FraAfastamentos.TabStop = False
        Me.FraAfastamentos.Text = "Proporcionalidade por Afastamentos"
        Me.FraAfastamentos.Visible = False
        '
        'trgAfastamentos
        '
        Me.trgAfastamentos.AutoRedraw = True
        Me.trgAfastamentos.Editable = True
        Me.trgAfastamentos.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgAfastamentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAfastamentos.KeyPreview = True
        SUGridColumn2.Editable = True
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suGridScrollBarNone
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn2)
        Me.trgAfastamentos.Layouts.Add(SUGridLayout2)
        Me.trgAfastamentos.Location = New System.Drawing.Point(8, 19)
        Me.trgAfastamentos.MarqueeStyle = SUControls.SUGridMarqueeStyle.suGridMarqueeNone
        Me.trgAfastamentos.Name = "trgAfastamentos"
        Me.trgAfastamentos.Size = New System.Drawing.Size(425, 268)
        Me.trgAfastamentos.TabIndex = 20
        Me.trgAfastamentos.UserLayout = False
        '
        'trgProporcional
        '
        Me.trgProporcional.AutoRedraw = True
        Me.trgProporcional.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgProporcional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgProporcional.KeyPreview = True
        SUGridColumn3.Header = "Tipo de Cálculo"
        SUGridColumn3.Mask = "&&&&&"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suGridScrollBarNone
        SUGridColumn3.Visible = False
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Header = "Admissão"
        SUGridColumn4.Length = 0
        SUGridColumn4.Required = True
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.suGridScrollBarNone
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 11
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Header = "Demissão"
        SUGridColumn5.Length = 10
        SUGridColumn5.Required = True
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.suGridScrollBarNone
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 11
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.ColumnType = SUControls.SUGridColumnType.suGridColumnText
        SUGridColumn6.Header = "Afastamento"
        SUGridColumn6.Length = 0
        SUGridColumn6.Required = True
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.suGridScrollBarNone
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 11
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Header = "Falta"
        SUGridColumn7.Length = 0
        SUGridColumn7.Required = True
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.suGridScrollBarNone
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 11
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.ColumnType = SUControls.SUGridColumnType.suGridColumnText
        SUGridColumn8.Header = "Férias"
        SUGridColumn8.Length = 0
        SUGridColumn8.Required = True
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.suGridScrollBarNone
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 11
        SUGridColumn8.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn3)
        SUGridLayout3.Columns.Add(SUGridColumn4)
        SUGridLayout3.Columns.Add(SUGridColumn5)
        SUGridLayout3.Columns.Add(SUGridColumn6)
        SUGridLayout3.Columns.Add(SUGridColumn7)
        SUGridLayout3.Columns.Add(SUGridColumn8)
        Me.trgProporcional.Layouts.Add(SUGridLayout3)
        Me.trgProporcional.LineInsertType = SUControls.SUGridLineInsertType.suGridInsertAtCursor
        Me.trgProporcional.Location = New System.Drawing.Point(276, 55)
        Me.trgProporcional.Name = "trgProporcional"
        Me.trgProporcional.RemoveEmptyRowOnExit = True
        Me.trgProporcional.Size = New System.Drawing.Size(375, 34)
        Me.trgProporcional.TabIndex = 19
        Me.trgProporcional.TabStop = False
        '
        'lblProporcional
        '
        Me.lblProporcional.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblProporcional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProporcional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProporcional.Location = New System.Drawing.Point(276, 37)
        Me.lblProporcional.Name = "lblProporcional"
        Me.lblProporcional.Size = New System.Drawing.Size(375, 17)
        Me.lblProporcional.TabIndex = 22
        Me.lblProporcional.Text = "Paga Proporcional"
        Me.lblProporcional.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'picTabs_TabPage4
        '
        Me.picTabs_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage4.Controls.Add(Me.picRubrica)
        Me.picTabs_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage4.Name = "picTabs_TabPage4"
        Me.picTabs_TabPage4.Size = New System.Drawing.Size(990, 414)
        Me.picTabs_TabPage4.TabIndex = 4
        Me.picTabs_TabPage4.Text = "Rubrica eSocial"
        '
        'picRubrica
        '
        Me.picRubrica.BackColor = System.Drawing.SystemColors.Control
        Me.picRubrica.BorderStyle = VB6BorderStyleConstants.Solid
        Me.picRubrica.Controls.Add(Me.fraEnviar1)
        Me.picRubrica.Controls.Add(Me.fraIncidi)
        Me.picRubrica.Controls.Add(Me.mskRubrica)
        Me.picRubrica.Controls.Add(Me.mskTipo)
        Me.picRubrica.Controls.Add(Me.mskFator)
        Me.picRubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picRubrica.ForeColor = System.Drawing.SystemColors.Control
        Me.picRubrica.Location = New System.Drawing.Point(4, 4)
        Me.picRubrica.Name = "picRubrica"
        Me.picRubrica.Size = New System.Drawing.Size(894, 407)
        Me.picRubrica.TabIndex = 66
        '
        'fraEnviar1
        '
        Me.fraEnviar1.BackColor = System.Drawing.SystemColors.Menu
        Me.fraEnviar1.Enabled = False
        Me.fraEnviar1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEnviar1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.fraEnviar1.Location = New System.Drawing.Point(612, 40)
        Me.fraEnviar1.Name = "fraEnviar1"
        Me.fraEnviar1.Size = New System.Drawing.Size(204, 49)
        Me.fraEnviar1.TabIndex = 82
        '
        'fraIncidi
        '
        Me.fraIncidi.BackColor = System.Drawing.SystemColors.Control
        Me.fraIncidi.Controls.Add(Me.chkCompoeTetoRemuneratorio)
        Me.fraIncidi.Controls.Add(Me.mskCodIncCPRP)
        Me.fraIncidi.Controls.Add(Me.cboextDecisao)
        Me.fraIncidi.Controls.Add(Me.mskPrevidencia)
        Me.fraIncidi.Controls.Add(Me.mskIRRF)
        Me.fraIncidi.Controls.Add(Me.mskFGTS)
        Me.fraIncidi.Controls.Add(Me.mskSindical)
        Me.fraIncidi.Controls.Add(Me.mskNrProcessoINSS)
        Me.fraIncidi.Controls.Add(Me.mskNrProcessoIRRF)
        Me.fraIncidi.Controls.Add(Me.mskNrProcessoFGTS)
        Me.fraIncidi.Controls.Add(Me.mskNrProcessoSindical)
        Me.fraIncidi.Controls.Add(Me.mskcdSuspensaoINSS)
        Me.fraIncidi.Controls.Add(Me.mskcdSuspensaoIRRF)
        Me.fraIncidi.Controls.Add(Me.lblExtensao)
        Me.fraIncidi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraIncidi.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraIncidi.Location = New System.Drawing.Point(9, 96)
        Me.fraIncidi.Name = "fraIncidi"
        Me.fraIncidi.Size = New System.Drawing.Size(878, 300)
        Me.fraIncidi.TabIndex = 69
        Me.fraIncidi.TabStop = False
        Me.fraIncidi.Text = "Incidência tributária"
        '
        'chkCompoeTetoRemuneratorio
        '
        Me.chkCompoeTetoRemuneratorio.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompoeTetoRemuneratorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompoeTetoRemuneratorio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompoeTetoRemuneratorio.Location = New System.Drawing.Point(192, 120)
        Me.chkCompoeTetoRemuneratorio.Name = "chkCompoeTetoRemuneratorio"
        Me.chkCompoeTetoRemuneratorio.Size = New System.Drawing.Size(348, 18)
        Me.chkCompoeTetoRemuneratorio.TabIndex = 85
        Me.chkCompoeTetoRemuneratorio.Text = "Compõe Teto Remuneratório Específico (art. 37, XI, da CF/1988). "
        Me.chkCompoeTetoRemuneratorio.UseVisualStyleBackColor = False
        '
        'mskCodIncCPRP
        '
        Me.mskCodIncCPRP.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskCodIncCPRP.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskCodIncCPRP.Caption = "Regime Próprio de Previdência Social:"
        Me.mskCodIncCPRP.ConsiderNullAsZero = False
        Me.mskCodIncCPRP.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskCodIncCPRP.DescriptionLength = 50
        Me.mskCodIncCPRP.DisableCaptionDescription = False
        Me.mskCodIncCPRP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodIncCPRP.HelpButton = True
        Me.mskCodIncCPRP.KeyPreview = True
        Me.mskCodIncCPRP.Location = New System.Drawing.Point(1, 95)
        Me.mskCodIncCPRP.Mask = "00"
        Me.mskCodIncCPRP.Name = "mskCodIncCPRP"
        Me.mskCodIncCPRP.Size = New System.Drawing.Size(871, 20)
        Me.mskCodIncCPRP.TabIndex = 84
        '
        'cboextDecisao
        '
        Me.cboextDecisao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboextDecisao.Enabled = False
        Me.cboextDecisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboextDecisao.Location = New System.Drawing.Point(192, 68)
        Me.cboextDecisao.Name = "cboextDecisao"
        Me.cboextDecisao.Size = New System.Drawing.Size(360, 21)
        Me.cboextDecisao.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboextDecisao.TabIndex = 73
        '
        'mskPrevidencia
        '
        Me.mskPrevidencia.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskPrevidencia.Appearance = SUControls.SUMaskAppearance.affect3D
        Me.mskPrevidencia.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskPrevidencia.Caption = "Previdência:"
        Me.mskPrevidencia.ConsiderNullAsZero = False
        Me.mskPrevidencia.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskPrevidencia.DescriptionLength = 50
        Me.mskPrevidencia.DisableCaptionDescription = False
        Me.mskPrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPrevidencia.HelpButton = True
        Me.mskPrevidencia.KeyPreview = True
        Me.mskPrevidencia.Location = New System.Drawing.Point(125, 17)
        Me.mskPrevidencia.Mask = "00"
        Me.mskPrevidencia.Name = "mskPrevidencia"
        Me.mskPrevidencia.Size = New System.Drawing.Size(747, 20)
        Me.mskPrevidencia.TabIndex = 70
        '
        'mskIRRF
        '
        Me.mskIRRF.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskIRRF.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskIRRF.Caption = "IRRF:"
        Me.mskIRRF.ConsiderNullAsZero = False
        Me.mskIRRF.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskIRRF.DescriptionLength = 50
        Me.mskIRRF.DisableCaptionDescription = False
        Me.mskIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskIRRF.HelpButton = True
        Me.mskIRRF.KeyPreview = True
        Me.mskIRRF.Location = New System.Drawing.Point(156, 142)
        Me.mskIRRF.Mask = "####"
        Me.mskIRRF.Name = "mskIRRF"
        Me.mskIRRF.Size = New System.Drawing.Size(716, 20)
        Me.mskIRRF.TabIndex = 74
        '
        'mskFGTS
        '
        Me.mskFGTS.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskFGTS.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskFGTS.Caption = "FGTS:"
        Me.mskFGTS.ConsiderNullAsZero = False
        Me.mskFGTS.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskFGTS.DescriptionLength = 50
        Me.mskFGTS.DisableCaptionDescription = False
        Me.mskFGTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFGTS.HelpButton = True
        Me.mskFGTS.KeyPreview = True
        Me.mskFGTS.Location = New System.Drawing.Point(152, 194)
        Me.mskFGTS.Mask = "00"
        Me.mskFGTS.Name = "mskFGTS"
        Me.mskFGTS.Size = New System.Drawing.Size(720, 20)
        Me.mskFGTS.TabIndex = 77
        '
        'mskSindical
        '
        Me.mskSindical.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskSindical.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskSindical.Caption = "Contribuição Sindical:"
        Me.mskSindical.ConsiderNullAsZero = False
        Me.mskSindical.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskSindical.DescriptionLength = 50
        Me.mskSindical.DisableCaptionDescription = False
        Me.mskSindical.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSindical.HelpButton = True
        Me.mskSindical.KeyPreview = True
        Me.mskSindical.Location = New System.Drawing.Point(80, 246)
        Me.mskSindical.Mask = "00"
        Me.mskSindical.Name = "mskSindical"
        Me.mskSindical.Size = New System.Drawing.Size(792, 20)
        Me.mskSindical.TabIndex = 79
        '
        'mskNrProcessoINSS
        '
        Me.mskNrProcessoINSS.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskNrProcessoINSS.Caption = "Número do Processo:"
        Me.mskNrProcessoINSS.ConsiderNullAsZero = False
        Me.mskNrProcessoINSS.DisableCaptionDescription = False
        Me.mskNrProcessoINSS.Enabled = False
        Me.mskNrProcessoINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrProcessoINSS.HelpButton = True
        Me.mskNrProcessoINSS.KeyPreview = True
        Me.mskNrProcessoINSS.Location = New System.Drawing.Point(80, 42)
        Me.mskNrProcessoINSS.MaxLength = 21
        Me.mskNrProcessoINSS.Name = "mskNrProcessoINSS"
        Me.mskNrProcessoINSS.Size = New System.Drawing.Size(287, 21)
        Me.mskNrProcessoINSS.TabIndex = 71
        '
        'mskNrProcessoIRRF
        '
        Me.mskNrProcessoIRRF.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskNrProcessoIRRF.Caption = "Número do Processo:"
        Me.mskNrProcessoIRRF.ConsiderNullAsZero = False
        Me.mskNrProcessoIRRF.DisableCaptionDescription = False
        Me.mskNrProcessoIRRF.Enabled = False
        Me.mskNrProcessoIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrProcessoIRRF.HelpButton = True
        Me.mskNrProcessoIRRF.KeyPreview = True
        Me.mskNrProcessoIRRF.Location = New System.Drawing.Point(80, 167)
        Me.mskNrProcessoIRRF.MaxLength = 21
        Me.mskNrProcessoIRRF.Name = "mskNrProcessoIRRF"
        Me.mskNrProcessoIRRF.Size = New System.Drawing.Size(287, 21)
        Me.mskNrProcessoIRRF.TabIndex = 75
        '
        'mskNrProcessoFGTS
        '
        Me.mskNrProcessoFGTS.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskNrProcessoFGTS.Caption = "Número do Processo:"
        Me.mskNrProcessoFGTS.ConsiderNullAsZero = False
        Me.mskNrProcessoFGTS.DisableCaptionDescription = False
        Me.mskNrProcessoFGTS.Enabled = False
        Me.mskNrProcessoFGTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrProcessoFGTS.HelpButton = True
        Me.mskNrProcessoFGTS.KeyPreview = True
        Me.mskNrProcessoFGTS.Location = New System.Drawing.Point(80, 219)
        Me.mskNrProcessoFGTS.MaxLength = 21
        Me.mskNrProcessoFGTS.Name = "mskNrProcessoFGTS"
        Me.mskNrProcessoFGTS.Size = New System.Drawing.Size(287, 21)
        Me.mskNrProcessoFGTS.TabIndex = 78
        '
        'mskNrProcessoSindical
        '
        Me.mskNrProcessoSindical.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskNrProcessoSindical.Caption = "Número do Processo:"
        Me.mskNrProcessoSindical.ConsiderNullAsZero = False
        Me.mskNrProcessoSindical.DisableCaptionDescription = False
        Me.mskNrProcessoSindical.Enabled = False
        Me.mskNrProcessoSindical.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrProcessoSindical.HelpButton = True
        Me.mskNrProcessoSindical.KeyPreview = True
        Me.mskNrProcessoSindical.Location = New System.Drawing.Point(80, 271)
        Me.mskNrProcessoSindical.MaxLength = 21
        Me.mskNrProcessoSindical.Name = "mskNrProcessoSindical"
        Me.mskNrProcessoSindical.Size = New System.Drawing.Size(287, 21)
        Me.mskNrProcessoSindical.TabIndex = 80
        '
        'mskcdSuspensaoINSS
        '
        Me.mskcdSuspensaoINSS.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskcdSuspensaoINSS.Caption = "Código da Suspensão:"
        Me.mskcdSuspensaoINSS.ConsiderNullAsZero = False
        Me.mskcdSuspensaoINSS.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskcdSuspensaoINSS.DisableCaptionDescription = False
        Me.mskcdSuspensaoINSS.Enabled = False
        Me.mskcdSuspensaoINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdSuspensaoINSS.HelpButton = True
        Me.mskcdSuspensaoINSS.KeyPreview = True
        Me.mskcdSuspensaoINSS.Location = New System.Drawing.Point(385, 41)
        Me.mskcdSuspensaoINSS.Mask = "#############0"
        Me.mskcdSuspensaoINSS.Name = "mskcdSuspensaoINSS"
        Me.mskcdSuspensaoINSS.Size = New System.Drawing.Size(291, 21)
        Me.mskcdSuspensaoINSS.TabIndex = 72
        '
        'mskcdSuspensaoIRRF
        '
        Me.mskcdSuspensaoIRRF.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskcdSuspensaoIRRF.Caption = "Código da Suspensão:"
        Me.mskcdSuspensaoIRRF.ConsiderNullAsZero = False
        Me.mskcdSuspensaoIRRF.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskcdSuspensaoIRRF.DisableCaptionDescription = False
        Me.mskcdSuspensaoIRRF.Enabled = False
        Me.mskcdSuspensaoIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdSuspensaoIRRF.HelpButton = True
        Me.mskcdSuspensaoIRRF.KeyPreview = True
        Me.mskcdSuspensaoIRRF.Location = New System.Drawing.Point(385, 167)
        Me.mskcdSuspensaoIRRF.Mask = "#############0"
        Me.mskcdSuspensaoIRRF.Name = "mskcdSuspensaoIRRF"
        Me.mskcdSuspensaoIRRF.Size = New System.Drawing.Size(291, 21)
        Me.mskcdSuspensaoIRRF.TabIndex = 76
        '
        'lblExtensao
        '
        Me.lblExtensao.AutoSize = True
        Me.lblExtensao.BackColor = System.Drawing.SystemColors.Menu
        Me.lblExtensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExtensao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExtensao.Location = New System.Drawing.Point(24, 72)
        Me.lblExtensao.Name = "lblExtensao"
        Me.lblExtensao.Size = New System.Drawing.Size(162, 13)
        Me.lblExtensao.TabIndex = 83
        Me.lblExtensao.Text = "Extensão da Decisão/Sentença:"
        '
        'mskRubrica
        '
        Me.mskRubrica.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskRubrica.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskRubrica.Caption = "Natureza da Rubrica:"
        Me.mskRubrica.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskRubrica.DescriptionLength = 50
        Me.mskRubrica.DisableCaptionDescription = False
        Me.mskRubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskRubrica.HelpButton = True
        Me.mskRubrica.KeyPreview = True
        Me.mskRubrica.Location = New System.Drawing.Point(34, 17)
        Me.mskRubrica.Mask = "###0"
        Me.mskRubrica.Name = "mskRubrica"
        Me.mskRubrica.Size = New System.Drawing.Size(727, 20)
        Me.mskRubrica.TabIndex = 67
        '
        'mskTipo
        '
        Me.mskTipo.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskTipo.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskTipo.Caption = "Tipo:"
        Me.mskTipo.ConsiderNullAsZero = False
        Me.mskTipo.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskTipo.DescriptionLength = 20
        Me.mskTipo.DisableCaptionDescription = False
        Me.mskTipo.Enabled = False
        Me.mskTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTipo.KeyPreview = True
        Me.mskTipo.Location = New System.Drawing.Point(114, 44)
        Me.mskTipo.Mask = "#"
        Me.mskTipo.Name = "mskTipo"
        Me.mskTipo.Size = New System.Drawing.Size(298, 20)
        Me.mskTipo.TabIndex = 68
        '
        'mskFator
        '
        Me.mskFator.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskFator.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskFator.Caption = "Fator:"
        Me.mskFator.ConsiderNullAsZero = False
        Me.mskFator.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskFator.DisableCaptionDescription = False
        Me.mskFator.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFator.KeyPreview = True
        Me.mskFator.Location = New System.Drawing.Point(110, 68)
        Me.mskFator.Mask = "####0,00"
        Me.mskFator.Name = "mskFator"
        Me.mskFator.Size = New System.Drawing.Size(98, 20)
        Me.mskFator.TabIndex = 69
        Me.ToolTip1.SetToolTip(Me.mskFator, "Informar o fator, percentual, etc, da rubrica, quando necessário. Exs: Adicional " &
                "de Horas Extras 50%: Fator = 50.")
        '
        'txtDsAbreviada
        '
        Me.txtDsAbreviada.Caption = "Descrição abreviada:"
        Me.txtDsAbreviada.ConsiderNullAsZero = False
        Me.txtDsAbreviada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsAbreviada.KeyPreview = True
        Me.txtDsAbreviada.Location = New System.Drawing.Point(29, 84)
        Me.txtDsAbreviada.MaxLength = 25
        Me.txtDsAbreviada.Name = "txtDsAbreviada"
        Me.txtDsAbreviada.Size = New System.Drawing.Size(299, 20)
        Me.txtDsAbreviada.TabIndex = 3
        '
        'cmdProximoVerba
        '
        Me.cmdProximoVerba.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoVerba.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoVerba.Image = CType(resources.GetObject("cmdProximoVerba.Image"), System.Drawing.Image)
        Me.cmdProximoVerba.Location = New System.Drawing.Point(231, 40)
        Me.cmdProximoVerba.Name = "cmdProximoVerba"
        Me.cmdProximoVerba.Picture = CType(resources.GetObject("cmdProximoVerba.Picture"), System.Drawing.Image)
        Me.cmdProximoVerba.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoVerba.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoVerba.TabIndex = 7
        Me.cmdProximoVerba.TabStop = False
        Me.cmdProximoVerba.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoVerba.UseVisualStyleBackColor = False
        '
        'cmdVerbaAnterior
        '
        Me.cmdVerbaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdVerbaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdVerbaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVerbaAnterior.Image = CType(resources.GetObject("cmdVerbaAnterior.Image"), System.Drawing.Image)
        Me.cmdVerbaAnterior.Location = New System.Drawing.Point(215, 40)
        Me.cmdVerbaAnterior.Name = "cmdVerbaAnterior"
        Me.cmdVerbaAnterior.Picture = CType(resources.GetObject("cmdVerbaAnterior.Picture"), System.Drawing.Image)
        Me.cmdVerbaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdVerbaAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdVerbaAnterior.TabIndex = 6
        Me.cmdVerbaAnterior.TabStop = False
        Me.cmdVerbaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdVerbaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroVerba
        '
        Me.cmdPrimeiroVerba.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroVerba.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroVerba.Image = CType(resources.GetObject("cmdPrimeiroVerba.Image"), System.Drawing.Image)
        Me.cmdPrimeiroVerba.Location = New System.Drawing.Point(199, 40)
        Me.cmdPrimeiroVerba.Name = "cmdPrimeiroVerba"
        Me.cmdPrimeiroVerba.Picture = CType(resources.GetObject("cmdPrimeiroVerba.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroVerba.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroVerba.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroVerba.TabIndex = 5
        Me.cmdPrimeiroVerba.TabStop = False
        Me.cmdPrimeiroVerba.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroVerba.UseVisualStyleBackColor = False
        '
        'cmdUltimoVerba
        '
        Me.cmdUltimoVerba.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoVerba.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoVerba.Image = CType(resources.GetObject("cmdUltimoVerba.Image"), System.Drawing.Image)
        Me.cmdUltimoVerba.Location = New System.Drawing.Point(248, 40)
        Me.cmdUltimoVerba.Name = "cmdUltimoVerba"
        Me.cmdUltimoVerba.Picture = CType(resources.GetObject("cmdUltimoVerba.Picture"), System.Drawing.Image)
        Me.cmdUltimoVerba.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoVerba.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoVerba.TabIndex = 8
        Me.cmdUltimoVerba.TabStop = False
        Me.cmdUltimoVerba.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoVerba.UseVisualStyleBackColor = False
        '
        'mskcdVerba
        '
        Me.mskcdVerba.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskcdVerba.Caption = "Código:"
        Me.mskcdVerba.ConsiderNullAsZero = False
        Me.mskcdVerba.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskcdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba.HelpButton = True
        Me.mskcdVerba.KeyPreview = True
        Me.mskcdVerba.Location = New System.Drawing.Point(97, 40)
        Me.mskcdVerba.Mask = "####"
        Me.mskcdVerba.Name = "mskcdVerba"
        Me.mskcdVerba.Scrollbars = SUControls.SUMaskScrollbars.uwHorizontal
        Me.mskcdVerba.Size = New System.Drawing.Size(102, 20)
        Me.mskcdVerba.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(918, 39)
        Me.sbbButtonBar.TabIndex = 26
        '
        'txtdsVerba
        '
        Me.txtdsVerba.Caption = "Descrição:"
        Me.txtdsVerba.ConsiderNullAsZero = False
        Me.txtdsVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsVerba.KeyPreview = True
        Me.txtdsVerba.Location = New System.Drawing.Point(81, 62)
        Me.txtdsVerba.MaxLength = 50
        Me.txtdsVerba.Name = "txtdsVerba"
        Me.txtdsVerba.Size = New System.Drawing.Size(426, 20)
        Me.txtdsVerba.TabIndex = 2
        '
        'cboClassificacao
        '
        Me.cboClassificacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassificacao.Location = New System.Drawing.Point(524, 42)
        Me.cboClassificacao.Name = "cboClassificacao"
        Me.cboClassificacao.Size = New System.Drawing.Size(88, 21)
        Me.cboClassificacao.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboClassificacao.TabIndex = 1
        Me.cboClassificacao.TabStop = False
        '
        'cmdAtoLegal
        '
        Me.cmdAtoLegal.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAtoLegal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAtoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtoLegal.Image = CType(resources.GetObject("cmdAtoLegal.Image"), System.Drawing.Image)
        Me.cmdAtoLegal.Location = New System.Drawing.Point(746, 62)
        Me.cmdAtoLegal.Name = "cmdAtoLegal"
        Me.cmdAtoLegal.Picture = CType(resources.GetObject("cmdAtoLegal.Picture"), System.Drawing.Image)
        Me.cmdAtoLegal.Size = New System.Drawing.Size(136, 24)
        Me.cmdAtoLegal.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAtoLegal.TabIndex = 3
        Me.cmdAtoLegal.Text = "&Ato Legal de Tabela"
        Me.cmdAtoLegal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAtoLegal.UseVisualStyleBackColor = False
        '
        'lblSequencia
        '
        Me.lblSequencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSequencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSequencia.Location = New System.Drawing.Point(472, 46)
        Me.lblSequencia.Name = "lblSequencia"
        Me.lblSequencia.Size = New System.Drawing.Size(27, 15)
        Me.lblSequencia.TabIndex = 27
        Me.lblSequencia.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.BackStyle = VB6BackStyleConstants.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(356, 45)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(114, 13)
        Me.Label12.TabIndex = 33
        Me.Label12.Text = "Sequência de Cálculo:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmVerba
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(918, 567)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.fraImpressao)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.txtDsAbreviada)
        Me.Controls.Add(Me.cmdProximoVerba)
        Me.Controls.Add(Me.cmdVerbaAnterior)
        Me.Controls.Add(Me.cmdPrimeiroVerba)
        Me.Controls.Add(Me.cmdUltimoVerba)
        Me.Controls.Add(Me.mskcdVerba)
        Me.Controls.Add(Me.txtdsVerba)
        Me.Controls.Add(Me.cboClassificacao)
        Me.Controls.Add(Me.cmdAtoLegal)
        Me.Controls.Add(Me.lblSequencia)
        Me.Controls.Add(Me.Label12)
        Me.HelpContextID = 151000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(83, 45)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmVerba"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuTabelasV"
        Me.Text = "Verba"
        Me.fraImpressao.ResumeLayout(False)
        Me.Frame3D2.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        Me.Frame3D3.ResumeLayout(False)
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picDefinicao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picDefinicao.ResumeLayout(False)
        Me.picDefinicao.PerformLayout()
        CType(Me.txtTraduz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskFormula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picProcesso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picProcesso.ResumeLayout(False)
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.picIncidencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picIncidencia.ResumeLayout(False)
        Me.picTabs_TabPage3.ResumeLayout(False)
        CType(Me.picProporcional, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picProporcional.ResumeLayout(False)
        Me.picProporcional.PerformLayout()
        Me.FraFaltas.ResumeLayout(False)
        CType(Me.trgFaltas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraAfastamentos.ResumeLayout(False)
        CType(Me.trgAfastamentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgProporcional, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage4.ResumeLayout(False)
        CType(Me.picRubrica, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picRubrica.ResumeLayout(False)
        Me.fraIncidi.ResumeLayout(False)
        Me.fraIncidi.PerformLayout()
        CType(Me.mskCodIncCPRP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPrevidencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskIRRF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskFGTS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSindical, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrProcessoINSS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrProcessoIRRF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrProcessoFGTS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrProcessoSindical, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdSuspensaoINSS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdSuspensaoIRRF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskRubrica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTipo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskFator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsAbreviada, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsVerba, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
