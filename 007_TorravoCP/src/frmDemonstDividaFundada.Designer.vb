<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemonstDividaFundada
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstDividaFundada))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame3D3 = New SUControls.SUFrame
        Me.mskNrPaginaInicial = New SUControls.SUMask
        Me.Label3 = New SUControls.SULabel
        Me.Frame3D4 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.lbldsUnidadeGestora = New SUControls.SULabel
        Me.Label4 = New SUControls.SULabel
        Me.Frame3D2 = New SUControls.SUFrame
        Me.chkConsideraEstorno = New SUControls.SUCheckBox
        Me.chkConsideraOFSS = New SUControls.SUCheckBox
        Me.chkContaSemMovimento = New SUControls.SUCheckBox
        Me.chkListaAnalitico = New SUControls.SUCheckBox
        Me.Frame3D1 = New SUControls.SUFrame
        Me.mskDtMesInicial = New SUControls.SUMask
        Me.mskDtMesFinal = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.ocxFrame2 = New SUControls.SUFrame
        Me.chkUsaDesdobramento = New SUControls.SUCheckBox
        Me.mskAteNivel = New SUControls.SUMask
        Me.SpndAteNivel = New VBLibrary.VB6UpDown
        Me.Label5 = New SUControls.SULabel
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskDtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxFrame2.SuspendLayout()
        CType(Me.mskAteNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndAteNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.mskNrPaginaInicial)
        Me.Frame3D3.Controls.Add(Me.Label3)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(307, 267)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(190, 69)
        Me.Frame3D3.TabIndex = 18
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Número da Página"
        '
        'mskNrPaginaInicial
        '
        Me.mskNrPaginaInicial.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrPaginaInicial.ConsiderNullAsZero = False
        Me.mskNrPaginaInicial.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrPaginaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrPaginaInicial.KeyPreview = True
        Me.mskNrPaginaInicial.Location = New System.Drawing.Point(77, 28)
        Me.mskNrPaginaInicial.Mask = "######"
        Me.mskNrPaginaInicial.Name = "mskNrPaginaInicial"
        Me.mskNrPaginaInicial.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskNrPaginaInicial.Size = New System.Drawing.Size(53, 20)
        Me.mskNrPaginaInicial.TabIndex = 18
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.VB6BackStyleTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(9, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Inicial:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Frame3D4.Controls.Add(Me.Label4)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(8, 42)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(489, 53)
        Me.Frame3D4.TabIndex = 2
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(56, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskcdUG.Size = New System.Drawing.Size(56, 20)
        Me.mskcdUG.TabIndex = 2
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(116, 28)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(301, 13)
        Me.lbldsUnidadeGestora.TabIndex = 19
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.VB6BackStyleTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(12, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Código:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.chkConsideraEstorno)
        Me.Frame3D2.Controls.Add(Me.chkConsideraOFSS)
        Me.Frame3D2.Controls.Add(Me.chkContaSemMovimento)
        Me.Frame3D2.Controls.Add(Me.chkListaAnalitico)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(8, 172)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(492, 85)
        Me.Frame3D2.TabIndex = 6
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Listar"
        '
        'chkConsideraEstorno
        '
        Me.chkConsideraEstorno.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsideraEstorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsideraEstorno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsideraEstorno.Location = New System.Drawing.Point(13, 60)
        Me.chkConsideraEstorno.Name = "chkConsideraEstorno"
        Me.chkConsideraEstorno.Size = New System.Drawing.Size(271, 18)
        Me.chkConsideraEstorno.TabIndex = 10
        Me.chkConsideraEstorno.Text = "Valores considerando os lançamentos de &Estorno"
        Me.chkConsideraEstorno.UseVisualStyleBackColor = False
        '
        'chkConsideraOFSS
        '
        Me.chkConsideraOFSS.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsideraOFSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsideraOFSS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsideraOFSS.Location = New System.Drawing.Point(13, 40)
        Me.chkConsideraOFSS.Name = "chkConsideraOFSS"
        Me.chkConsideraOFSS.Size = New System.Drawing.Size(470, 18)
        Me.chkConsideraOFSS.TabIndex = 9
        Me.chkConsideraOFSS.Text = "Valores considerando as movimentações Intra &OFSS (Níveis Contábeis X.X.X.X.2.XX.X" & _
            "X)"
        Me.chkConsideraOFSS.UseVisualStyleBackColor = False
        '
        'chkContaSemMovimento
        '
        Me.chkContaSemMovimento.BackColor = System.Drawing.SystemColors.Control
        Me.chkContaSemMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContaSemMovimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContaSemMovimento.Location = New System.Drawing.Point(111, 20)
        Me.chkContaSemMovimento.Name = "chkContaSemMovimento"
        Me.chkContaSemMovimento.Size = New System.Drawing.Size(143, 18)
        Me.chkContaSemMovimento.TabIndex = 8
        Me.chkContaSemMovimento.Text = "Contas &Sem Movimento"
        Me.chkContaSemMovimento.UseVisualStyleBackColor = False
        '
        'chkListaAnalitico
        '
        Me.chkListaAnalitico.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaAnalitico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaAnalitico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaAnalitico.Location = New System.Drawing.Point(13, 20)
        Me.chkListaAnalitico.Name = "chkListaAnalitico"
        Me.chkListaAnalitico.Size = New System.Drawing.Size(108, 18)
        Me.chkListaAnalitico.TabIndex = 7
        Me.chkListaAnalitico.Text = "A&naliticamente"
        Me.chkListaAnalitico.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.mskDtMesInicial)
        Me.Frame3D1.Controls.Add(Me.mskDtMesFinal)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 101)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(489, 65)
        Me.Frame3D1.TabIndex = 3
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Período"
        '
        'mskDtMesInicial
        '
        Me.mskDtMesInicial.Caption = "Data inicial:"
        Me.mskDtMesInicial.ConsiderNullAsZero = False
        Me.mskDtMesInicial.ConsiderNumberAsString = True
        Me.mskDtMesInicial.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMesInicial.HelpButton = True
        Me.mskDtMesInicial.KeyPreview = True
        Me.mskDtMesInicial.Location = New System.Drawing.Point(24, 24)
        Me.mskDtMesInicial.Mask = "DD/MM/YYYY"
        Me.mskDtMesInicial.Name = "mskDtMesInicial"
        Me.mskDtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskDtMesInicial.Size = New System.Drawing.Size(168, 20)
        Me.mskDtMesInicial.TabIndex = 4
        Me.mskDtMesInicial.Version = SUControls.SUMaskButton.Calendar
        '
        'mskDtMesFinal
        '
        Me.mskDtMesFinal.Caption = "Data final:"
        Me.mskDtMesFinal.ConsiderNullAsZero = False
        Me.mskDtMesFinal.ConsiderNumberAsString = True
        Me.mskDtMesFinal.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMesFinal.HelpButton = True
        Me.mskDtMesFinal.KeyPreview = True
        Me.mskDtMesFinal.Location = New System.Drawing.Point(224, 24)
        Me.mskDtMesFinal.Mask = "DD/MM/YYYY"
        Me.mskDtMesFinal.Name = "mskDtMesFinal"
        Me.mskDtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskDtMesFinal.Size = New System.Drawing.Size(160, 20)
        Me.mskDtMesFinal.TabIndex = 5
        Me.mskDtMesFinal.Version = SUControls.SUMaskButton.Calendar
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(73)
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(67)
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton3.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(507, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'ocxFrame2
        '
        Me.ocxFrame2.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrame2.Controls.Add(Me.chkUsaDesdobramento)
        Me.ocxFrame2.Controls.Add(Me.mskAteNivel)
        Me.ocxFrame2.Controls.Add(Me.SpndAteNivel)
        Me.ocxFrame2.Controls.Add(Me.Label5)
        Me.ocxFrame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFrame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrame2.Location = New System.Drawing.Point(5, 267)
        Me.ocxFrame2.Name = "ocxFrame2"
        Me.ocxFrame2.Size = New System.Drawing.Size(294, 69)
        Me.ocxFrame2.TabIndex = 11
        Me.ocxFrame2.TabStop = False
        Me.ocxFrame2.Text = "Desdobrar Nível Contábil"
        '
        'chkUsaDesdobramento
        '
        Me.chkUsaDesdobramento.BackColor = System.Drawing.SystemColors.Control
        Me.chkUsaDesdobramento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUsaDesdobramento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUsaDesdobramento.Location = New System.Drawing.Point(24, 30)
        Me.chkUsaDesdobramento.Name = "chkUsaDesdobramento"
        Me.chkUsaDesdobramento.Size = New System.Drawing.Size(143, 18)
        Me.chkUsaDesdobramento.TabIndex = 12
        Me.chkUsaDesdobramento.Text = "U&tilizar desdobramento"
        Me.chkUsaDesdobramento.UseVisualStyleBackColor = False
        '
        'mskAteNivel
        '
        Me.mskAteNivel.BackColor = System.Drawing.SystemColors.Control
        Me.mskAteNivel.ConsiderNullAsZero = False
        Me.mskAteNivel.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskAteNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAteNivel.KeyPreview = True
        Me.mskAteNivel.Location = New System.Drawing.Point(245, 28)
        Me.mskAteNivel.Locked6 = True
        Me.mskAteNivel.Mask = "##"
        Me.mskAteNivel.Name = "mskAteNivel"
        Me.mskAteNivel.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskAteNivel.Size = New System.Drawing.Size(21, 20)
        Me.mskAteNivel.TabIndex = 14
        '
        'SpndAteNivel
        '
        Me.SpndAteNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndAteNivel.Location = New System.Drawing.Point(269, 28)
        Me.SpndAteNivel.Name = "SpndAteNivel"
        Me.SpndAteNivel.Size = New System.Drawing.Size(13, 19)
        Me.SpndAteNivel.TabIndex = 15
        Me.SpndAteNivel.TabStop = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.VB6BackStyleTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(172, 31)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(69, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Até o Nível:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmDemonstDividaFundada
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(507, 348)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.ocxFrame2)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(404, 110)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDemonstDividaFundada"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Anexo 16 - Demonstração da Dívida Fundada"
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskDtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxFrame2.ResumeLayout(False)
        CType(Me.mskAteNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndAteNivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents mskNrPaginaInicial As SUControls.SUMask
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents chkConsideraEstorno As SUControls.SUCheckBox
    Public WithEvents chkConsideraOFSS As SUControls.SUCheckBox
    Public WithEvents chkContaSemMovimento As SUControls.SUCheckBox
    Public WithEvents chkListaAnalitico As SUControls.SUCheckBox
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskDtMesInicial As SUControls.SUMask
    Public WithEvents mskDtMesFinal As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ocxFrame2 As SUControls.SUFrame
    Public WithEvents chkUsaDesdobramento As SUControls.SUCheckBox
    Public WithEvents mskAteNivel As SUControls.SUMask
    Public WithEvents SpndAteNivel As VBLibrary.VB6UpDown
    Public WithEvents Label5 As SUControls.SULabel
End Class
