Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFaixaCalculo
    Inherits frmBase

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Public WithEvents cboTpFaixa As SUControls.SUComboBox
    Public WithEvents mskVlTeto As SUControls.SUMask
    Public WithEvents mskVlPiso As SUControls.SUMask
    Public WithEvents cmdUltimoFaixaCalculo As SUControls.SUFocusButton
    Public WithEvents cmdFaixaCalculoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoFaixaCalculo As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroFaixaCalculo As SUControls.SUFocusButton
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents grdRegistros As SUControls.SUGrid
    Public WithEvents cboSinal As SUControls.SUComboBox
    Public WithEvents txtTpOperacao As SUControls.SUMask
    Public WithEvents mskVlIntervalo As SUControls.SUMask
    Public WithEvents mskPcIntervalo As SUControls.SUMask
    Public WithEvents mskVlFinalIntervalo As SUControls.SUMask
    Public WithEvents lblsinal As SUControls.SULabel
    Public WithEvents mskcdFaixaCalculo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsFaixa As SUControls.SUMask
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents cmdPrimeiraFaixaComparacao As SUControls.SUFocusButton
    Public WithEvents cmdFaixaComparacaoProxima As SUControls.SUFocusButton
    Public WithEvents cmdFaixaComparacaoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdUltimaFaixaComparacao As SUControls.SUFocusButton
    Public WithEvents mskDtReferencia As SUControls.SUMask
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFaixaCalculo))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboTpFaixa = New SUControls.SUComboBox()
        Me.mskVlTeto = New SUControls.SUMask()
        Me.mskVlPiso = New SUControls.SUMask()
        Me.cmdUltimoFaixaCalculo = New SUControls.SUFocusButton()
        Me.cmdFaixaCalculoAnterior = New SUControls.SUFocusButton()
        Me.cmdProximoFaixaCalculo = New SUControls.SUFocusButton()
        Me.cmdPrimeiroFaixaCalculo = New SUControls.SUFocusButton()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.grdRegistros = New SUControls.SUGrid()
        Me.cboSinal = New SUControls.SUComboBox()
        Me.txtTpOperacao = New SUControls.SUMask()
        Me.mskVlIntervalo = New SUControls.SUMask()
        Me.mskPcIntervalo = New SUControls.SUMask()
        Me.mskVlFinalIntervalo = New SUControls.SUMask()
        Me.lblsinal = New SUControls.SULabel()
        Me.mskcdFaixaCalculo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsFaixa = New SUControls.SUMask()
        Me.Label3 = New SUControls.SULabel()
        Me.cmdPrimeiraFaixaComparacao = New SUControls.SUFocusButton()
        Me.cmdFaixaComparacaoProxima = New SUControls.SUFocusButton()
        Me.cmdFaixaComparacaoAnterior = New SUControls.SUFocusButton()
        Me.cmdUltimaFaixaComparacao = New SUControls.SUFocusButton()
        Me.mskDtReferencia = New SUControls.SUMask()
        CType(Me.mskVlTeto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskVlPiso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.grdRegistros, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTpOperacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskVlIntervalo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPcIntervalo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskVlFinalIntervalo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFaixaCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsFaixa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboTpFaixa
        '
        Me.cboTpFaixa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpFaixa.Location = New System.Drawing.Point(113, 167)
        Me.cboTpFaixa.Name = "cboTpFaixa"
        Me.cboTpFaixa.Size = New System.Drawing.Size(164, 21)
        Me.cboTpFaixa.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpFaixa.TabIndex = 5
        '
        'mskVlTeto
        '
        Me.mskVlTeto.Alignment = SUControls.SUMaskAlignment.saRightJustify
        Me.mskVlTeto.Caption = "Valor do Teto:"
        Me.mskVlTeto.DataType = SUControls.SUMaskDataType.sugpCurrency
        Me.mskVlTeto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVlTeto.KeyPreview = True
        Me.mskVlTeto.Location = New System.Drawing.Point(37, 141)
        Me.mskVlTeto.Mask = "##########0,00"
        Me.mskVlTeto.Name = "mskVlTeto"
        Me.mskVlTeto.Scrollbars = SUControls.SUMaskScrollbars.susmVertical
        Me.mskVlTeto.Size = New System.Drawing.Size(196, 20)
        Me.mskVlTeto.TabIndex = 4
        '
        'mskVlPiso
        '
        Me.mskVlPiso.Alignment = SUControls.SUMaskAlignment.saRightJustify
        Me.mskVlPiso.Caption = "Valor do Piso:"
        Me.mskVlPiso.ConsiderNullAsZero = False
        Me.mskVlPiso.DataType = SUControls.SUMaskDataType.sugpCurrency
        Me.mskVlPiso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVlPiso.KeyPreview = True
        Me.mskVlPiso.Location = New System.Drawing.Point(37, 114)
        Me.mskVlPiso.Mask = "##########0,00"
        Me.mskVlPiso.Name = "mskVlPiso"
        Me.mskVlPiso.Scrollbars = SUControls.SUMaskScrollbars.susmVertical
        Me.mskVlPiso.Size = New System.Drawing.Size(196, 20)
        Me.mskVlPiso.TabIndex = 3
        '
        'cmdUltimoFaixaCalculo
        '
        Me.cmdUltimoFaixaCalculo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoFaixaCalculo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoFaixaCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoFaixaCalculo.Image = CType(resources.GetObject("cmdUltimoFaixaCalculo.Image"), System.Drawing.Image)
        Me.cmdUltimoFaixaCalculo.Location = New System.Drawing.Point(221, 63)
        Me.cmdUltimoFaixaCalculo.Name = "cmdUltimoFaixaCalculo"
        Me.cmdUltimoFaixaCalculo.Picture = CType(resources.GetObject("cmdUltimoFaixaCalculo.Picture"), System.Drawing.Image)
        Me.cmdUltimoFaixaCalculo.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoFaixaCalculo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoFaixaCalculo.TabIndex = 10
        Me.cmdUltimoFaixaCalculo.TabStop = False
        Me.cmdUltimoFaixaCalculo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoFaixaCalculo.UseVisualStyleBackColor = False
        '
        'cmdFaixaCalculoAnterior
        '
        Me.cmdFaixaCalculoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFaixaCalculoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFaixaCalculoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFaixaCalculoAnterior.Image = CType(resources.GetObject("cmdFaixaCalculoAnterior.Image"), System.Drawing.Image)
        Me.cmdFaixaCalculoAnterior.Location = New System.Drawing.Point(188, 63)
        Me.cmdFaixaCalculoAnterior.Name = "cmdFaixaCalculoAnterior"
        Me.cmdFaixaCalculoAnterior.Picture = CType(resources.GetObject("cmdFaixaCalculoAnterior.Picture"), System.Drawing.Image)
        Me.cmdFaixaCalculoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFaixaCalculoAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFaixaCalculoAnterior.TabIndex = 11
        Me.cmdFaixaCalculoAnterior.TabStop = False
        Me.cmdFaixaCalculoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFaixaCalculoAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximoFaixaCalculo
        '
        Me.cmdProximoFaixaCalculo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoFaixaCalculo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoFaixaCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoFaixaCalculo.Image = CType(resources.GetObject("cmdProximoFaixaCalculo.Image"), System.Drawing.Image)
        Me.cmdProximoFaixaCalculo.Location = New System.Drawing.Point(205, 63)
        Me.cmdProximoFaixaCalculo.Name = "cmdProximoFaixaCalculo"
        Me.cmdProximoFaixaCalculo.Picture = CType(resources.GetObject("cmdProximoFaixaCalculo.Picture"), System.Drawing.Image)
        Me.cmdProximoFaixaCalculo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoFaixaCalculo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoFaixaCalculo.TabIndex = 12
        Me.cmdProximoFaixaCalculo.TabStop = False
        Me.cmdProximoFaixaCalculo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoFaixaCalculo.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroFaixaCalculo
        '
        Me.cmdPrimeiroFaixaCalculo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroFaixaCalculo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroFaixaCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroFaixaCalculo.Image = CType(resources.GetObject("cmdPrimeiroFaixaCalculo.Image"), System.Drawing.Image)
        Me.cmdPrimeiroFaixaCalculo.Location = New System.Drawing.Point(172, 63)
        Me.cmdPrimeiroFaixaCalculo.Name = "cmdPrimeiroFaixaCalculo"
        Me.cmdPrimeiroFaixaCalculo.Picture = CType(resources.GetObject("cmdPrimeiroFaixaCalculo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroFaixaCalculo.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroFaixaCalculo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroFaixaCalculo.TabIndex = 16
        Me.cmdPrimeiroFaixaCalculo.TabStop = False
        Me.cmdPrimeiroFaixaCalculo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroFaixaCalculo.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.grdRegistros)
        Me.Frame3D1.Controls.Add(Me.cboSinal)
        Me.Frame3D1.Controls.Add(Me.txtTpOperacao)
        Me.Frame3D1.Controls.Add(Me.mskVlIntervalo)
        Me.Frame3D1.Controls.Add(Me.mskPcIntervalo)
        Me.Frame3D1.Controls.Add(Me.mskVlFinalIntervalo)
        Me.Frame3D1.Controls.Add(Me.lblsinal)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(7, 199)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(620, 181)
        Me.Frame3D1.TabIndex = 5
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Intervalos da Faixa de Comparação:"
        '
        'grdRegistros
        '
        Me.grdRegistros.AutoRedraw = True
        Me.grdRegistros.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.grdRegistros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdRegistros.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.susbNone
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Editable = True
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.susbNone
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.grdRegistros.Layouts.Add(SuGridLayout1)
        Me.grdRegistros.Location = New System.Drawing.Point(100, 48)
        Me.grdRegistros.Name = "grdRegistros"
        Me.grdRegistros.Size = New System.Drawing.Size(444, 124)
        Me.grdRegistros.TabIndex = 10
        Me.grdRegistros.UserLayout = False
        '
        'cboSinal
        '
        Me.cboSinal.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSinal.Location = New System.Drawing.Point(558, 21)
        Me.cboSinal.Name = "cboSinal"
        Me.cboSinal.Size = New System.Drawing.Size(40, 21)
        Me.cboSinal.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSinal.TabIndex = 9
        '
        'txtTpOperacao
        '
        Me.txtTpOperacao.Caption = "Sinal:"
        Me.txtTpOperacao.ConsiderNullAsZero = False
        Me.txtTpOperacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTpOperacao.KeyPreview = True
        Me.txtTpOperacao.Location = New System.Drawing.Point(525, 24)
        Me.txtTpOperacao.MaxLength = 1
        Me.txtTpOperacao.Name = "txtTpOperacao"
        Me.txtTpOperacao.Size = New System.Drawing.Size(58, 20)
        Me.txtTpOperacao.TabIndex = 9
        Me.txtTpOperacao.Visible = False
        '
        'mskVlIntervalo
        '
        Me.mskVlIntervalo.Alignment = SUControls.SUMaskAlignment.saRightJustify
        Me.mskVlIntervalo.Caption = "Parcela:"
        Me.mskVlIntervalo.ConsiderNullAsZero = False
        Me.mskVlIntervalo.DataType = SUControls.SUMaskDataType.sugpCurrency
        Me.mskVlIntervalo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVlIntervalo.KeyPreview = True
        Me.mskVlIntervalo.Location = New System.Drawing.Point(368, 24)
        Me.mskVlIntervalo.Mask = "##########0,00"
        Me.mskVlIntervalo.Name = "mskVlIntervalo"
        Me.mskVlIntervalo.Scrollbars = SUControls.SUMaskScrollbars.susmVertical
        Me.mskVlIntervalo.Size = New System.Drawing.Size(153, 20)
        Me.mskVlIntervalo.TabIndex = 8
        '
        'mskPcIntervalo
        '
        Me.mskPcIntervalo.Alignment = SUControls.SUMaskAlignment.saRightJustify
        Me.mskPcIntervalo.Caption = "Percentual:"
        Me.mskPcIntervalo.ConsiderNullAsZero = False
        Me.mskPcIntervalo.DataType = SUControls.SUMaskDataType.sugpCurrency
        Me.mskPcIntervalo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPcIntervalo.KeyPreview = True
        Me.mskPcIntervalo.Location = New System.Drawing.Point(230, 24)
        Me.mskPcIntervalo.Mask = "##0,0000"
        Me.mskPcIntervalo.Name = "mskPcIntervalo"
        Me.mskPcIntervalo.Scrollbars = SUControls.SUMaskScrollbars.susmVertical
        Me.mskPcIntervalo.Size = New System.Drawing.Size(128, 20)
        Me.mskPcIntervalo.TabIndex = 7
        '
        'mskVlFinalIntervalo
        '
        Me.mskVlFinalIntervalo.Alignment = SUControls.SUMaskAlignment.saRightJustify
        Me.mskVlFinalIntervalo.Caption = "Base de Cálculo:"
        Me.mskVlFinalIntervalo.ConsiderNullAsZero = False
        Me.mskVlFinalIntervalo.DataType = SUControls.SUMaskDataType.sugpCurrency
        Me.mskVlFinalIntervalo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVlFinalIntervalo.KeyPreview = True
        Me.mskVlFinalIntervalo.Location = New System.Drawing.Point(16, 24)
        Me.mskVlFinalIntervalo.Mask = "##########0,00"
        Me.mskVlFinalIntervalo.Name = "mskVlFinalIntervalo"
        Me.mskVlFinalIntervalo.Scrollbars = SUControls.SUMaskScrollbars.susmVertical
        Me.mskVlFinalIntervalo.Size = New System.Drawing.Size(192, 20)
        Me.mskVlFinalIntervalo.TabIndex = 6
        '
        'lblsinal
        '
        Me.lblsinal.BackColor = System.Drawing.SystemColors.Control
        Me.lblsinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblsinal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblsinal.Location = New System.Drawing.Point(528, 24)
        Me.lblsinal.Name = "lblsinal"
        Me.lblsinal.Size = New System.Drawing.Size(31, 16)
        Me.lblsinal.TabIndex = 17
        Me.lblsinal.Text = "Sinal:"
        '
        'mskcdFaixaCalculo
        '
        Me.mskcdFaixaCalculo.Alignment = SUControls.SUMaskAlignment.saRightJustify
        Me.mskcdFaixaCalculo.Caption = "Código:"
        Me.mskcdFaixaCalculo.ConsiderNullAsZero = False
        Me.mskcdFaixaCalculo.DataType = SUControls.SUMaskDataType.sugpCurrency
        Me.mskcdFaixaCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFaixaCalculo.HelpButton = True
        Me.mskcdFaixaCalculo.KeyPreview = True
        Me.mskcdFaixaCalculo.Location = New System.Drawing.Point(69, 63)
        Me.mskcdFaixaCalculo.Mask = "####"
        Me.mskcdFaixaCalculo.Name = "mskcdFaixaCalculo"
        Me.mskcdFaixaCalculo.Scrollbars = SUControls.SUMaskScrollbars.susmVertical
        Me.mskcdFaixaCalculo.Size = New System.Drawing.Size(104, 20)
        Me.mskcdFaixaCalculo.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(636, 39)
        Me.sbbButtonBar.TabIndex = 14
        '
        'txtdsFaixa
        '
        Me.txtdsFaixa.Caption = "Descrição:"
        Me.txtdsFaixa.ConsiderNullAsZero = False
        Me.txtdsFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsFaixa.KeyPreview = True
        Me.txtdsFaixa.Location = New System.Drawing.Point(53, 89)
        Me.txtdsFaixa.MaxLength = 20
        Me.txtdsFaixa.Name = "txtdsFaixa"
        Me.txtdsFaixa.Size = New System.Drawing.Size(308, 20)
        Me.txtdsFaixa.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(31, 170)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 20)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Tipo:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdPrimeiraFaixaComparacao
        '
        Me.cmdPrimeiraFaixaComparacao.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiraFaixaComparacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiraFaixaComparacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiraFaixaComparacao.HelpContextID = 112402
        Me.cmdPrimeiraFaixaComparacao.Image = CType(resources.GetObject("cmdPrimeiraFaixaComparacao.Image"), System.Drawing.Image)
        Me.cmdPrimeiraFaixaComparacao.Location = New System.Drawing.Point(198, 36)
        Me.cmdPrimeiraFaixaComparacao.Name = "cmdPrimeiraFaixaComparacao"
        Me.cmdPrimeiraFaixaComparacao.Picture = CType(resources.GetObject("cmdPrimeiraFaixaComparacao.Picture"), System.Drawing.Image)
        Me.cmdPrimeiraFaixaComparacao.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiraFaixaComparacao.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiraFaixaComparacao.TabIndex = 18
        Me.cmdPrimeiraFaixaComparacao.TabStop = False
        Me.cmdPrimeiraFaixaComparacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiraFaixaComparacao.UseVisualStyleBackColor = False
        '
        'cmdFaixaComparacaoProxima
        '
        Me.cmdFaixaComparacaoProxima.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFaixaComparacaoProxima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFaixaComparacaoProxima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFaixaComparacaoProxima.HelpContextID = 112402
        Me.cmdFaixaComparacaoProxima.Image = CType(resources.GetObject("cmdFaixaComparacaoProxima.Image"), System.Drawing.Image)
        Me.cmdFaixaComparacaoProxima.Location = New System.Drawing.Point(231, 36)
        Me.cmdFaixaComparacaoProxima.Name = "cmdFaixaComparacaoProxima"
        Me.cmdFaixaComparacaoProxima.Picture = CType(resources.GetObject("cmdFaixaComparacaoProxima.Picture"), System.Drawing.Image)
        Me.cmdFaixaComparacaoProxima.Size = New System.Drawing.Size(16, 19)
        Me.cmdFaixaComparacaoProxima.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFaixaComparacaoProxima.TabIndex = 19
        Me.cmdFaixaComparacaoProxima.TabStop = False
        Me.cmdFaixaComparacaoProxima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFaixaComparacaoProxima.UseVisualStyleBackColor = False
        '
        'cmdFaixaComparacaoAnterior
        '
        Me.cmdFaixaComparacaoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFaixaComparacaoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFaixaComparacaoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFaixaComparacaoAnterior.HelpContextID = 112402
        Me.cmdFaixaComparacaoAnterior.Image = CType(resources.GetObject("cmdFaixaComparacaoAnterior.Image"), System.Drawing.Image)
        Me.cmdFaixaComparacaoAnterior.Location = New System.Drawing.Point(214, 36)
        Me.cmdFaixaComparacaoAnterior.Name = "cmdFaixaComparacaoAnterior"
        Me.cmdFaixaComparacaoAnterior.Picture = CType(resources.GetObject("cmdFaixaComparacaoAnterior.Picture"), System.Drawing.Image)
        Me.cmdFaixaComparacaoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFaixaComparacaoAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFaixaComparacaoAnterior.TabIndex = 20
        Me.cmdFaixaComparacaoAnterior.TabStop = False
        Me.cmdFaixaComparacaoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFaixaComparacaoAnterior.UseVisualStyleBackColor = False
        '
        'cmdUltimaFaixaComparacao
        '
        Me.cmdUltimaFaixaComparacao.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimaFaixaComparacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimaFaixaComparacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimaFaixaComparacao.HelpContextID = 112402
        Me.cmdUltimaFaixaComparacao.Image = CType(resources.GetObject("cmdUltimaFaixaComparacao.Image"), System.Drawing.Image)
        Me.cmdUltimaFaixaComparacao.Location = New System.Drawing.Point(246, 36)
        Me.cmdUltimaFaixaComparacao.Name = "cmdUltimaFaixaComparacao"
        Me.cmdUltimaFaixaComparacao.Picture = CType(resources.GetObject("cmdUltimaFaixaComparacao.Picture"), System.Drawing.Image)
        Me.cmdUltimaFaixaComparacao.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimaFaixaComparacao.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimaFaixaComparacao.TabIndex = 21
        Me.cmdUltimaFaixaComparacao.TabStop = False
        Me.cmdUltimaFaixaComparacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimaFaixaComparacao.UseVisualStyleBackColor = False
        '
        'mskDtReferencia
        '
        Me.mskDtReferencia.Caption = "Data de Referência:"
        Me.mskDtReferencia.ConsiderNullAsZero = False
        Me.mskDtReferencia.DataType = SUControls.SUMaskDataType.sugpDate
        Me.mskDtReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtReferencia.HelpButton = True
        Me.mskDtReferencia.HelpContextID = 112402
        Me.mskDtReferencia.KeyPreview = True
        Me.mskDtReferencia.Location = New System.Drawing.Point(9, 35)
        Me.mskDtReferencia.Mask = "MM/YYYY"
        Me.mskDtReferencia.Name = "mskDtReferencia"
        Me.mskDtReferencia.Scrollbars = SUControls.SUMaskScrollbars.susmVertical
        Me.mskDtReferencia.Size = New System.Drawing.Size(189, 20)
        Me.mskDtReferencia.TabIndex = 1
        Me.mskDtReferencia.Version = SUControls.SUMaskButton.Standard
        '
        'frmFaixaCalculo
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(636, 392)
        Me.Controls.Add(Me.mskDtReferencia)
        Me.Controls.Add(Me.cmdPrimeiraFaixaComparacao)
        Me.Controls.Add(Me.cmdFaixaComparacaoProxima)
        Me.Controls.Add(Me.cmdFaixaComparacaoAnterior)
        Me.Controls.Add(Me.cmdUltimaFaixaComparacao)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboTpFaixa)
        Me.Controls.Add(Me.mskVlTeto)
        Me.Controls.Add(Me.mskVlPiso)
        Me.Controls.Add(Me.cmdUltimoFaixaCalculo)
        Me.Controls.Add(Me.cmdFaixaCalculoAnterior)
        Me.Controls.Add(Me.cmdProximoFaixaCalculo)
        Me.Controls.Add(Me.cmdPrimeiroFaixaCalculo)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.mskcdFaixaCalculo)
        Me.Controls.Add(Me.txtdsFaixa)
        Me.Controls.Add(Me.Label3)
        Me.HelpContextID = 99300
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(246, 374)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFaixaCalculo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuTabelasF"
        Me.Text = "Faixa de Comparação"
        CType(Me.mskVlTeto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskVlPiso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.grdRegistros, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTpOperacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskVlIntervalo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPcIntervalo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskVlFinalIntervalo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFaixaCalculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsFaixa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
