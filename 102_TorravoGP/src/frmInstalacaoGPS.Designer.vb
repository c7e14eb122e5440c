<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmInstalacaoGPS
    Inherits frmBase

#Region " Código de descarga do form "

    <System.Diagnostics.DebuggerNonUserCode()>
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

#End Region

    Private components As System.ComponentModel.IContainer

    ' Obs: o código abaixo é exigido pelo Windows Form Designer 
    ' Pode ser modificado utilizando o Windows Form Designer.  
    ' Não o modifique utilizando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim GridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim GridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim display29 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim display28 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim display27 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame2 = New SUControls.SUFrame
        Me.mskcdTomador = New SUControls.SUMask
        Me.optinGeraTomador = New SUControls.SUOptionButton
        Me.OptInGeraTrabalhador = New SUControls.SUOptionButton
        Me.CboTpAtividade = New SUControls.SUComboBox
        Me.picTabs = New SUControls.SUTab
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage
        Me.PicEndereco = New SUControls.SUPictureBox
        Me.CboFpas620 = New SUControls.SUComboBox
        Me.MskCdPagamentoGps = New SUControls.SUMask
        Me.txtVlSat = New SUControls.SUMask
        Me.TxtVlEmpresa = New SUControls.SUMask
        Me.CboCriterioPagto = New SUControls.SUComboBox
        Me.MskCdFpas = New SUControls.SUMask
        Me.txtvlFAP = New SUControls.SUMask
        Me.txtvlRATReajustado = New SUControls.SUMask
        Me.lblGrau_007 = New SUControls.SULabel
        Me.lblGrau_008 = New SUControls.SULabel
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage
        Me.PicRemuneracao = New SUControls.SUPictureBox
        Me.trgFpasTerceiros = New SUControls.SUGrid
        Me.LblTTPcContribuicao = New SUControls.SULabel
        Me.LblTTCdTerceiro = New SUControls.SULabel
        Me.Label5 = New SUControls.SULabel
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage
        Me.PicGPSPendente = New SUControls.SUPictureBox
        Me.trgGPSPendente = New SUControls.SUGrid
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage
        Me.PicProcesso = New SUControls.SUPictureBox
        Me.mskNrProcessoRAT = New SUControls.SUMask
        Me.cboTpProcessoRAT = New SUControls.SUComboBox
        Me.mskNrProcessoFAP = New SUControls.SUMask
        Me.cboTpProcessoFAP = New SUControls.SUComboBox
        Me.mskCodigoSuspensaoFAP = New SUControls.SUMask
        Me.mskCodigoSuspensaoRAT = New SUControls.SUMask
        Me.lblTpProcessoRAT = New SUControls.SULabel
        Me.lblTpFAP = New SUControls.SULabel
        Me.lblGrau_003 = New SUControls.SULabel
        Me.lblGrau_005 = New SUControls.SULabel
        Me.LblDsTerceiros = New SUControls.SULabel
        Me.Frame1 = New SUControls.SUFrame
        Me.MskCdVerbaCovid19 = New SUControls.SUMask
        Me.MskCdVerba = New SUControls.SUMask
        Me.txtVlLimite = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.EnviarFAPCheckBox = New SUControls.SUCheckBox
        Me.Frame2.SuspendLayout()
        CType(Me.mskcdTomador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.PicEndereco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicEndereco.SuspendLayout()
        CType(Me.MskCdPagamentoGps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlSat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtVlEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdFpas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlFAP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtvlRATReajustado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.PicRemuneracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicRemuneracao.SuspendLayout()
        CType(Me.trgFpasTerceiros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.PicGPSPendente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicGPSPendente.SuspendLayout()
        CType(Me.trgGPSPendente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage3.SuspendLayout()
        CType(Me.PicProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicProcesso.SuspendLayout()
        CType(Me.mskNrProcessoRAT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrProcessoFAP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodigoSuspensaoFAP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodigoSuspensaoRAT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.MskCdVerbaCovid19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlLimite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.mskcdTomador)
        Me.Frame2.Controls.Add(Me.optinGeraTomador)
        Me.Frame2.Controls.Add(Me.OptInGeraTrabalhador)
        Me.Frame2.Controls.Add(Me.CboTpAtividade)
        Me.Frame2.Controls.Add(Me.picTabs)
        Me.Frame2.Controls.Add(Me.lblGrau_003)
        Me.Frame2.Controls.Add(Me.lblGrau_005)
        Me.Frame2.Controls.Add(Me.LblDsTerceiros)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(0, 131)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(645, 313)
        Me.Frame2.TabIndex = 13
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "FPAS Por Empresa"
        '
        'mskcdTomador
        '
        Me.mskcdTomador.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTomador.ConsiderNullAsZero = False
        Me.mskcdTomador.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdTomador.DescriptionLength = 39
        Me.mskcdTomador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTomador.HelpButton = True
        Me.mskcdTomador.KeyPreview = True
        Me.mskcdTomador.Location = New System.Drawing.Point(143, 47)
        Me.mskcdTomador.Mask = "####"
        Me.mskcdTomador.Name = "mskcdTomador"
        Me.mskcdTomador.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdTomador.Size = New System.Drawing.Size(497, 20)
        Me.mskcdTomador.TabIndex = 13
        '
        'optinGeraTomador
        '
        Me.optinGeraTomador.BackColor = System.Drawing.SystemColors.Control
        Me.optinGeraTomador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optinGeraTomador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optinGeraTomador.Location = New System.Drawing.Point(14, 47)
        Me.optinGeraTomador.Name = "optinGeraTomador"
        Me.optinGeraTomador.Size = New System.Drawing.Size(143, 18)
        Me.optinGeraTomador.TabIndex = 12
        Me.optinGeraTomador.Text = "&Tomador de Serviço"
        Me.optinGeraTomador.UseVisualStyleBackColor = False
        '
        'OptInGeraTrabalhador
        '
        Me.OptInGeraTrabalhador.BackColor = System.Drawing.SystemColors.Control
        Me.OptInGeraTrabalhador.Checked = True
        Me.OptInGeraTrabalhador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInGeraTrabalhador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInGeraTrabalhador.Location = New System.Drawing.Point(14, 17)
        Me.OptInGeraTrabalhador.Name = "OptInGeraTrabalhador"
        Me.OptInGeraTrabalhador.Size = New System.Drawing.Size(447, 26)
        Me.OptInGeraTrabalhador.TabIndex = 11
        Me.OptInGeraTrabalhador.TabStop = True
        Me.OptInGeraTrabalhador.Text = "Empresa"
        Me.OptInGeraTrabalhador.UseVisualStyleBackColor = False
        '
        'CboTpAtividade
        '
        Me.CboTpAtividade.BackColor = System.Drawing.Color.Cyan
        Me.CboTpAtividade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboTpAtividade.Enabled = False
        Me.CboTpAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboTpAtividade.Location = New System.Drawing.Point(72, 71)
        Me.CboTpAtividade.Name = "CboTpAtividade"
        Me.CboTpAtividade.Size = New System.Drawing.Size(71, 21)
        Me.CboTpAtividade.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.CboTpAtividade.TabIndex = 14
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage3)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(6, 104)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(633, 186)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = 1
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 10
        Me.picTabs.TabMaxWidth = 0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.PicEndereco)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(625, 158)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Parametrização"
        '
        'PicEndereco
        '
        Me.PicEndereco.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.PicEndereco.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.PicEndereco.Controls.Add(Me.EnviarFAPCheckBox)
        Me.PicEndereco.Controls.Add(Me.CboFpas620)
        Me.PicEndereco.Controls.Add(Me.MskCdPagamentoGps)
        Me.PicEndereco.Controls.Add(Me.txtVlSat)
        Me.PicEndereco.Controls.Add(Me.TxtVlEmpresa)
        Me.PicEndereco.Controls.Add(Me.CboCriterioPagto)
        Me.PicEndereco.Controls.Add(Me.MskCdFpas)
        Me.PicEndereco.Controls.Add(Me.txtvlFAP)
        Me.PicEndereco.Controls.Add(Me.txtvlRATReajustado)
        Me.PicEndereco.Controls.Add(Me.lblGrau_007)
        Me.PicEndereco.Controls.Add(Me.lblGrau_008)
        Me.PicEndereco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicEndereco.ForeColor = System.Drawing.SystemColors.Control
        Me.PicEndereco.Location = New System.Drawing.Point(4, 4)
        Me.PicEndereco.Name = "PicEndereco"
        Me.PicEndereco.ScaleHeight = 1972.8!
        Me.PicEndereco.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.PicEndereco.ScaleWidth = 8720.419!
        Me.PicEndereco.Size = New System.Drawing.Size(605, 153)
        Me.PicEndereco.TabIndex = 1
        Me.PicEndereco.TabStop = False
        '
        'CboFpas620
        '
        Me.CboFpas620.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboFpas620.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboFpas620.HelpContextID = 124000
        Me.CboFpas620.Location = New System.Drawing.Point(188, 127)
        Me.CboFpas620.Name = "CboFpas620"
        Me.CboFpas620.Size = New System.Drawing.Size(53, 21)
        Me.CboFpas620.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.CboFpas620.TabIndex = 8
        '
        'MskCdPagamentoGps
        '
        Me.MskCdPagamentoGps.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskCdPagamentoGps.Caption = "Código Pgto GPS:"
        Me.MskCdPagamentoGps.ConsiderNullAsZero = False
        Me.MskCdPagamentoGps.DataType = SUControls.SUMaskDataType.Integer
        Me.MskCdPagamentoGps.DescriptionLength = 31
        Me.MskCdPagamentoGps.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdPagamentoGps.HelpButton = True
        Me.MskCdPagamentoGps.HelpContextID = 124000
        Me.MskCdPagamentoGps.KeyPreview = True
        Me.MskCdPagamentoGps.Location = New System.Drawing.Point(92, 55)
        Me.MskCdPagamentoGps.Mask = "####"
        Me.MskCdPagamentoGps.Name = "MskCdPagamentoGps"
        Me.MskCdPagamentoGps.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskCdPagamentoGps.Size = New System.Drawing.Size(500, 20)
        Me.MskCdPagamentoGps.TabIndex = 3
        '
        'txtVlSat
        '
        Me.txtVlSat.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtVlSat.Caption = "% RAT:"
        Me.txtVlSat.ConsiderNullAsZero = False
        Me.txtVlSat.DataType = SUControls.SUMaskDataType.Integer
        Me.txtVlSat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlSat.HelpContextID = 124000
        Me.txtVlSat.KeyPreview = True
        Me.txtVlSat.Location = New System.Drawing.Point(144, 79)
        Me.txtVlSat.Mask = "0,0"
        Me.txtVlSat.Name = "txtVlSat"
        Me.txtVlSat.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.txtVlSat.Size = New System.Drawing.Size(73, 20)
        Me.txtVlSat.TabIndex = 4
        '
        'TxtVlEmpresa
        '
        Me.TxtVlEmpresa.Alignment = SUControls.SUMaskAlignment.Right
        Me.TxtVlEmpresa.Caption = " % Contribuição da Empresa:"
        Me.TxtVlEmpresa.ConsiderNullAsZero = False
        Me.TxtVlEmpresa.DataType = SUControls.SUMaskDataType.Integer
        Me.TxtVlEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtVlEmpresa.HelpContextID = 124000
        Me.TxtVlEmpresa.KeyPreview = True
        Me.TxtVlEmpresa.Location = New System.Drawing.Point(44, 103)
        Me.TxtVlEmpresa.Mask = "#0,0"
        Me.TxtVlEmpresa.Name = "TxtVlEmpresa"
        Me.TxtVlEmpresa.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.TxtVlEmpresa.Size = New System.Drawing.Size(177, 20)
        Me.TxtVlEmpresa.TabIndex = 7
        '
        'CboCriterioPagto
        '
        Me.CboCriterioPagto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCriterioPagto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCriterioPagto.HelpContextID = 124000
        Me.CboCriterioPagto.Location = New System.Drawing.Point(188, 29)
        Me.CboCriterioPagto.Name = "CboCriterioPagto"
        Me.CboCriterioPagto.Size = New System.Drawing.Size(89, 21)
        Me.CboCriterioPagto.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.CboCriterioPagto.TabIndex = 2
        '
        'MskCdFpas
        '
        Me.MskCdFpas.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskCdFpas.Caption = "FPAS:"
        Me.MskCdFpas.ConsiderNullAsZero = False
        Me.MskCdFpas.DataType = SUControls.SUMaskDataType.Integer
        Me.MskCdFpas.DescriptionLength = 31
        Me.MskCdFpas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdFpas.HelpButton = True
        Me.MskCdFpas.HelpContextID = 124000
        Me.MskCdFpas.KeyPreview = True
        Me.MskCdFpas.Location = New System.Drawing.Point(148, 5)
        Me.MskCdFpas.Mask = "####"
        Me.MskCdFpas.Name = "MskCdFpas"
        Me.MskCdFpas.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskCdFpas.Size = New System.Drawing.Size(444, 20)
        Me.MskCdFpas.TabIndex = 1
        '
        'txtvlFAP
        '
        Me.txtvlFAP.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtvlFAP.Caption = "FAP:"
        Me.txtvlFAP.ConsiderNullAsZero = False
        Me.txtvlFAP.DataType = SUControls.SUMaskDataType.Integer
        Me.txtvlFAP.DisableCaptionDescription = False
        Me.txtvlFAP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlFAP.HelpButton = True
        Me.txtvlFAP.HelpContextID = 124000
        Me.txtvlFAP.KeyPreview = True
        Me.txtvlFAP.Location = New System.Drawing.Point(256, 79)
        Me.txtvlFAP.Mask = "#0,0000"
        Me.txtvlFAP.Name = "txtvlFAP"
        Me.txtvlFAP.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.txtvlFAP.Size = New System.Drawing.Size(101, 20)
        Me.txtvlFAP.TabIndex = 5
        '
        'txtvlRATReajustado
        '
        Me.txtvlRATReajustado.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtvlRATReajustado.BackColor = System.Drawing.SystemColors.Control
        Me.txtvlRATReajustado.Caption = "RAT Ajustado:"
        Me.txtvlRATReajustado.ConsiderNullAsZero = False
        Me.txtvlRATReajustado.DataType = SUControls.SUMaskDataType.Integer
        Me.txtvlRATReajustado.DisableCaptionDescription = False
        Me.txtvlRATReajustado.Enabled = False
        Me.txtvlRATReajustado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtvlRATReajustado.HelpContextID = 124000
        Me.txtvlRATReajustado.KeyPreview = True
        Me.txtvlRATReajustado.Location = New System.Drawing.Point(372, 79)
        Me.txtvlRATReajustado.Locked6 = True
        Me.txtvlRATReajustado.Mask = "##0,00000"
        Me.txtvlRATReajustado.Name = "txtvlRATReajustado"
        Me.txtvlRATReajustado.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.txtvlRATReajustado.Size = New System.Drawing.Size(147, 20)
        Me.txtvlRATReajustado.TabIndex = 6
        '
        'lblGrau_007
        '
        Me.lblGrau_007.BackColor = System.Drawing.SystemColors.Control
        Me.lblGrau_007.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblGrau_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrau_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGrau_007.Location = New System.Drawing.Point(-10, 131)
        Me.lblGrau_007.Name = "lblGrau_007"
        Me.lblGrau_007.Size = New System.Drawing.Size(194, 17)
        Me.lblGrau_007.TabIndex = 29
        Me.lblGrau_007.Text = "FPAS 620 em guias separadas:"
        Me.lblGrau_007.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblGrau_008
        '
        Me.lblGrau_008.BackColor = System.Drawing.SystemColors.Control
        Me.lblGrau_008.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblGrau_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrau_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGrau_008.Location = New System.Drawing.Point(31, 34)
        Me.lblGrau_008.Name = "lblGrau_008"
        Me.lblGrau_008.Size = New System.Drawing.Size(153, 13)
        Me.lblGrau_008.TabIndex = 35
        Me.lblGrau_008.Text = "Critério Recolhimento:"
        Me.lblGrau_008.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.PicRemuneracao)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(625, 158)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Convênios"
        '
        'PicRemuneracao
        '
        Me.PicRemuneracao.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.PicRemuneracao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.PicRemuneracao.Controls.Add(Me.trgFpasTerceiros)
        Me.PicRemuneracao.Controls.Add(Me.LblTTPcContribuicao)
        Me.PicRemuneracao.Controls.Add(Me.LblTTCdTerceiro)
        Me.PicRemuneracao.Controls.Add(Me.Label5)
        Me.PicRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicRemuneracao.ForeColor = System.Drawing.SystemColors.Control
        Me.PicRemuneracao.Location = New System.Drawing.Point(4, 4)
        Me.PicRemuneracao.Name = "PicRemuneracao"
        Me.PicRemuneracao.Size = New System.Drawing.Size(605, 154)
        Me.PicRemuneracao.TabIndex = 15
        Me.PicRemuneracao.TabStop = False
        Me.PicRemuneracao.Visible = False
        '
        'trgFpasTerceiros
        '
        Me.trgFpasTerceiros.AutoRedraw = True
        Me.trgFpasTerceiros.Editable = True
        Me.trgFpasTerceiros.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFpasTerceiros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFpasTerceiros.KeyPreview = True
        GridColumn1.Alignment = SUControls.SUGridAlignment.Left
        GridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        GridColumn1.Editable = True
        GridColumn1.Field = "CdTerceiro"
        GridColumn1.Header = "Código"
        GridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn1.HelpButton = True
        GridColumn1.HelpContextID = 124000
        GridColumn1.LeaveIfEmpty = True
        GridColumn1.LeaveIfZero = True
        GridColumn1.Length = 4
        GridColumn1.Mask = "####"
        GridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn1.VListStyle = 0
        GridColumn1.Width = 9
        GridColumn1.ZeroIsValid = False
        GridColumn2.Alignment = SUControls.SUGridAlignment.Left
        GridColumn2.Field = "DsTerceiro"
        GridColumn2.Header = "Nome"
        GridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn2.HelpContextID = 124000
        GridColumn2.Length = 30
        GridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn2.VListStyle = 0
        GridColumn2.Width = 35
        GridColumn2.ZeroIsValid = False
        GridColumn3.Field = "PcContribuicao"
        GridColumn3.Header = "Contribuição em %"
        GridColumn3.HelpContextID = 124000
        GridColumn3.Length = 0
        GridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn3.VListStyle = 0
        GridColumn3.Width = 18
        GridColumn3.ZeroIsValid = False
        GridColumn4.Alignment = SUControls.SUGridAlignment.Left
        GridColumn4.Editable = True
        GridColumn4.Field = "InConvenio"
        GridColumn4.Header = "Com Convênio"
        GridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        GridColumn4.HelpContextID = 124000
        GridColumn4.Length = 1
        GridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        GridVListItem1.Data = "S"
        GridVListItem1.Text = "Sim"
        GridVListItem2.Data = "N"
        GridVListItem2.Text = "Não"
        GridColumn4.VList.Add(GridVListItem1)
        GridColumn4.VList.Add(GridVListItem2)
        GridColumn4.VListCycle = True
        GridColumn4.VListStyle = 81
        GridColumn4.VListTranslate = True
        GridColumn4.VListType = SUControls.SUGridVListType.Custom
        GridColumn4.Width = 10
        GridColumn4.ZeroIsValid = False
        GridLayout1.Columns.Add(GridColumn1)
        GridLayout1.Columns.Add(GridColumn2)
        GridLayout1.Columns.Add(GridColumn3)
        GridLayout1.Columns.Add(GridColumn4)
        Me.trgFpasTerceiros.Layouts.Add(GridLayout1)
        Me.trgFpasTerceiros.LineInsertType = SUControls.SUGridLineInsertType.Replace
        Me.trgFpasTerceiros.Location = New System.Drawing.Point(0, 6)
        Me.trgFpasTerceiros.Name = "trgFpasTerceiros"
        Me.trgFpasTerceiros.Size = New System.Drawing.Size(584, 124)
        Me.trgFpasTerceiros.TabIndex = 15
        Me.trgFpasTerceiros.Tag = "1"
        '
        'LblTTPcContribuicao
        '
        Me.LblTTPcContribuicao.Appearance = VBLibrary.VB6AppearanceConstants.vb2D
        Me.LblTTPcContribuicao.BackColor = System.Drawing.SystemColors.Window
        Me.LblTTPcContribuicao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LblTTPcContribuicao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.LblTTPcContribuicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTTPcContribuicao.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LblTTPcContribuicao.Location = New System.Drawing.Point(272, 133)
        Me.LblTTPcContribuicao.Name = "LblTTPcContribuicao"
        Me.LblTTPcContribuicao.Size = New System.Drawing.Size(116, 18)
        Me.LblTTPcContribuicao.TabIndex = 18
        Me.LblTTPcContribuicao.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblTTCdTerceiro
        '
        Me.LblTTCdTerceiro.Appearance = VBLibrary.VB6AppearanceConstants.vb2D
        Me.LblTTCdTerceiro.BackColor = System.Drawing.SystemColors.Window
        Me.LblTTCdTerceiro.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LblTTCdTerceiro.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.LblTTCdTerceiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTTCdTerceiro.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LblTTCdTerceiro.Location = New System.Drawing.Point(0, 134)
        Me.LblTTCdTerceiro.Name = "LblTTCdTerceiro"
        Me.LblTTCdTerceiro.Size = New System.Drawing.Size(62, 17)
        Me.LblTTCdTerceiro.TabIndex = 19
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(391, 134)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(138, 13)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "<-----Total Terceiro"
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.PicGPSPendente)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(625, 158)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "GPS Pendente"
        '
        'PicGPSPendente
        '
        Me.PicGPSPendente.BackColor = System.Drawing.SystemColors.Control
        Me.PicGPSPendente.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.PicGPSPendente.Controls.Add(Me.trgGPSPendente)
        Me.PicGPSPendente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicGPSPendente.ForeColor = System.Drawing.SystemColors.Control
        Me.PicGPSPendente.Location = New System.Drawing.Point(4, 4)
        Me.PicGPSPendente.Name = "PicGPSPendente"
        Me.PicGPSPendente.Size = New System.Drawing.Size(601, 154)
        Me.PicGPSPendente.TabIndex = 16
        Me.PicGPSPendente.TabStop = False
        Me.PicGPSPendente.Visible = False
        '
        'trgGPSPendente
        '
        Me.trgGPSPendente.AutoRedraw = True
        Me.trgGPSPendente.Editable = True
        Me.trgGPSPendente.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGPSPendente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGPSPendente.KeyPreview = True
        GridColumn5.DataType = SUControls.SUGridColumnDataType.Mask
        GridColumn5.Editable = True
        GridColumn5.Header = "Competência"
        GridColumn5.HelpContextID = 124000
        GridColumn5.LeaveIfEmpty = True
        GridColumn5.LeaveIfZero = True
        GridColumn5.Length = 6
        GridColumn5.Mask = "MM/YYYY"
        GridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn5.VListStyle = 0
        GridColumn5.Width = 16
        GridColumn5.ZeroIsValid = False
        GridColumn6.Alignment = SUControls.SUGridAlignment.Right
        GridColumn6.DataType = SUControls.SUGridColumnDataType.Numeric
        GridColumn6.Editable = True
        GridColumn6.Header = "Vlr. INSS"
        GridColumn6.HelpContextID = 124000
        GridColumn6.Length = 0
        GridColumn6.Mask = "########.00"
        GridColumn6.Required = True
        GridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn6.VListStyle = 0
        GridColumn6.Width = 19
        GridColumn6.ZeroIsValid = False
        GridColumn7.Alignment = SUControls.SUGridAlignment.Right
        GridColumn7.DataType = SUControls.SUGridColumnDataType.Numeric
        GridColumn7.Editable = True
        GridColumn7.Header = "Vlr. Outras Entid."
        GridColumn7.HelpContextID = 124000
        GridColumn7.Length = 0
        GridColumn7.Mask = "#######.00"
        GridColumn7.Required = True
        GridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn7.VListStyle = 0
        GridColumn7.Width = 20
        GridColumn7.ZeroIsValid = False
        GridColumn8.Alignment = SUControls.SUGridAlignment.Right
        GridColumn8.DataType = SUControls.SUGridColumnDataType.Numeric
        GridColumn8.Editable = True
        GridColumn8.Header = "Vlr. Multa"
        GridColumn8.HelpContextID = 124000
        GridColumn8.Length = 0
        GridColumn8.Mask = "#######.00"
        GridColumn8.Required = True
        GridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn8.VListStyle = 0
        GridColumn8.Width = 18
        GridColumn8.ZeroIsValid = False
        GridColumn9.Alignment = SUControls.SUGridAlignment.Right
        GridColumn9.DataType = SUControls.SUGridColumnDataType.Numeric
        GridColumn9.Header = "Valor Total"
        GridColumn9.HelpContextID = 124000
        GridColumn9.Length = 0
        GridColumn9.Mask = "#########.00"
        GridColumn9.Required = True
        GridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn9.VListStyle = 0
        GridColumn9.Width = 12
        GridColumn9.ZeroIsValid = False
        GridLayout2.Columns.Add(GridColumn5)
        GridLayout2.Columns.Add(GridColumn6)
        GridLayout2.Columns.Add(GridColumn7)
        GridLayout2.Columns.Add(GridColumn8)
        GridLayout2.Columns.Add(GridColumn9)
        Me.trgGPSPendente.Layouts.Add(GridLayout2)
        Me.trgGPSPendente.LineInsertType = SUControls.SUGridLineInsertType.Replace
        Me.trgGPSPendente.Location = New System.Drawing.Point(4, 4)
        Me.trgGPSPendente.Name = "trgGPSPendente"
        Me.trgGPSPendente.Size = New System.Drawing.Size(585, 124)
        Me.trgGPSPendente.TabIndex = 16
        Me.trgGPSPendente.Tag = "1"
        '
        'picTabs_TabPage3
        '
        Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage3.Controls.Add(Me.PicProcesso)
        Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Size = New System.Drawing.Size(625, 158)
        Me.picTabs_TabPage3.TabIndex = 3
        Me.picTabs_TabPage3.Text = "Processo"
        '
        'PicProcesso
        '
        Me.PicProcesso.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.PicProcesso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.PicProcesso.Controls.Add(Me.mskNrProcessoRAT)
        Me.PicProcesso.Controls.Add(Me.cboTpProcessoRAT)
        Me.PicProcesso.Controls.Add(Me.mskNrProcessoFAP)
        Me.PicProcesso.Controls.Add(Me.cboTpProcessoFAP)
        Me.PicProcesso.Controls.Add(Me.mskCodigoSuspensaoFAP)
        Me.PicProcesso.Controls.Add(Me.mskCodigoSuspensaoRAT)
        Me.PicProcesso.Controls.Add(Me.lblTpProcessoRAT)
        Me.PicProcesso.Controls.Add(Me.lblTpFAP)
        Me.PicProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicProcesso.ForeColor = System.Drawing.SystemColors.Control
        Me.PicProcesso.Location = New System.Drawing.Point(4, 4)
        Me.PicProcesso.Name = "PicProcesso"
        Me.PicProcesso.Size = New System.Drawing.Size(569, 161)
        Me.PicProcesso.TabIndex = 44
        '
        'mskNrProcessoRAT
        '
        Me.mskNrProcessoRAT.Caption = "Número do Processo RAT:"
        Me.mskNrProcessoRAT.ConsiderNullAsZero = False
        Me.mskNrProcessoRAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrProcessoRAT.HelpButton = True
        Me.mskNrProcessoRAT.KeyPreview = True
        Me.mskNrProcessoRAT.Location = New System.Drawing.Point(16, 32)
        Me.mskNrProcessoRAT.MaxLength = 21
        Me.mskNrProcessoRAT.Name = "mskNrProcessoRAT"
        Me.mskNrProcessoRAT.Size = New System.Drawing.Size(313, 21)
        Me.mskNrProcessoRAT.TabIndex = 45
        '
        'cboTpProcessoRAT
        '
        Me.cboTpProcessoRAT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpProcessoRAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpProcessoRAT.Location = New System.Drawing.Point(152, 4)
        Me.cboTpProcessoRAT.Name = "cboTpProcessoRAT"
        Me.cboTpProcessoRAT.Size = New System.Drawing.Size(177, 21)
        Me.cboTpProcessoRAT.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpProcessoRAT.TabIndex = 44
        '
        'mskNrProcessoFAP
        '
        Me.mskNrProcessoFAP.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskNrProcessoFAP.Caption = "Número do Processo FAP:"
        Me.mskNrProcessoFAP.ConsiderNullAsZero = False
        Me.mskNrProcessoFAP.DisableCaptionDescription = False
        Me.mskNrProcessoFAP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrProcessoFAP.HelpButton = True
        Me.mskNrProcessoFAP.KeyPreview = True
        Me.mskNrProcessoFAP.Location = New System.Drawing.Point(16, 108)
        Me.mskNrProcessoFAP.MaxLength = 21
        Me.mskNrProcessoFAP.Name = "mskNrProcessoFAP"
        Me.mskNrProcessoFAP.Size = New System.Drawing.Size(313, 21)
        Me.mskNrProcessoFAP.TabIndex = 48
        '
        'cboTpProcessoFAP
        '
        Me.cboTpProcessoFAP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpProcessoFAP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpProcessoFAP.Location = New System.Drawing.Point(152, 84)
        Me.cboTpProcessoFAP.Name = "cboTpProcessoFAP"
        Me.cboTpProcessoFAP.Size = New System.Drawing.Size(177, 21)
        Me.cboTpProcessoFAP.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpProcessoFAP.TabIndex = 47
        '
        'mskCodigoSuspensaoFAP
        '
        Me.mskCodigoSuspensaoFAP.BackgroundColor = System.Drawing.SystemColors.Menu
        Me.mskCodigoSuspensaoFAP.Caption = "Código Suspensão FAP:"
        Me.mskCodigoSuspensaoFAP.ConsiderNullAsZero = False
        Me.mskCodigoSuspensaoFAP.DisableCaptionDescription = False
        Me.mskCodigoSuspensaoFAP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoSuspensaoFAP.HelpButton = True
        Me.mskCodigoSuspensaoFAP.KeyPreview = True
        Me.mskCodigoSuspensaoFAP.Location = New System.Drawing.Point(28, 132)
        Me.mskCodigoSuspensaoFAP.MaxLength = 20
        Me.mskCodigoSuspensaoFAP.Name = "mskCodigoSuspensaoFAP"
        Me.mskCodigoSuspensaoFAP.Size = New System.Drawing.Size(301, 21)
        Me.mskCodigoSuspensaoFAP.TabIndex = 49
        '
        'mskCodigoSuspensaoRAT
        '
        Me.mskCodigoSuspensaoRAT.Caption = "Código Suspensão RAT:"
        Me.mskCodigoSuspensaoRAT.ConsiderNullAsZero = False
        Me.mskCodigoSuspensaoRAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoSuspensaoRAT.HelpButton = True
        Me.mskCodigoSuspensaoRAT.KeyPreview = True
        Me.mskCodigoSuspensaoRAT.Location = New System.Drawing.Point(24, 60)
        Me.mskCodigoSuspensaoRAT.MaxLength = 20
        Me.mskCodigoSuspensaoRAT.Name = "mskCodigoSuspensaoRAT"
        Me.mskCodigoSuspensaoRAT.Size = New System.Drawing.Size(305, 21)
        Me.mskCodigoSuspensaoRAT.TabIndex = 46
        '
        'lblTpProcessoRAT
        '
        Me.lblTpProcessoRAT.AutoSize = True
        Me.lblTpProcessoRAT.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.lblTpProcessoRAT.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTpProcessoRAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTpProcessoRAT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTpProcessoRAT.Location = New System.Drawing.Point(34, 8)
        Me.lblTpProcessoRAT.Name = "lblTpProcessoRAT"
        Me.lblTpProcessoRAT.Size = New System.Drawing.Size(118, 13)
        Me.lblTpProcessoRAT.TabIndex = 43
        Me.lblTpProcessoRAT.Text = "Tipo de Processo RAT:"
        '
        'lblTpFAP
        '
        Me.lblTpFAP.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.lblTpFAP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTpFAP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTpFAP.Location = New System.Drawing.Point(16, 84)
        Me.lblTpFAP.Name = "lblTpFAP"
        Me.lblTpFAP.Size = New System.Drawing.Size(134, 22)
        Me.lblTpFAP.TabIndex = 42
        Me.lblTpFAP.Text = "Tipo de Processo FAP:"
        Me.lblTpFAP.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGrau_003
        '
        Me.lblGrau_003.BackColor = System.Drawing.SystemColors.Control
        Me.lblGrau_003.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblGrau_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrau_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGrau_003.Location = New System.Drawing.Point(6, 75)
        Me.lblGrau_003.Name = "lblGrau_003"
        Me.lblGrau_003.Size = New System.Drawing.Size(61, 13)
        Me.lblGrau_003.TabIndex = 28
        Me.lblGrau_003.Text = "Atividade:"
        Me.lblGrau_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblGrau_005
        '
        Me.lblGrau_005.BackColor = System.Drawing.SystemColors.Control
        Me.lblGrau_005.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblGrau_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrau_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGrau_005.Location = New System.Drawing.Point(148, 75)
        Me.lblGrau_005.Name = "lblGrau_005"
        Me.lblGrau_005.Size = New System.Drawing.Size(51, 13)
        Me.lblGrau_005.TabIndex = 34
        Me.lblGrau_005.Text = "Terceiro:"
        Me.lblGrau_005.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblDsTerceiros
        '
        Me.LblDsTerceiros.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LblDsTerceiros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDsTerceiros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblDsTerceiros.Location = New System.Drawing.Point(204, 75)
        Me.LblDsTerceiros.Name = "LblDsTerceiros"
        Me.LblDsTerceiros.Size = New System.Drawing.Size(297, 13)
        Me.LblDsTerceiros.TabIndex = 36
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.MskCdVerbaCovid19)
        Me.Frame1.Controls.Add(Me.MskCdVerba)
        Me.Frame1.Controls.Add(Me.txtVlLimite)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(0, 38)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(645, 87)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Geral"
        '
        'MskCdVerbaCovid19
        '
        Me.MskCdVerbaCovid19.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskCdVerbaCovid19.Caption = "Verba de Afastamento COVID-19 para Dedução:"
        Me.MskCdVerbaCovid19.ConsiderNullAsZero = False
        Me.MskCdVerbaCovid19.DataType = SUControls.SUMaskDataType.Integer
        Me.MskCdVerbaCovid19.DescriptionLength = 30
        Me.MskCdVerbaCovid19.Enabled = False
        Me.MskCdVerbaCovid19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdVerbaCovid19.HelpButton = True
        Me.MskCdVerbaCovid19.KeyPreview = True
        Me.MskCdVerbaCovid19.Location = New System.Drawing.Point(4, 60)
        Me.MskCdVerbaCovid19.Mask = "####"
        Me.MskCdVerbaCovid19.Name = "MskCdVerbaCovid19"
        Me.MskCdVerbaCovid19.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskCdVerbaCovid19.Size = New System.Drawing.Size(636, 20)
        Me.MskCdVerbaCovid19.TabIndex = 42
        '
        'MskCdVerba
        '
        Me.MskCdVerba.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskCdVerba.Caption = "Verba Sal.Maternidade para dedução:"
        Me.MskCdVerba.ConsiderNullAsZero = False
        Me.MskCdVerba.DataType = SUControls.SUMaskDataType.Integer
        Me.MskCdVerba.DescriptionLength = 30
        Me.MskCdVerba.Enabled = False
        Me.MskCdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdVerba.HelpButton = True
        Me.MskCdVerba.KeyPreview = True
        Me.MskCdVerba.Location = New System.Drawing.Point(56, 38)
        Me.MskCdVerba.Mask = "####"
        Me.MskCdVerba.Name = "MskCdVerba"
        Me.MskCdVerba.Required = True
        Me.MskCdVerba.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskCdVerba.Size = New System.Drawing.Size(584, 20)
        Me.MskCdVerba.TabIndex = 9
        '
        'txtVlLimite
        '
        Me.txtVlLimite.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtVlLimite.Caption = "Valor Mínimo Recolhimento GPS:"
        Me.txtVlLimite.ConsiderNullAsZero = False
        Me.txtVlLimite.DataType = SUControls.SUMaskDataType.Integer
        Me.txtVlLimite.Enabled = False
        Me.txtVlLimite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlLimite.KeyPreview = True
        Me.txtVlLimite.Location = New System.Drawing.Point(76, 16)
        Me.txtVlLimite.Mask = "####0,00"
        Me.txtVlLimite.Name = "txtVlLimite"
        Me.txtVlLimite.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.txtVlLimite.Size = New System.Drawing.Size(223, 20)
        Me.txtVlLimite.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        display29.AccessKey = "G"
        display29.Default = True
        display29.Enabled = False
        display29.Text = "Grava"
        display28.AccessKey = "E"
        display28.CausesValidation = False
        display28.Default = True
        display28.Enabled = False
        display28.Text = "Exclui"
        display27.AccessKey = "L"
        display27.CausesValidation = False
        display27.Default = True
        display27.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(display29)
        Me.sbbButtonBar.Buttons.Add(display28)
        Me.sbbButtonBar.Buttons.Add(display27)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(651, 39)
        Me.sbbButtonBar.TabIndex = 25
        '
        'EnviarFAPCheckBox
        '
        Me.EnviarFAPCheckBox.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.EnviarFAPCheckBox.Location = New System.Drawing.Point(256, 105)
        Me.EnviarFAPCheckBox.Name = "EnviarFAPCheckBox"
        Me.EnviarFAPCheckBox.Size = New System.Drawing.Size(229, 24)
        Me.EnviarFAPCheckBox.TabIndex = 26
        Me.EnviarFAPCheckBox.Text = "Envio do FAP para eSocial (S-1005)"
        Me.EnviarFAPCheckBox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.EnviarFAPCheckBox.UseVisualStyleBackColor = True
        '
        'frmInstalacaoGPS
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(651, 427)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.HelpContextID = 124000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(282, 77)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmInstalacaoGPS"
        Me.ScaleHeight = 0.001094565!
        Me.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.ScaleWidth = 4.446!
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização GPS"
        Me.Frame2.ResumeLayout(False)
        CType(Me.mskcdTomador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.PicEndereco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicEndereco.ResumeLayout(False)
        CType(Me.MskCdPagamentoGps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlSat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtVlEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdFpas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlFAP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtvlRATReajustado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.PicRemuneracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicRemuneracao.ResumeLayout(False)
        CType(Me.trgFpasTerceiros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.PicGPSPendente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicGPSPendente.ResumeLayout(False)
        CType(Me.trgGPSPendente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage3.ResumeLayout(False)
        CType(Me.PicProcesso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicProcesso.ResumeLayout(False)
        Me.PicProcesso.PerformLayout()
        CType(Me.mskNrProcessoRAT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrProcessoFAP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodigoSuspensaoFAP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodigoSuspensaoRAT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.MskCdVerbaCovid19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlLimite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents optinGeraTomador As SUControls.SUOptionButton
    Public WithEvents OptInGeraTrabalhador As SUControls.SUOptionButton
    Public WithEvents mskcdTomador As SUControls.SUMask
    Public WithEvents CboTpAtividade As SUControls.SUComboBox
    Public WithEvents lblGrau_003 As SUControls.SULabel
    Public WithEvents lblGrau_005 As SUControls.SULabel
    Public WithEvents LblDsTerceiros As SUControls.SULabel
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents MskCdVerba As SUControls.SUMask
    Public WithEvents txtVlLimite As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents MskCdVerbaCovid19 As SUControls.SUMask
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents PicEndereco As SUControls.SUPictureBox
    Public WithEvents CboFpas620 As SUControls.SUComboBox
    Public WithEvents MskCdPagamentoGps As SUControls.SUMask
    Public WithEvents txtVlSat As SUControls.SUMask
    Public WithEvents TxtVlEmpresa As SUControls.SUMask
    Public WithEvents CboCriterioPagto As SUControls.SUComboBox
    Public WithEvents MskCdFpas As SUControls.SUMask
    Public WithEvents txtvlFAP As SUControls.SUMask
    Public WithEvents txtvlRATReajustado As SUControls.SUMask
    Public WithEvents lblGrau_007 As SUControls.SULabel
    Public WithEvents lblGrau_008 As SUControls.SULabel
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents PicRemuneracao As SUControls.SUPictureBox
    Public WithEvents trgFpasTerceiros As SUControls.SUGrid
    Public WithEvents LblTTPcContribuicao As SUControls.SULabel
    Public WithEvents LblTTCdTerceiro As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents PicGPSPendente As SUControls.SUPictureBox
    Public WithEvents trgGPSPendente As SUControls.SUGrid
    Public WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents PicProcesso As SUControls.SUPictureBox
    Public WithEvents mskNrProcessoRAT As SUControls.SUMask
    Public WithEvents cboTpProcessoRAT As SUControls.SUComboBox
    Public WithEvents mskNrProcessoFAP As SUControls.SUMask
    Public WithEvents cboTpProcessoFAP As SUControls.SUComboBox
    Public WithEvents mskCodigoSuspensaoFAP As SUControls.SUMask
    Public WithEvents mskCodigoSuspensaoRAT As SUControls.SUMask
    Public WithEvents lblTpProcessoRAT As SUControls.SULabel
    Public WithEvents lblTpFAP As SUControls.SULabel
    Friend WithEvents EnviarFAPCheckBox As SUControls.SUCheckBox
End Class
