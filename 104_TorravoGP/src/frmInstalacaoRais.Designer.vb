Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstalacaoRais
    Inherits Torravo.GP.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.picPrincipal = New SUControls.SUTab()
        Me.picPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.panPagina1 = New SUControls.SUPictureBox()
        Me.SuTabAssist4 = New SUControls.SUTabAssist()
        Me.cboPonto = New SUControls.SUComboBox()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.mskCdIndice = New SUControls.SUMask()
        Me.chkInParticipaPAT = New SUControls.SUCheckBox()
        Me.mskAnoBase = New SUControls.SUMask()
        Me.cboMeses = New SUControls.SUComboBox()
        Me.msknrProprietarios = New SUControls.SUMask()
        Me.frmRecibo = New SUControls.SUFrame()
        Me.optEmpresa = New SUControls.SUOptionButton()
        Me.optResponsavel = New SUControls.SUOptionButton()
        Me.Label1 = New SUControls.SULabel()
        Me.lblMesBase = New SUControls.SULabel()
        Me.picPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.panPagina2 = New SUControls.SUPictureBox()
        Me.SuTabAssist1 = New SUControls.SUTabAssist()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.lblmsgAgrupada = New SUControls.SULabel()
        Me.picPrincipal_TabPage2 = New System.Windows.Forms.TabPage()
        Me.panPagina3 = New SUControls.SUPictureBox()
        Me.SuTabAssist2 = New SUControls.SUTabAssist()
        Me.tgrPercentual = New SUControls.SUGrid()
        Me.picPrincipal_TabPage3 = New System.Windows.Forms.TabPage()
        Me.panPagina4 = New SUControls.SUPictureBox()
        Me.Frame4 = New SUControls.SUFrame()
        Me.SuTabAssist3 = New SUControls.SUTabAssist()
        Me.mskValorConfederativa = New SUControls.SUMask()
        Me.mskNrCGCConfederativa = New SUControls.SUMask()
        Me.Frame3 = New SUControls.SUFrame()
        Me.mskValorAssistencial = New SUControls.SUMask()
        Me.mskNrCGCAssistencial = New SUControls.SUMask()
        Me.Frame2 = New SUControls.SUFrame()
        Me.mskValorSindical = New SUControls.SUMask()
        Me.mskNrCGCSindical = New SUControls.SUMask()
        Me.Frame1 = New SUControls.SUFrame()
        Me.mskValorAssociativa = New SUControls.SUMask()
        Me.mskNrCGCAssociativa = New SUControls.SUMask()
        Me.Frame6 = New SUControls.SUFrame()
        Me.mskCNPJCentralizadora = New SUControls.SUMask()
        Me.picPrincipal_TabPage4 = New System.Windows.Forms.TabPage()
        Me.panPagina5 = New SUControls.SUPictureBox()
        Me.Frame5 = New SUControls.SUFrame()
        Me.TrgAssociativa = New SUControls.SUGrid()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal.SuspendLayout()
        Me.picPrincipal_TabPage0.SuspendLayout()
        CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina1.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskCdIndice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAnoBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrProprietarios, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmRecibo.SuspendLayout()
        Me.picPrincipal_TabPage1.SuspendLayout()
        CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina2.SuspendLayout()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage2.SuspendLayout()
        CType(Me.panPagina3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina3.SuspendLayout()
        CType(Me.tgrPercentual, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage3.SuspendLayout()
        CType(Me.panPagina4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina4.SuspendLayout()
        Me.Frame4.SuspendLayout()
        CType(Me.mskValorConfederativa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCGCConfederativa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.mskValorAssistencial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCGCAssistencial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.mskValorSindical, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCGCSindical, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.mskValorAssociativa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrCGCAssociativa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame6.SuspendLayout()
        CType(Me.mskCNPJCentralizadora, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage4.SuspendLayout()
        CType(Me.panPagina5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina5.SuspendLayout()
        Me.Frame5.SuspendLayout()
        CType(Me.TrgAssociativa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(583, 39)
        Me.sbbButtonBar.TabIndex = 31
        '
        'picPrincipal
        '
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage0)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage1)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage2)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage3)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage4)
        Me.picPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal.ItemSize = New System.Drawing.Size(62, 20)
        Me.picPrincipal.Location = New System.Drawing.Point(8, 40)
        Me.picPrincipal.Multiline = True
        Me.picPrincipal.Name = "picPrincipal"
        Me.picPrincipal.SelectedIndex = 0
        Me.picPrincipal.ShowToolTips = True
        Me.picPrincipal.Size = New System.Drawing.Size(566, 301)
        Me.picPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picPrincipal.Tab = CType(0, Short)
        Me.picPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picPrincipal.TabIndex = 32
        Me.picPrincipal.TabMaxWidth = 0.0!
        Me.picPrincipal.TabStop = False
        '
        'picPrincipal_TabPage0
        '
        Me.picPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage0.Controls.Add(Me.panPagina1)
        Me.picPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage0.Name = "picPrincipal_TabPage0"
        Me.picPrincipal_TabPage0.Size = New System.Drawing.Size(558, 273)
        Me.picPrincipal_TabPage0.TabIndex = 0
        Me.picPrincipal_TabPage0.Text = "Dados Gerais"
        '
        'panPagina1
        '
        Me.panPagina1.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina1.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.panPagina1.Controls.Add(Me.SuTabAssist4)
        Me.panPagina1.Controls.Add(Me.cboPonto)
        Me.panPagina1.Controls.Add(Me.Frame3D1)
        Me.panPagina1.Controls.Add(Me.mskAnoBase)
        Me.panPagina1.Controls.Add(Me.cboMeses)
        Me.panPagina1.Controls.Add(Me.msknrProprietarios)
        Me.panPagina1.Controls.Add(Me.frmRecibo)
        Me.panPagina1.Controls.Add(Me.Label1)
        Me.panPagina1.Controls.Add(Me.lblMesBase)
        Me.panPagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina1.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina1.Location = New System.Drawing.Point(4, 4)
        Me.panPagina1.Name = "panPagina1"
        Me.panPagina1.Size = New System.Drawing.Size(556, 275)
        Me.panPagina1.TabIndex = 1
        '
        'SuTabAssist4
        '
        Me.SuTabAssist4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist4.Location = New System.Drawing.Point(381, 46)
        Me.SuTabAssist4.Name = "SuTabAssist4"
        Me.SuTabAssist4.Size = New System.Drawing.Size(73, 13)
        Me.SuTabAssist4.TabIndex = 9
        Me.SuTabAssist4.TabObject = "picPrincipal"
        Me.SuTabAssist4.TabPage = CType(0, Short)
        '
        'cboPonto
        '
        Me.cboPonto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPonto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPonto.Location = New System.Drawing.Point(206, 92)
        Me.cboPonto.Name = "cboPonto"
        Me.cboPonto.Size = New System.Drawing.Size(336, 21)
        Me.cboPonto.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboPonto.TabIndex = 4
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.mskCdIndice)
        Me.Frame3D1.Controls.Add(Me.chkInParticipaPAT)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(10, 184)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(533, 84)
        Me.Frame3D1.TabIndex = 7
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Programa de Alimentação do Trabalhador - PAT"
        '
        'mskCdIndice
        '
        Me.mskCdIndice.Caption = "Indicador Econômico para Salário Mínimo:"
        Me.mskCdIndice.ConsiderNullAsZero = False
        Me.mskCdIndice.DataType = SUControls.SUMaskDataType.SUMaskData_Int
        Me.mskCdIndice.DescriptionLength = 20
        Me.mskCdIndice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdIndice.HelpButton = True
        Me.mskCdIndice.KeyPreview = True
        Me.mskCdIndice.Location = New System.Drawing.Point(25, 45)
        Me.mskCdIndice.Mask = "###"
        Me.mskCdIndice.Name = "mskCdIndice"
        Me.mskCdIndice.Scrollbars = SUControls.SUMaskScrollbars.SUVertical
        Me.mskCdIndice.Size = New System.Drawing.Size(494, 20)
        Me.mskCdIndice.TabIndex = 8
        '
        'chkInParticipaPAT
        '
        Me.chkInParticipaPAT.BackColor = System.Drawing.SystemColors.Control
        Me.chkInParticipaPAT.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInParticipaPAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInParticipaPAT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInParticipaPAT.Location = New System.Drawing.Point(171, 24)
        Me.chkInParticipaPAT.Name = "chkInParticipaPAT"
        Me.chkInParticipaPAT.Size = New System.Drawing.Size(77, 18)
        Me.chkInParticipaPAT.TabIndex = 7
        Me.chkInParticipaPAT.Text = "Par&ticipa:"
        Me.chkInParticipaPAT.UseVisualStyleBackColor = False
        '
        'mskAnoBase
        '
        Me.mskAnoBase.Caption = "Ano Base:"
        Me.mskAnoBase.ConsiderNullAsZero = False
        Me.mskAnoBase.DataType = SUControls.SUMaskDataType.SUMaskData_Int
        Me.mskAnoBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAnoBase.KeyPreview = True
        Me.mskAnoBase.Location = New System.Drawing.Point(146, 13)
        Me.mskAnoBase.Mask = "####"
        Me.mskAnoBase.Name = "mskAnoBase"
        Me.mskAnoBase.Scrollbars = SUControls.SUMaskScrollbars.SUVertical
        Me.mskAnoBase.Size = New System.Drawing.Size(101, 20)
        Me.mskAnoBase.TabIndex = 1
        '
        'cboMeses
        '
        Me.cboMeses.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMeses.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMeses.Location = New System.Drawing.Point(206, 38)
        Me.cboMeses.Name = "cboMeses"
        Me.cboMeses.Size = New System.Drawing.Size(89, 21)
        Me.cboMeses.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboMeses.TabIndex = 2
        '
        'msknrProprietarios
        '
        Me.msknrProprietarios.Caption = "Número de Proprietários:"
        Me.msknrProprietarios.ConsiderNullAsZero = False
        Me.msknrProprietarios.DataType = SUControls.SUMaskDataType.SUMaskData_Int
        Me.msknrProprietarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrProprietarios.KeyPreview = True
        Me.msknrProprietarios.Location = New System.Drawing.Point(82, 67)
        Me.msknrProprietarios.Mask = "####"
        Me.msknrProprietarios.Name = "msknrProprietarios"
        Me.msknrProprietarios.Scrollbars = SUControls.SUMaskScrollbars.SUVertical
        Me.msknrProprietarios.Size = New System.Drawing.Size(155, 20)
        Me.msknrProprietarios.TabIndex = 3
        '
        'frmRecibo
        '
        Me.frmRecibo.BackColor = System.Drawing.SystemColors.Control
        Me.frmRecibo.Controls.Add(Me.optEmpresa)
        Me.frmRecibo.Controls.Add(Me.optResponsavel)
        Me.frmRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmRecibo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmRecibo.Location = New System.Drawing.Point(10, 124)
        Me.frmRecibo.Name = "frmRecibo"
        Me.frmRecibo.Size = New System.Drawing.Size(531, 49)
        Me.frmRecibo.TabIndex = 5
        Me.frmRecibo.TabStop = False
        Me.frmRecibo.Text = "Endereço do Recibo "
        '
        'optEmpresa
        '
        Me.optEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.optEmpresa.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEmpresa.Location = New System.Drawing.Point(88, 20)
        Me.optEmpresa.Name = "optEmpresa"
        Me.optEmpresa.Size = New System.Drawing.Size(90, 18)
        Me.optEmpresa.TabIndex = 5
        Me.optEmpresa.TabStop = True
        Me.optEmpresa.Text = "E&mpresa"
        Me.optEmpresa.UseVisualStyleBackColor = False
        '
        'optResponsavel
        '
        Me.optResponsavel.BackColor = System.Drawing.SystemColors.Control
        Me.optResponsavel.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optResponsavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optResponsavel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optResponsavel.Location = New System.Drawing.Point(212, 20)
        Me.optResponsavel.Name = "optResponsavel"
        Me.optResponsavel.Size = New System.Drawing.Size(139, 18)
        Me.optResponsavel.TabIndex = 6
        Me.optResponsavel.TabStop = True
        Me.optResponsavel.Text = "&Responsável"
        Me.optResponsavel.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(4, 96)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(201, 13)
        Me.Label1.TabIndex = 43
        Me.Label1.Text = "Tipo de Sistema de Controle de Ponto:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMesBase
        '
        Me.lblMesBase.BackColor = System.Drawing.SystemColors.Control
        Me.lblMesBase.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.lblMesBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesBase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesBase.Location = New System.Drawing.Point(76, 43)
        Me.lblMesBase.Name = "lblMesBase"
        Me.lblMesBase.Size = New System.Drawing.Size(129, 13)
        Me.lblMesBase.TabIndex = 29
        Me.lblMesBase.Text = "Mês da Data Base:"
        Me.lblMesBase.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picPrincipal_TabPage1
        '
        Me.picPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage1.Controls.Add(Me.panPagina2)
        Me.picPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage1.Name = "picPrincipal_TabPage1"
        Me.picPrincipal_TabPage1.Size = New System.Drawing.Size(558, 273)
        Me.picPrincipal_TabPage1.TabIndex = 1
        Me.picPrincipal_TabPage1.Text = "Empresas Agrupadas"
        '
        'panPagina2
        '
        Me.panPagina2.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina2.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.panPagina2.Controls.Add(Me.SuTabAssist1)
        Me.panPagina2.Controls.Add(Me.tgrnrCampo)
        Me.panPagina2.Controls.Add(Me.lblmsgAgrupada)
        Me.panPagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina2.Location = New System.Drawing.Point(4, 4)
        Me.panPagina2.Name = "panPagina2"
        Me.panPagina2.Size = New System.Drawing.Size(556, 267)
        Me.panPagina2.TabIndex = 10
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(441, 251)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(73, 13)
        Me.SuTabAssist1.TabIndex = 11
        Me.SuTabAssist1.TabObject = "picPrincipal"
        Me.SuTabAssist1.TabPage = CType(1, Short)
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.SUGridAlign_Center
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.SUDataInt
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Empresa"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 4
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.SUGridNoScrollBar
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "A"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.SUGridVListCombo
        SUGridColumn1.Width = 12
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.SUGridAlign_Left
        SUGridColumn10.Field = "nmEmpresa"
        SUGridColumn10.Header = "Razão Social"
        SUGridColumn10.Length = 0
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.SUGridNoScrollBar
        SUGridVListItem4.Data = "A"
        SUGridVListItem4.Text = "A"
        SUGridColumn10.VList.Add(SUGridVListItem4)
        SUGridColumn10.VListDefault = 1
        SUGridColumn10.VListStyle = SUControls.SUGridVListStyle.SUGridVListCombo
        SUGridColumn10.Width = 46
        SUGridColumn10.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn10)
        Me.tgrnrCampo.Layouts.Add(SUGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.SUGridBeforeCurrentLine
        Me.tgrnrCampo.Location = New System.Drawing.Point(8, 8)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.RemoveEmptyRowOnExit = True
        Me.tgrnrCampo.Size = New System.Drawing.Size(541, 250)
        Me.tgrnrCampo.TabIndex = 10
        '
        'lblmsgAgrupada
        '
        Me.lblmsgAgrupada.BackColor = System.Drawing.SystemColors.Control
        Me.lblmsgAgrupada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmsgAgrupada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmsgAgrupada.Location = New System.Drawing.Point(70, 245)
        Me.lblmsgAgrupada.Name = "lblmsgAgrupada"
        Me.lblmsgAgrupada.Size = New System.Drawing.Size(396, 13)
        Me.lblmsgAgrupada.TabIndex = 25
        '
        'picPrincipal_TabPage2
        '
        Me.picPrincipal_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage2.Controls.Add(Me.panPagina3)
        Me.picPrincipal_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage2.Name = "picPrincipal_TabPage2"
        Me.picPrincipal_TabPage2.Size = New System.Drawing.Size(558, 273)
        Me.picPrincipal_TabPage2.TabIndex = 2
        Me.picPrincipal_TabPage2.Text = "Percentuais"
        '
        'panPagina3
        '
        Me.panPagina3.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina3.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.panPagina3.Controls.Add(Me.SuTabAssist2)
        Me.panPagina3.Controls.Add(Me.tgrPercentual)
        Me.panPagina3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina3.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina3.Location = New System.Drawing.Point(4, 4)
        Me.panPagina3.Name = "panPagina3"
        Me.panPagina3.Size = New System.Drawing.Size(556, 268)
        Me.panPagina3.TabIndex = 12
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(449, 252)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(73, 13)
        Me.SuTabAssist2.TabIndex = 13
        Me.SuTabAssist2.TabObject = "picPrincipal"
        Me.SuTabAssist2.TabPage = CType(2, Short)
        '
        'tgrPercentual
        '
        Me.tgrPercentual.AutoRedraw = True
        Me.tgrPercentual.Editable = True
        Me.tgrPercentual.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrPercentual.KeyPreview = True
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.SUGridAlign_Center
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.SUDataInt
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Filial"
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = True
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "##0"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.SUGridNoScrollBar
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.SUGridVListCombo
        SUGridColumn2.Width = 9
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.SUGridAlign_Left
        SUGridColumn3.Header = "Nome"
        SUGridColumn3.Length = 0
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.SUGridNoScrollBar
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.SUGridVListCombo
        SUGridColumn3.Width = 26
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.SUDataInt
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Serviço Próprio"
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "###"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.SUGridNoScrollBar
        SUGridColumn4.VListStyle = SUControls.SUGridVListStyle.SUGridVListCombo
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.SUDataInt
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Adm. de Cozinha"
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "###"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.SUGridNoScrollBar
        SUGridColumn5.VListStyle = SUControls.SUGridVListStyle.SUGridVListCombo
        SUGridColumn5.Width = 23
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.SUDataInt
        SUGridColumn6.Editable = True
        SUGridColumn6.Header = "Ref. do Convênio"
        SUGridColumn6.Length = 0
        SUGridColumn6.Mask = "###"
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.SUGridNoScrollBar
        SUGridColumn6.VListStyle = SUControls.SUGridVListStyle.SUGridVListCombo
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.SUDataInt
        SUGridColumn7.Editable = True
        SUGridColumn7.Header = "Ref. Transportada"
        SUGridColumn7.Length = 0
        SUGridColumn7.Mask = "###"
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.SUGridNoScrollBar
        SUGridColumn7.VListStyle = SUControls.SUGridVListStyle.SUGridVListCombo
        SUGridColumn7.Width = 23
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.DataType = SUControls.SUGridColumnDataType.SUDataInt
        SUGridColumn8.Editable = True
        SUGridColumn8.Header = "Cesta de Alimento"
        SUGridColumn8.Length = 0
        SUGridColumn8.Mask = "###"
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.SUGridNoScrollBar
        SUGridColumn8.VListStyle = SUControls.SUGridVListStyle.SUGridVListCombo
        SUGridColumn8.Width = 17
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.SUDataInt
        SUGridColumn9.Editable = True
        SUGridColumn9.Header = "Convênio de Alim."
        SUGridColumn9.Length = 0
        SUGridColumn9.Mask = "###"
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.SUGridNoScrollBar
        SUGridColumn9.VListStyle = SUControls.SUGridVListStyle.SUGridVListCombo
        SUGridColumn9.Width = 16
        SUGridColumn9.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn2)
        SUGridLayout2.Columns.Add(SUGridColumn3)
        SUGridLayout2.Columns.Add(SUGridColumn4)
        SUGridLayout2.Columns.Add(SUGridColumn5)
        SUGridLayout2.Columns.Add(SUGridColumn6)
        SUGridLayout2.Columns.Add(SUGridColumn7)
        SUGridLayout2.Columns.Add(SUGridColumn8)
        SUGridLayout2.Columns.Add(SUGridColumn9)
        Me.tgrPercentual.Layouts.Add(SUGridLayout2)
        Me.tgrPercentual.LineInsertType = SUControls.SUGridLineInsertType.SUGridBeforeCurrentLine
        Me.tgrPercentual.Location = New System.Drawing.Point(6, 7)
        Me.tgrPercentual.Name = "tgrPercentual"
        Me.tgrPercentual.Size = New System.Drawing.Size(543, 250)
        Me.tgrPercentual.TabIndex = 12
        '
        'picPrincipal_TabPage3
        '
        Me.picPrincipal_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage3.Controls.Add(Me.panPagina4)
        Me.picPrincipal_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage3.Name = "picPrincipal_TabPage3"
        Me.picPrincipal_TabPage3.Size = New System.Drawing.Size(558, 273)
        Me.picPrincipal_TabPage3.TabIndex = 3
        Me.picPrincipal_TabPage3.Text = "Sindicato Patronal"
        '
        'panPagina4
        '
        Me.panPagina4.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina4.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.panPagina4.Controls.Add(Me.Frame4)
        Me.panPagina4.Controls.Add(Me.Frame3)
        Me.panPagina4.Controls.Add(Me.Frame2)
        Me.panPagina4.Controls.Add(Me.Frame1)
        Me.panPagina4.Controls.Add(Me.Frame6)
        Me.panPagina4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina4.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina4.Location = New System.Drawing.Point(4, 4)
        Me.panPagina4.Name = "panPagina4"
        Me.panPagina4.Size = New System.Drawing.Size(556, 267)
        Me.panPagina4.TabIndex = 34
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.SuTabAssist3)
        Me.Frame4.Controls.Add(Me.mskValorConfederativa)
        Me.Frame4.Controls.Add(Me.mskNrCGCConfederativa)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(14, 211)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(531, 49)
        Me.Frame4.TabIndex = 22
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Contribuição Confederativa"
        '
        'SuTabAssist3
        '
        Me.SuTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist3.Location = New System.Drawing.Point(250, 30)
        Me.SuTabAssist3.Name = "SuTabAssist3"
        Me.SuTabAssist3.Size = New System.Drawing.Size(73, 13)
        Me.SuTabAssist3.TabIndex = 24
        Me.SuTabAssist3.TabObject = "picPrincipal"
        Me.SuTabAssist3.TabPage = CType(3, Short)
        '
        'mskValorConfederativa
        '
        Me.mskValorConfederativa.Alignment = SUControls.SUMaskAlignment.SUMaskAlign_Right
        Me.mskValorConfederativa.Caption = "Valor:"
        Me.mskValorConfederativa.ConsiderNullAsZero = False
        Me.mskValorConfederativa.DataType = SUControls.SUMaskDataType.SUMaskData_Int
        Me.mskValorConfederativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskValorConfederativa.KeyPreview = True
        Me.mskValorConfederativa.Location = New System.Drawing.Point(329, 18)
        Me.mskValorConfederativa.Mask = "#####0,00"
        Me.mskValorConfederativa.Name = "mskValorConfederativa"
        Me.mskValorConfederativa.Size = New System.Drawing.Size(160, 20)
        Me.mskValorConfederativa.TabIndex = 23
        Me.mskValorConfederativa.ThousandDelimiter = True
        '
        'mskNrCGCConfederativa
        '
        Me.mskNrCGCConfederativa.Alignment = SUControls.SUMaskAlignment.SUMaskAlign_Right
        Me.mskNrCGCConfederativa.Caption = "Número do CNPJ:"
        Me.mskNrCGCConfederativa.ConsiderNullAsZero = False
        Me.mskNrCGCConfederativa.DataType = SUControls.SUMaskDataType.SUMaskData_Int
        Me.mskNrCGCConfederativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCGCConfederativa.KeyPreview = True
        Me.mskNrCGCConfederativa.Location = New System.Drawing.Point(12, 18)
        Me.mskNrCGCConfederativa.Mask = "00000000/0000-00"
        Me.mskNrCGCConfederativa.Name = "mskNrCGCConfederativa"
        Me.mskNrCGCConfederativa.Scrollbars = SUControls.SUMaskScrollbars.SUVertical
        Me.mskNrCGCConfederativa.Size = New System.Drawing.Size(219, 20)
        Me.mskNrCGCConfederativa.TabIndex = 22
        Me.mskNrCGCConfederativa.ThousandDelimiter = True
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.mskValorAssistencial)
        Me.Frame3.Controls.Add(Me.mskNrCGCAssistencial)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(14, 159)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(531, 49)
        Me.Frame3.TabIndex = 20
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Contribuição Assistencial"
        '
        'mskValorAssistencial
        '
        Me.mskValorAssistencial.Alignment = SUControls.SUMaskAlignment.SUMaskAlign_Right
        Me.mskValorAssistencial.Caption = "Valor:"
        Me.mskValorAssistencial.ConsiderNullAsZero = False
        Me.mskValorAssistencial.DataType = SUControls.SUMaskDataType.SUMaskData_Int
        Me.mskValorAssistencial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskValorAssistencial.KeyPreview = True
        Me.mskValorAssistencial.Location = New System.Drawing.Point(329, 18)
        Me.mskValorAssistencial.Mask = "#####0,00"
        Me.mskValorAssistencial.Name = "mskValorAssistencial"
        Me.mskValorAssistencial.Size = New System.Drawing.Size(160, 20)
        Me.mskValorAssistencial.TabIndex = 21
        Me.mskValorAssistencial.ThousandDelimiter = True
        '
        'mskNrCGCAssistencial
        '
        Me.mskNrCGCAssistencial.Alignment = SUControls.SUMaskAlignment.SUMaskAlign_Right
        Me.mskNrCGCAssistencial.Caption = "Número do CNPJ:"
        Me.mskNrCGCAssistencial.ConsiderNullAsZero = False
        Me.mskNrCGCAssistencial.DataType = SUControls.SUMaskDataType.SUMaskData_Int
        Me.mskNrCGCAssistencial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCGCAssistencial.KeyPreview = True
        Me.mskNrCGCAssistencial.Location = New System.Drawing.Point(12, 18)
        Me.mskNrCGCAssistencial.Mask = "00000000/0000-00"
        Me.mskNrCGCAssistencial.Name = "mskNrCGCAssistencial"
        Me.mskNrCGCAssistencial.Scrollbars = SUControls.SUMaskScrollbars.SUVertical
        Me.mskNrCGCAssistencial.Size = New System.Drawing.Size(219, 20)
        Me.mskNrCGCAssistencial.TabIndex = 20
        Me.mskNrCGCAssistencial.ThousandDelimiter = True
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.mskValorSindical)
        Me.Frame2.Controls.Add(Me.mskNrCGCSindical)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(14, 107)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(531, 49)
        Me.Frame2.TabIndex = 18
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Contribuição Sindical"
        '
        'mskValorSindical
        '
        Me.mskValorSindical.Alignment = SUControls.SUMaskAlignment.SUMaskAlign_Right
        Me.mskValorSindical.Caption = "Valor:"
        Me.mskValorSindical.ConsiderNullAsZero = False
        Me.mskValorSindical.DataType = SUControls.SUMaskDataType.SUMaskData_Int
        Me.mskValorSindical.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskValorSindical.KeyPreview = True
        Me.mskValorSindical.Location = New System.Drawing.Point(329, 18)
        Me.mskValorSindical.Mask = "#####0,00"
        Me.mskValorSindical.Name = "mskValorSindical"
        Me.mskValorSindical.Size = New System.Drawing.Size(160, 20)
        Me.mskValorSindical.TabIndex = 19
        Me.mskValorSindical.ThousandDelimiter = True
        '
        'mskNrCGCSindical
        '
        Me.mskNrCGCSindical.Alignment = SUControls.SUMaskAlignment.SUMaskAlign_Right
        Me.mskNrCGCSindical.Caption = "Número do CNPJ:"
        Me.mskNrCGCSindical.ConsiderNullAsZero = False
        Me.mskNrCGCSindical.DataType = SUControls.SUMaskDataType.SUMaskData_Int
        Me.mskNrCGCSindical.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCGCSindical.KeyPreview = True
        Me.mskNrCGCSindical.Location = New System.Drawing.Point(12, 18)
        Me.mskNrCGCSindical.Mask = "00000000/0000-00"
        Me.mskNrCGCSindical.Name = "mskNrCGCSindical"
        Me.mskNrCGCSindical.Scrollbars = SUControls.SUMaskScrollbars.SUVertical
        Me.mskNrCGCSindical.Size = New System.Drawing.Size(219, 20)
        Me.mskNrCGCSindical.TabIndex = 18
        Me.mskNrCGCSindical.ThousandDelimiter = True
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.mskValorAssociativa)
        Me.Frame1.Controls.Add(Me.mskNrCGCAssociativa)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(14, 56)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(531, 49)
        Me.Frame1.TabIndex = 16
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Contribuição Associativa"
        '
        'mskValorAssociativa
        '
        Me.mskValorAssociativa.Alignment = SUControls.SUMaskAlignment.SUMaskAlign_Right
        Me.mskValorAssociativa.Caption = "Valor:"
        Me.mskValorAssociativa.ConsiderNullAsZero = False
        Me.mskValorAssociativa.DataType = SUControls.SUMaskDataType.SUMaskData_Int
        Me.mskValorAssociativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskValorAssociativa.KeyPreview = True
        Me.mskValorAssociativa.Location = New System.Drawing.Point(329, 18)
        Me.mskValorAssociativa.Mask = "#####0,00"
        Me.mskValorAssociativa.Name = "mskValorAssociativa"
        Me.mskValorAssociativa.Size = New System.Drawing.Size(160, 20)
        Me.mskValorAssociativa.TabIndex = 17
        Me.mskValorAssociativa.ThousandDelimiter = True
        '
        'mskNrCGCAssociativa
        '
        Me.mskNrCGCAssociativa.Alignment = SUControls.SUMaskAlignment.SUMaskAlign_Right
        Me.mskNrCGCAssociativa.Caption = "Número do CNPJ:"
        Me.mskNrCGCAssociativa.ConsiderNullAsZero = False
        Me.mskNrCGCAssociativa.DataType = SUControls.SUMaskDataType.SUMaskData_Int
        Me.mskNrCGCAssociativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCGCAssociativa.KeyPreview = True
        Me.mskNrCGCAssociativa.Location = New System.Drawing.Point(12, 18)
        Me.mskNrCGCAssociativa.Mask = "00000000/0000-00"
        Me.mskNrCGCAssociativa.Name = "mskNrCGCAssociativa"
        Me.mskNrCGCAssociativa.Scrollbars = SUControls.SUMaskScrollbars.SUVertical
        Me.mskNrCGCAssociativa.Size = New System.Drawing.Size(219, 20)
        Me.mskNrCGCAssociativa.TabIndex = 16
        Me.mskNrCGCAssociativa.ThousandDelimiter = True
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.mskCNPJCentralizadora)
        Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(13, 4)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(531, 49)
        Me.Frame6.TabIndex = 15
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Empresa Centralizadora das Contribuições Sindicais"
        '
        'mskCNPJCentralizadora
        '
        Me.mskCNPJCentralizadora.Alignment = SUControls.SUMaskAlignment.SUMaskAlign_Right
        Me.mskCNPJCentralizadora.Caption = "Número do CNPJ:"
        Me.mskCNPJCentralizadora.ConsiderNullAsZero = False
        Me.mskCNPJCentralizadora.DataType = SUControls.SUMaskDataType.SUMaskData_Int
        Me.mskCNPJCentralizadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCNPJCentralizadora.KeyPreview = True
        Me.mskCNPJCentralizadora.Location = New System.Drawing.Point(12, 18)
        Me.mskCNPJCentralizadora.Mask = "00000000/0000-00"
        Me.mskCNPJCentralizadora.Name = "mskCNPJCentralizadora"
        Me.mskCNPJCentralizadora.Scrollbars = SUControls.SUMaskScrollbars.SUVertical
        Me.mskCNPJCentralizadora.Size = New System.Drawing.Size(219, 20)
        Me.mskCNPJCentralizadora.TabIndex = 15
        Me.mskCNPJCentralizadora.ThousandDelimiter = True
        '
        'picPrincipal_TabPage4
        '
        Me.picPrincipal_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage4.Controls.Add(Me.panPagina5)
        Me.picPrincipal_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage4.Name = "picPrincipal_TabPage4"
        Me.picPrincipal_TabPage4.Size = New System.Drawing.Size(558, 273)
        Me.picPrincipal_TabPage4.TabIndex = 4
        Me.picPrincipal_TabPage4.Text = "Sindicato Empregado"
        '
        'panPagina5
        '
        Me.panPagina5.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina5.BorderStyle = VB6BorderStyleConstants.vbBSNone
        Me.panPagina5.Controls.Add(Me.Frame5)
        Me.panPagina5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina5.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina5.Location = New System.Drawing.Point(4, 4)
        Me.panPagina5.Name = "panPagina5"
        Me.panPagina5.Size = New System.Drawing.Size(556, 268)
        Me.panPagina5.TabIndex = 39
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.TrgAssociativa)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(8, 8)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(540, 257)
        Me.Frame5.TabIndex = 40
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Contribuição"
        '
        'TrgAssociativa
        '
        Me.TrgAssociativa.AutoRedraw = True
        Me.TrgAssociativa.Editable = True
        Me.TrgAssociativa.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.TrgAssociativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrgAssociativa.KeyPreview = True
        SUGridColumn11.Alignment = SUControls.SUGridAlignment.SUGridAlign_Center
        SUGridColumn11.DataType = SUControls.SUGridColumnDataType.SUDataInt
        SUGridColumn11.Editable = True
        SUGridColumn11.Header = "Filial"
        SUGridColumn11.LeaveIfEmpty = True
        SUGridColumn11.Length = 0
        SUGridColumn11.Mask = "##0"
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.SUGridNoScrollBar
        SUGridColumn11.VListStyle = SUControls.SUGridVListStyle.SUGridVListCombo
        SUGridColumn11.Width = 9
        SUGridColumn11.ZeroIsValid = True
        SUGridColumn12.Alignment = SUControls.SUGridAlignment.SUGridAlign_Left
        SUGridColumn12.Header = "Nome"
        SUGridColumn12.Length = 0
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.SUGridNoScrollBar
        SUGridColumn12.VListStyle = SUControls.SUGridVListStyle.SUGridVListCombo
        SUGridColumn12.Width = 26
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn13.DataType = SUControls.SUGridColumnDataType.SUDataInt
        SUGridColumn13.Editable = True
        SUGridColumn13.Header = "Associativa (Primeira Ocorrência)"
        SUGridColumn13.Length = 0
        SUGridColumn13.Mask = "####"
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.SUGridNoScrollBar
        SUGridColumn13.VListStyle = SUControls.SUGridVListStyle.SUGridVListCombo
        SUGridColumn13.Width = 27
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.DataType = SUControls.SUGridColumnDataType.SUDataInt
        SUGridColumn14.Editable = True
        SUGridColumn14.Header = "Associativa (Segunda Ocorrência)"
        SUGridColumn14.Length = 0
        SUGridColumn14.Mask = "###"
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.SUGridNoScrollBar
        SUGridColumn14.VListStyle = SUControls.SUGridVListStyle.SUGridVListCombo
        SUGridColumn14.Width = 27
        SUGridColumn14.ZeroIsValid = False
        SUGridColumn15.DataType = SUControls.SUGridColumnDataType.SUDataInt
        SUGridColumn15.Editable = True
        SUGridColumn15.Header = "Sindical"
        SUGridColumn15.Length = 0
        SUGridColumn15.Mask = "###"
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.SUGridNoScrollBar
        SUGridColumn15.VListStyle = SUControls.SUGridVListStyle.SUGridVListCombo
        SUGridColumn15.ZeroIsValid = False
        SUGridColumn16.DataType = SUControls.SUGridColumnDataType.SUDataInt
        SUGridColumn16.Editable = True
        SUGridColumn16.Header = "Assistencial"
        SUGridColumn16.Length = 0
        SUGridColumn16.Mask = "###"
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.SUGridNoScrollBar
        SUGridColumn16.VListStyle = SUControls.SUGridVListStyle.SUGridVListCombo
        SUGridColumn16.ZeroIsValid = False
        SUGridColumn17.DataType = SUControls.SUGridColumnDataType.SUDataInt
        SUGridColumn17.Editable = True
        SUGridColumn17.Header = "Confederativa"
        SUGridColumn17.Length = 0
        SUGridColumn17.Mask = "###"
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.SUGridNoScrollBar
        SUGridColumn17.VListStyle = SUControls.SUGridVListStyle.SUGridVListCombo
        SUGridColumn17.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn11)
        SUGridLayout3.Columns.Add(SUGridColumn12)
        SUGridLayout3.Columns.Add(SUGridColumn13)
        SUGridLayout3.Columns.Add(SUGridColumn14)
        SUGridLayout3.Columns.Add(SUGridColumn15)
        SUGridLayout3.Columns.Add(SUGridColumn16)
        SUGridLayout3.Columns.Add(SUGridColumn17)
        Me.TrgAssociativa.Layouts.Add(SUGridLayout3)
        Me.TrgAssociativa.LineInsertType = SUControls.SUGridLineInsertType.SUGridBeforeCurrentLine
        Me.TrgAssociativa.Location = New System.Drawing.Point(6, 18)
        Me.TrgAssociativa.Name = "TrgAssociativa"
        Me.TrgAssociativa.Size = New System.Drawing.Size(527, 232)
        Me.TrgAssociativa.TabIndex = 41
        '
        'frmInstalacaoRais
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(583, 348)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picPrincipal)
        Me.HelpContextID = 171000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(89, 205)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmInstalacaoRais"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização da RAIS"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal.ResumeLayout(False)
        Me.picPrincipal_TabPage0.ResumeLayout(False)
        CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina1.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskCdIndice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAnoBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrProprietarios, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmRecibo.ResumeLayout(False)
        Me.picPrincipal_TabPage1.ResumeLayout(False)
        CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina2.ResumeLayout(False)
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage2.ResumeLayout(False)
        CType(Me.panPagina3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina3.ResumeLayout(False)
        CType(Me.tgrPercentual, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage3.ResumeLayout(False)
        CType(Me.panPagina4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina4.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        CType(Me.mskValorConfederativa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCGCConfederativa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        CType(Me.mskValorAssistencial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCGCAssistencial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.mskValorSindical, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCGCSindical, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskValorAssociativa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrCGCAssociativa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame6.ResumeLayout(False)
        CType(Me.mskCNPJCentralizadora, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage4.ResumeLayout(False)
        CType(Me.panPagina5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina5.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        CType(Me.TrgAssociativa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents picPrincipal As SUControls.SUTab
    Public WithEvents picPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents panPagina1 As SUControls.SUPictureBox
    Public WithEvents cboPonto As SUControls.SUComboBox
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskCdIndice As SUControls.SUMask
    Public WithEvents chkInParticipaPAT As SUControls.SUCheckBox
    Public WithEvents mskAnoBase As SUControls.SUMask
    Public WithEvents cboMeses As SUControls.SUComboBox
    Public WithEvents msknrProprietarios As SUControls.SUMask
    Public WithEvents frmRecibo As SUControls.SUFrame
    Public WithEvents optEmpresa As SUControls.SUOptionButton
    Public WithEvents optResponsavel As SUControls.SUOptionButton
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblMesBase As SUControls.SULabel
    Public WithEvents picPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents panPagina2 As SUControls.SUPictureBox
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents lblmsgAgrupada As SUControls.SULabel
    Public WithEvents picPrincipal_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents panPagina3 As SUControls.SUPictureBox
    Public WithEvents tgrPercentual As SUControls.SUGrid
    Public WithEvents picPrincipal_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents panPagina4 As SUControls.SUPictureBox
    Public WithEvents Frame4 As SUControls.SUFrame
    Public WithEvents mskValorConfederativa As SUControls.SUMask
    Public WithEvents mskNrCGCConfederativa As SUControls.SUMask
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents mskValorAssistencial As SUControls.SUMask
    Public WithEvents mskNrCGCAssistencial As SUControls.SUMask
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents mskValorSindical As SUControls.SUMask
    Public WithEvents mskNrCGCSindical As SUControls.SUMask
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskValorAssociativa As SUControls.SUMask
    Public WithEvents mskNrCGCAssociativa As SUControls.SUMask
    Public WithEvents Frame6 As SUControls.SUFrame
    Public WithEvents mskCNPJCentralizadora As SUControls.SUMask
    Public WithEvents picPrincipal_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents panPagina5 As SUControls.SUPictureBox
    Public WithEvents Frame5 As SUControls.SUFrame
    Public WithEvents TrgAssociativa As SUControls.SUGrid
    Friend WithEvents SuTabAssist4 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist3 As SUControls.SUTabAssist
End Class
