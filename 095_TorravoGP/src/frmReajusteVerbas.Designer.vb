<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReajusteVerbas
    Inherits frmBase

    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picValor As SUControls.SUPictureBox
    Public WithEvents optDePara As SUControls.SUOptionButton
    Public WithEvents optValor As SUControls.SUOptionButton
    Public WithEvents txtValor As SUControls.SUMask
    Public WithEvents txtValorPara As SUControls.SUMask
    Public WithEvents txtValorDe As SUControls.SUMask
    Public WithEvents mskCdVerbaValor As SUControls.SUMask
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picPercentual As SUControls.SUPictureBox
    Public WithEvents grdRegistrosPercentual As SUControls.SUGrid
    Public WithEvents mskdtMinimaAposent As SUControls.SUMask
    Public WithEvents mskcdIndiceAposent As SUControls.SUMask
    Public WithEvents mskCdVerba_000 As SUControls.SUMask
    Public WithEvents optPercentualFixo As SUControls.SUOptionButton
    Public WithEvents optPercentualVariavel As SUControls.SUOptionButton
    Public WithEvents txtPcReajusteFixo As SUControls.SUMask
    Public WithEvents txtPercentualIntegral As SUControls.SUMask
    Public WithEvents txtPercentualReduzido As SUControls.SUMask
    Public WithEvents txtVlLimitePcIntegral As SUControls.SUMask
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents picFaixa As SUControls.SUPictureBox
    Public WithEvents grdRegistrosFaixa As SUControls.SUGrid
    Public WithEvents mskCdVerba_001 As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents picInformacoesGerais As SUControls.SUPictureBox
    Public WithEvents chkinValorAtual As SUControls.SUCheckBox
    Public WithEvents mskDtInicioValidade As SUControls.SUMask
    Public WithEvents optAtualizar As SUControls.SUOptionButton
    Public WithEvents optSimular As SUControls.SUOptionButton
    Public WithEvents chkRelatorioAtualizacao As SUControls.SUCheckBox
    Public WithEvents mskCdMotivoReajuste As SUControls.SUMask
    Public WithEvents txtArredondamento As SUControls.SUMask

    'Required by the Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReajusteVerbas))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.picTabs = New SUControls.SUTab
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage
        Me.picValor = New SUControls.SUPictureBox
        Me.optDePara = New SUControls.SUOptionButton
        Me.optValor = New SUControls.SUOptionButton
        Me.txtValor = New SUControls.SUMask
        Me.txtValorPara = New SUControls.SUMask
        Me.txtValorDe = New SUControls.SUMask
        Me.mskCdVerbaValor = New SUControls.SUMask
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage
        Me.picPercentual = New SUControls.SUPictureBox
        Me.grdRegistrosPercentual = New SUControls.SUGrid
        Me.mskdtMinimaAposent = New SUControls.SUMask
        Me.mskcdIndiceAposent = New SUControls.SUMask
        Me.mskCdVerba_000 = New SUControls.SUMask
        Me.optPercentualFixo = New SUControls.SUOptionButton
        Me.optPercentualVariavel = New SUControls.SUOptionButton
        Me.txtPcReajusteFixo = New SUControls.SUMask
        Me.txtPercentualIntegral = New SUControls.SUMask
        Me.txtPercentualReduzido = New SUControls.SUMask
        Me.txtVlLimitePcIntegral = New SUControls.SUMask
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage
        Me.picFaixa = New SUControls.SUPictureBox
        Me.grdRegistrosFaixa = New SUControls.SUGrid
        Me.mskCdVerba_001 = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.picInformacoesGerais = New SUControls.SUPictureBox
        Me.chkinValorAtual = New SUControls.SUCheckBox
        Me.mskDtInicioValidade = New SUControls.SUMask
        Me.optAtualizar = New SUControls.SUOptionButton
        Me.optSimular = New SUControls.SUOptionButton
        Me.chkRelatorioAtualizacao = New SUControls.SUCheckBox
        Me.mskCdMotivoReajuste = New SUControls.SUMask
        Me.txtArredondamento = New SUControls.SUMask
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picValor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picValor.SuspendLayout()
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorPara, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtValorDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerbaValor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picPercentual, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPercentual.SuspendLayout()
        CType(Me.grdRegistrosPercentual, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMinimaAposent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdIndiceAposent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerba_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPcReajusteFixo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPercentualIntegral, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPercentualReduzido, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlLimitePcIntegral, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.picFaixa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picFaixa.SuspendLayout()
        CType(Me.grdRegistrosFaixa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerba_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picInformacoesGerais, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picInformacoesGerais.SuspendLayout()
        CType(Me.mskDtInicioValidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdMotivoReajuste, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtArredondamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(8, 112)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(597, 246)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 33
        Me.picTabs.TabMaxWidth = 0
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picValor)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(589, 218)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Valor"
        '
        'picValor
        '
        Me.picValor.BackColor = System.Drawing.SystemColors.Control
        Me.picValor.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6BorderStyleFixedSingle
        Me.picValor.Controls.Add(Me.optDePara)
        Me.picValor.Controls.Add(Me.optValor)
        Me.picValor.Controls.Add(Me.txtValor)
        Me.picValor.Controls.Add(Me.txtValorPara)
        Me.picValor.Controls.Add(Me.txtValorDe)
        Me.picValor.Controls.Add(Me.mskCdVerbaValor)
        Me.picValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picValor.ForeColor = System.Drawing.SystemColors.Control
        Me.picValor.Location = New System.Drawing.Point(4, 4)
        Me.picValor.Name = "picValor"
        Me.picValor.ScaleHeight = 3768.978!
        Me.picValor.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picValor.ScaleWidth = 8401.049!
        Me.picValor.Size = New System.Drawing.Size(572, 205)
        Me.picValor.TabIndex = 7
        '
        'optDePara
        '
        Me.optDePara.BackColor = System.Drawing.SystemColors.Control
        Me.optDePara.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optDePara.Checked = True
        Me.optDePara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDePara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDePara.Location = New System.Drawing.Point(108, 52)
        Me.optDePara.Name = "optDePara"
        Me.optDePara.Size = New System.Drawing.Size(118, 18)
        Me.optDePara.TabIndex = 8
        Me.optDePara.TabStop = True
        Me.optDePara.Text = "Valor &De/Para"
        Me.optDePara.UseVisualStyleBackColor = False
        '
        'optValor
        '
        Me.optValor.BackColor = System.Drawing.SystemColors.Control
        Me.optValor.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optValor.Location = New System.Drawing.Point(326, 52)
        Me.optValor.Name = "optValor"
        Me.optValor.Size = New System.Drawing.Size(73, 18)
        Me.optValor.TabIndex = 9
        Me.optValor.TabStop = True
        Me.optValor.Text = "Val&or"
        Me.optValor.UseVisualStyleBackColor = False
        '
        'txtValor
        '
        Me.txtValor.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtValor.Caption = "Valor:"
        Me.txtValor.ConsiderNullAsZero = False
        Me.txtValor.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtValor.Enabled = False
        Me.txtValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValor.KeyPreview = True
        Me.txtValor.Location = New System.Drawing.Point(94, 108)
        Me.txtValor.Mask = "#######0,00"
        Me.txtValor.Name = "txtValor"
        Me.txtValor.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtValor.Size = New System.Drawing.Size(147, 20)
        Me.txtValor.TabIndex = 12
        '
        'txtValorPara
        '
        Me.txtValorPara.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtValorPara.Caption = "Para:"
        Me.txtValorPara.ConsiderNullAsZero = False
        Me.txtValorPara.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtValorPara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorPara.KeyPreview = True
        Me.txtValorPara.Location = New System.Drawing.Point(244, 78)
        Me.txtValorPara.Mask = "#######0,00"
        Me.txtValorPara.Name = "txtValorPara"
        Me.txtValorPara.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtValorPara.Size = New System.Drawing.Size(143, 20)
        Me.txtValorPara.TabIndex = 11
        '
        'txtValorDe
        '
        Me.txtValorDe.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtValorDe.Caption = "Valor => De:"
        Me.txtValorDe.ConsiderNullAsZero = False
        Me.txtValorDe.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtValorDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValorDe.KeyPreview = True
        Me.txtValorDe.Location = New System.Drawing.Point(62, 78)
        Me.txtValorDe.Mask = "#######0,00"
        Me.txtValorDe.Name = "txtValorDe"
        Me.txtValorDe.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtValorDe.Size = New System.Drawing.Size(179, 20)
        Me.txtValorDe.TabIndex = 10
        '
        'mskCdVerbaValor
        '
        Me.mskCdVerbaValor.Caption = "Verba:"
        Me.mskCdVerbaValor.ConsiderNullAsZero = False
        Me.mskCdVerbaValor.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskCdVerbaValor.DescriptionLength = 30
        Me.mskCdVerbaValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerbaValor.HelpButton = True
        Me.mskCdVerbaValor.KeyPreview = True
        Me.mskCdVerbaValor.Location = New System.Drawing.Point(90, 26)
        Me.mskCdVerbaValor.Mask = "###0"
        Me.mskCdVerbaValor.Name = "mskCdVerbaValor"
        Me.mskCdVerbaValor.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdVerbaValor.Size = New System.Drawing.Size(462, 20)
        Me.mskCdVerbaValor.TabIndex = 7
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picPercentual)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(589, 218)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Percentual"
        '
        'picPercentual
        '
        Me.picPercentual.BackColor = System.Drawing.SystemColors.Control
        Me.picPercentual.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6BorderStyleFixedSingle
        Me.picPercentual.Controls.Add(Me.grdRegistrosPercentual)
        Me.picPercentual.Controls.Add(Me.mskdtMinimaAposent)
        Me.picPercentual.Controls.Add(Me.mskcdIndiceAposent)
        Me.picPercentual.Controls.Add(Me.mskCdVerba_000)
        Me.picPercentual.Controls.Add(Me.optPercentualFixo)
        Me.picPercentual.Controls.Add(Me.optPercentualVariavel)
        Me.picPercentual.Controls.Add(Me.txtPcReajusteFixo)
        Me.picPercentual.Controls.Add(Me.txtPercentualIntegral)
        Me.picPercentual.Controls.Add(Me.txtPercentualReduzido)
        Me.picPercentual.Controls.Add(Me.txtVlLimitePcIntegral)
        Me.picPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPercentual.ForeColor = System.Drawing.SystemColors.Control
        Me.picPercentual.Location = New System.Drawing.Point(4, 4)
        Me.picPercentual.Name = "picPercentual"
        Me.picPercentual.ScaleHeight = 3018.956!
        Me.picPercentual.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picPercentual.ScaleWidth = 8401.049!
        Me.picPercentual.Size = New System.Drawing.Size(572, 213)
        Me.picPercentual.TabIndex = 13
        Me.picPercentual.Visible = False
        '
        'grdRegistrosPercentual
        '
        Me.grdRegistrosPercentual.AutoRedraw = True
        Me.grdRegistrosPercentual.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.grdRegistrosPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdRegistrosPercentual.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = SUControls.SUGridVListStyle.Standard
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Editable = True
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = SUControls.SUGridVListStyle.Standard
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.grdRegistrosPercentual.Layouts.Add(SuGridLayout1)
        Me.grdRegistrosPercentual.Location = New System.Drawing.Point(100, 132)
        Me.grdRegistrosPercentual.Name = "grdRegistrosPercentual"
        Me.grdRegistrosPercentual.Size = New System.Drawing.Size(415, 70)
        Me.grdRegistrosPercentual.TabIndex = 38
        Me.grdRegistrosPercentual.UserLayout = False
        '
        'mskdtMinimaAposent
        '
        Me.mskdtMinimaAposent.Caption = "Data Mínima Indicador Econômico:"
        Me.mskdtMinimaAposent.ConsiderNullAsZero = False
        Me.mskdtMinimaAposent.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtMinimaAposent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMinimaAposent.HelpButton = True
        Me.mskdtMinimaAposent.KeyPreview = True
        Me.mskdtMinimaAposent.Location = New System.Drawing.Point(1, 80)
        Me.mskdtMinimaAposent.Mask = "MM/YYYY"
        Me.mskdtMinimaAposent.Name = "mskdtMinimaAposent"
        Me.mskdtMinimaAposent.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtMinimaAposent.Size = New System.Drawing.Size(256, 20)
        Me.mskdtMinimaAposent.TabIndex = 17
        Me.mskdtMinimaAposent.Version = SUControls.SUMaskButton.DateTimePicker
        '
        'mskcdIndiceAposent
        '
        Me.mskcdIndiceAposent.Caption = "Indicador Econ. p/ Aposentados:"
        Me.mskcdIndiceAposent.ConsiderNullAsZero = False
        Me.mskcdIndiceAposent.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskcdIndiceAposent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIndiceAposent.HelpButton = True
        Me.mskcdIndiceAposent.KeyPreview = True
        Me.mskcdIndiceAposent.Location = New System.Drawing.Point(8, 54)
        Me.mskcdIndiceAposent.Mask = "##0"
        Me.mskcdIndiceAposent.Name = "mskcdIndiceAposent"
        Me.mskcdIndiceAposent.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdIndiceAposent.Size = New System.Drawing.Size(217, 20)
        Me.mskcdIndiceAposent.TabIndex = 16
        '
        'mskCdVerba_000
        '
        Me.mskCdVerba_000.Caption = "Verba:"
        Me.mskCdVerba_000.ConsiderNullAsZero = False
        Me.mskCdVerba_000.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskCdVerba_000.DescriptionLength = 25
        Me.mskCdVerba_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba_000.HelpButton = True
        Me.mskCdVerba_000.KeyPreview = True
        Me.mskCdVerba_000.Location = New System.Drawing.Point(136, 106)
        Me.mskCdVerba_000.Mask = "###0"
        Me.mskCdVerba_000.Name = "mskCdVerba_000"
        Me.mskCdVerba_000.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdVerba_000.Size = New System.Drawing.Size(381, 20)
        Me.mskCdVerba_000.TabIndex = 18
        '
        'optPercentualFixo
        '
        Me.optPercentualFixo.BackColor = System.Drawing.SystemColors.Control
        Me.optPercentualFixo.Checked = True
        Me.optPercentualFixo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPercentualFixo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPercentualFixo.Location = New System.Drawing.Point(46, 6)
        Me.optPercentualFixo.Name = "optPercentualFixo"
        Me.optPercentualFixo.Size = New System.Drawing.Size(149, 20)
        Me.optPercentualFixo.TabIndex = 13
        Me.optPercentualFixo.TabStop = True
        Me.optPercentualFixo.Text = "Reajuste por % F&ixo"
        Me.optPercentualFixo.UseVisualStyleBackColor = False
        '
        'optPercentualVariavel
        '
        Me.optPercentualVariavel.BackColor = System.Drawing.SystemColors.Control
        Me.optPercentualVariavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPercentualVariavel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPercentualVariavel.Location = New System.Drawing.Point(274, 6)
        Me.optPercentualVariavel.Name = "optPercentualVariavel"
        Me.optPercentualVariavel.Size = New System.Drawing.Size(259, 20)
        Me.optPercentualVariavel.TabIndex = 14
        Me.optPercentualVariavel.Text = "Reaj&uste por % Variável (Efeito Cascata)"
        Me.optPercentualVariavel.UseVisualStyleBackColor = False
        '
        'txtPcReajusteFixo
        '
        Me.txtPcReajusteFixo.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtPcReajusteFixo.Caption = "Percentual:"
        Me.txtPcReajusteFixo.ConsiderNullAsZero = False
        Me.txtPcReajusteFixo.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtPcReajusteFixo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPcReajusteFixo.KeyPreview = True
        Me.txtPcReajusteFixo.Location = New System.Drawing.Point(113, 28)
        Me.txtPcReajusteFixo.Mask = "###0,000000"
        Me.txtPcReajusteFixo.Name = "txtPcReajusteFixo"
        Me.txtPcReajusteFixo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtPcReajusteFixo.Size = New System.Drawing.Size(149, 20)
        Me.txtPcReajusteFixo.TabIndex = 15
        '
        'txtPercentualIntegral
        '
        Me.txtPercentualIntegral.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtPercentualIntegral.Caption = "Percentual p/Vlr. Até o Limite:"
        Me.txtPercentualIntegral.ConsiderNullAsZero = False
        Me.txtPercentualIntegral.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtPercentualIntegral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercentualIntegral.KeyPreview = True
        Me.txtPercentualIntegral.Location = New System.Drawing.Point(280, 54)
        Me.txtPercentualIntegral.Mask = "###0,000000"
        Me.txtPercentualIntegral.Name = "txtPercentualIntegral"
        Me.txtPercentualIntegral.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtPercentualIntegral.Size = New System.Drawing.Size(237, 20)
        Me.txtPercentualIntegral.TabIndex = 20
        '
        'txtPercentualReduzido
        '
        Me.txtPercentualReduzido.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtPercentualReduzido.Caption = "Percentual p/Vlr. Acima do Limite:"
        Me.txtPercentualReduzido.ConsiderNullAsZero = False
        Me.txtPercentualReduzido.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtPercentualReduzido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPercentualReduzido.KeyPreview = True
        Me.txtPercentualReduzido.Location = New System.Drawing.Point(264, 80)
        Me.txtPercentualReduzido.Mask = "###0,000000"
        Me.txtPercentualReduzido.Name = "txtPercentualReduzido"
        Me.txtPercentualReduzido.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtPercentualReduzido.Size = New System.Drawing.Size(253, 20)
        Me.txtPercentualReduzido.TabIndex = 21
        '
        'txtVlLimitePcIntegral
        '
        Me.txtVlLimitePcIntegral.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtVlLimitePcIntegral.Caption = "Valor Limite:"
        Me.txtVlLimitePcIntegral.ConsiderNullAsZero = False
        Me.txtVlLimitePcIntegral.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtVlLimitePcIntegral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlLimitePcIntegral.KeyPreview = True
        Me.txtVlLimitePcIntegral.Location = New System.Drawing.Point(364, 28)
        Me.txtVlLimitePcIntegral.Mask = "#######0,00"
        Me.txtVlLimitePcIntegral.Name = "txtVlLimitePcIntegral"
        Me.txtVlLimitePcIntegral.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtVlLimitePcIntegral.Size = New System.Drawing.Size(153, 20)
        Me.txtVlLimitePcIntegral.TabIndex = 19
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.picFaixa)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(589, 218)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "% por Faixa Salarial"
        '
        'picFaixa
        '
        Me.picFaixa.AutoRedraw = True
        Me.picFaixa.BackColor = System.Drawing.SystemColors.Control
        Me.picFaixa.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6BorderStyleFixedSingle
        Me.picFaixa.Controls.Add(Me.grdRegistrosFaixa)
        Me.picFaixa.Controls.Add(Me.mskCdVerba_001)
        Me.picFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picFaixa.ForeColor = System.Drawing.SystemColors.Control
        Me.picFaixa.Location = New System.Drawing.Point(4, 4)
        Me.picFaixa.Name = "picFaixa"
        Me.picFaixa.ScaleHeight = 3524.503!
        Me.picFaixa.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picFaixa.ScaleWidth = 8401.049!
        Me.picFaixa.Size = New System.Drawing.Size(572, 205)
        Me.picFaixa.TabIndex = 22
        '
        'grdRegistrosFaixa
        '
        Me.grdRegistrosFaixa.AutoRedraw = True
        Me.grdRegistrosFaixa.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.grdRegistrosFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdRegistrosFaixa.KeyPreview = True
        SuGridColumn3.Editable = True
        SuGridColumn3.Mask = "&&&&&"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = SUControls.SUGridVListStyle.Standard
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Editable = True
        SuGridColumn4.Mask = "&&&&&"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.VListStyle = SUControls.SUGridVListStyle.Standard
        SuGridColumn4.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn3)
        SuGridLayout2.Columns.Add(SuGridColumn4)
        Me.grdRegistrosFaixa.Layouts.Add(SuGridLayout2)
        Me.grdRegistrosFaixa.Location = New System.Drawing.Point(115, 50)
        Me.grdRegistrosFaixa.Name = "grdRegistrosFaixa"
        Me.grdRegistrosFaixa.Size = New System.Drawing.Size(447, 142)
        Me.grdRegistrosFaixa.TabIndex = 39
        Me.grdRegistrosFaixa.UserLayout = False
        '
        'mskCdVerba_001
        '
        Me.mskCdVerba_001.Caption = "Verba:"
        Me.mskCdVerba_001.ConsiderNullAsZero = False
        Me.mskCdVerba_001.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskCdVerba_001.DescriptionLength = 35
        Me.mskCdVerba_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba_001.HelpButton = True
        Me.mskCdVerba_001.KeyPreview = True
        Me.mskCdVerba_001.Location = New System.Drawing.Point(75, 20)
        Me.mskCdVerba_001.Mask = "###0"
        Me.mskCdVerba_001.Name = "mskCdVerba_001"
        Me.mskCdVerba_001.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdVerba_001.Size = New System.Drawing.Size(487, 20)
        Me.mskCdVerba_001.TabIndex = 22
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(608, 39)
        Me.sbbButtonBar.TabIndex = 28
        '
        'picInformacoesGerais
        '
        Me.picInformacoesGerais.BackColor = System.Drawing.SystemColors.Control
        Me.picInformacoesGerais.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb6BorderStyleNone
        Me.picInformacoesGerais.Controls.Add(Me.chkinValorAtual)
        Me.picInformacoesGerais.Controls.Add(Me.mskDtInicioValidade)
        Me.picInformacoesGerais.Controls.Add(Me.optAtualizar)
        Me.picInformacoesGerais.Controls.Add(Me.optSimular)
        Me.picInformacoesGerais.Controls.Add(Me.chkRelatorioAtualizacao)
        Me.picInformacoesGerais.Controls.Add(Me.mskCdMotivoReajuste)
        Me.picInformacoesGerais.Controls.Add(Me.txtArredondamento)
        Me.picInformacoesGerais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picInformacoesGerais.ForeColor = System.Drawing.SystemColors.Control
        Me.picInformacoesGerais.Location = New System.Drawing.Point(4, 43)
        Me.picInformacoesGerais.Name = "picInformacoesGerais"
        Me.picInformacoesGerais.Size = New System.Drawing.Size(584, 310)
        Me.picInformacoesGerais.TabIndex = 0
        Me.picInformacoesGerais.TabStop = False
        '
        'chkinValorAtual
        '
        Me.chkinValorAtual.BackColor = System.Drawing.SystemColors.Control
        Me.chkinValorAtual.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinValorAtual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinValorAtual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinValorAtual.Location = New System.Drawing.Point(434, 50)
        Me.chkinValorAtual.Name = "chkinValorAtual"
        Me.chkinValorAtual.Size = New System.Drawing.Size(144, 21)
        Me.chkinValorAtual.TabIndex = 6
        Me.chkinValorAtual.Text = "&Considera Valor Atual "
        Me.chkinValorAtual.UseVisualStyleBackColor = False
        '
        'mskDtInicioValidade
        '
        Me.mskDtInicioValidade.Caption = "Início Validade:"
        Me.mskDtInicioValidade.ConsiderNullAsZero = False
        Me.mskDtInicioValidade.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtInicioValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicioValidade.HelpButton = True
        Me.mskDtInicioValidade.KeyPreview = True
        Me.mskDtInicioValidade.Location = New System.Drawing.Point(207, 27)
        Me.mskDtInicioValidade.Mask = "DD/MM/YYYY"
        Me.mskDtInicioValidade.Name = "mskDtInicioValidade"
        Me.mskDtInicioValidade.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtInicioValidade.Size = New System.Drawing.Size(184, 20)
        Me.mskDtInicioValidade.TabIndex = 2
        Me.mskDtInicioValidade.Version = SUControls.SUMaskButton.DateTimePicker
        '
        'optAtualizar
        '
        Me.optAtualizar.BackColor = System.Drawing.SystemColors.Control
        Me.optAtualizar.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optAtualizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAtualizar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAtualizar.Location = New System.Drawing.Point(130, 52)
        Me.optAtualizar.Name = "optAtualizar"
        Me.optAtualizar.Size = New System.Drawing.Size(82, 18)
        Me.optAtualizar.TabIndex = 4
        Me.optAtualizar.TabStop = True
        Me.optAtualizar.Text = "Atuali&zar"
        Me.optAtualizar.UseVisualStyleBackColor = False
        '
        'optSimular
        '
        Me.optSimular.BackColor = System.Drawing.SystemColors.Control
        Me.optSimular.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optSimular.Checked = True
        Me.optSimular.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSimular.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSimular.Location = New System.Drawing.Point(32, 52)
        Me.optSimular.Name = "optSimular"
        Me.optSimular.Size = New System.Drawing.Size(76, 18)
        Me.optSimular.TabIndex = 3
        Me.optSimular.TabStop = True
        Me.optSimular.Text = "Si&mular"
        Me.optSimular.UseVisualStyleBackColor = False
        '
        'chkRelatorioAtualizacao
        '
        Me.chkRelatorioAtualizacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkRelatorioAtualizacao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkRelatorioAtualizacao.Checked = True
        Me.chkRelatorioAtualizacao.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRelatorioAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRelatorioAtualizacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRelatorioAtualizacao.Location = New System.Drawing.Point(228, 50)
        Me.chkRelatorioAtualizacao.Name = "chkRelatorioAtualizacao"
        Me.chkRelatorioAtualizacao.Size = New System.Drawing.Size(172, 21)
        Me.chkRelatorioAtualizacao.TabIndex = 5
        Me.chkRelatorioAtualizacao.Text = "Rela&tório de Atualização"
        Me.chkRelatorioAtualizacao.UseVisualStyleBackColor = False
        '
        'mskCdMotivoReajuste
        '
        Me.mskCdMotivoReajuste.Caption = "Motivo do Reajuste:"
        Me.mskCdMotivoReajuste.ConsiderNullAsZero = False
        Me.mskCdMotivoReajuste.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskCdMotivoReajuste.DescriptionLength = 25
        Me.mskCdMotivoReajuste.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdMotivoReajuste.HelpButton = True
        Me.mskCdMotivoReajuste.KeyPreview = True
        Me.mskCdMotivoReajuste.Location = New System.Drawing.Point(8, 2)
        Me.mskCdMotivoReajuste.Mask = "#0"
        Me.mskCdMotivoReajuste.Name = "mskCdMotivoReajuste"
        Me.mskCdMotivoReajuste.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCdMotivoReajuste.Size = New System.Drawing.Size(428, 20)
        Me.mskCdMotivoReajuste.TabIndex = 0
        '
        'txtArredondamento
        '
        Me.txtArredondamento.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtArredondamento.Caption = "Arredondamento:"
        Me.txtArredondamento.ConsiderNullAsZero = False
        Me.txtArredondamento.DataType = SUControls.SUMaskDataType.Numerico
        Me.txtArredondamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtArredondamento.KeyPreview = True
        Me.txtArredondamento.Location = New System.Drawing.Point(20, 26)
        Me.txtArredondamento.Mask = "###0,00"
        Me.txtArredondamento.Name = "txtArredondamento"
        Me.txtArredondamento.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.txtArredondamento.Size = New System.Drawing.Size(177, 20)
        Me.txtArredondamento.TabIndex = 1
        '
        'frmReajusteVerbas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(608, 362)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.Controls.Add(Me.picInformacoesGerais)
        Me.HelpContextID = 169000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(108, 151)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmReajusteVerbas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuCalculosR"
        Me.Text = "Reajuste Mvto Fixo por Verba"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picValor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picValor.ResumeLayout(False)
        CType(Me.txtValor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorPara, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtValorDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerbaValor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picPercentual, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPercentual.ResumeLayout(False)
        CType(Me.grdRegistrosPercentual, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMinimaAposent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdIndiceAposent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerba_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPcReajusteFixo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPercentualIntegral, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPercentualReduzido, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlLimitePcIntegral, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.picFaixa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picFaixa.ResumeLayout(False)
        CType(Me.grdRegistrosFaixa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerba_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picInformacoesGerais, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picInformacoesGerais.ResumeLayout(False)
        CType(Me.mskDtInicioValidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdMotivoReajuste, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtArredondamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
