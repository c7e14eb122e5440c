' Declares and lays out a fixed-size MDI child form. It holds a unit-code field, an empenho group
' (number, year, subempenho), a period group with a month field and spinner, and a hidden
' accounting-account frame, all under a three-button bar: Imprime, Configura and Limpa. The
' constructor calls InitializeComponents, which sets the base ObjectIsInitializing flag to True
' only while InitializeComponent builds the controls. The button bar also serves as the form's
' CancelButton.
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports VBLibrary.Findcon
Imports VBLibrary.SQLInjectionControl
Imports VBLibrary.ListaErro


Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPosicaoEmpenhoExtra
    Inherits SUControls.SUForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Hidden and outside the tab order, so the user never edits it directly.
    ''' </summary>
    Public WithEvents txtTipoOpcao As SUControls.SUMask
    ''' <summary>
    ''' Sits at y 187, just past the 186-pixel client height, and starts hidden.
    ''' </summary>
    Public WithEvents fraContaContabil As SUControls.SUFrame
    Public WithEvents mskCdContaContabil As SUControls.SUMask
    Public WithEvents lbldsContaContabil As SUControls.SULabel
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents chkMvtoAnteriores As SUControls.SUCheckBox
    ''' <summary>
    ''' Two-digit integer mask, with the SpndtMes spinner placed right beside it.
    ''' </summary>
    Public WithEvents mskdtMes As SUControls.SUMask
    Public WithEvents SpndtMes As VBLibrary.VB6UpDown
    Public WithEvents lblMesExtenso As SUControls.SULabel
    Public WithEvents fraEmpenho As SUControls.SUFrame
    Public WithEvents msknrSubempenho As SUControls.SUMask
    Public WithEvents txtnrEmpenho As SUControls.SUMask
    Public WithEvents mskdtAno As SUControls.SUMask
    Public WithEvents lblnrSubempenho As SUControls.SULabel
    Public WithEvents lblEmpenho As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    ''' <summary>
    ''' These recordsets have no initializer, so each stays Nothing until assigned.
    ''' </summary>
    Dim snpFornecedor As DAORecordset
    Dim snpLocalExtra As DAORecordset
    Dim snpLogradouro As DAORecordset
    Dim snpItensEmpenho As DAORecordset
    Dim snpMovimento As DAORecordset
    Dim snpMovimentoRestos As DAORecordset

    ''' <summary>
    ''' Created during construction, before InitializeComponents runs.
    ''' </summary>
    Private clsGrupoUnidadeGestora As objGrupoUnidadeGestora = New objGrupoUnidadeGestora

    ''' <summary>
    ''' String state starts as empty text rather than Nothing, while Short and Boolean fields start
    ''' at 0 and False.
    ''' </summary>
    Private locExercicio As String = ""
    Private locLinha As String = ""
    Private locAnoMvto As Short
    Private locnrEmpenho As String = ""
    Private locCidade As String = ""
    Private locEstado As String = ""
    Private locnrEspecifExtra As Short
    Private locEspecificacao As Short
    Private locdtAnoPortaria42 As Short
    Private locCdUG As Short
    Private locdsDepartamento As String = ""
    Private locResumo As Boolean
    Private loccdRelatorio As Short
    Private locdsTitulo1 As String = ""
    Private locdsTitulo2 As String = ""
    Private locidNumeraLancamento As String = ""

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponents()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally runs the base Dispose even if disposing the component container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPosicaoEmpenhoExtra))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.txtTipoOpcao = New SUControls.SUMask
        Me.fraContaContabil = New SUControls.SUFrame
        Me.mskCdContaContabil = New SUControls.SUMask
        Me.lbldsContaContabil = New SUControls.SULabel
        Me.Frame3D3 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.Frame3D2 = New SUControls.SUFrame
        Me.chkMvtoAnteriores = New SUControls.SUCheckBox
        Me.mskdtMes = New SUControls.SUMask
        Me.SpndtMes = New VBLibrary.VB6UpDown
        Me.lblMesExtenso = New SUControls.SULabel
        Me.fraEmpenho = New SUControls.SUFrame
        Me.msknrSubempenho = New SUControls.SUMask
        Me.txtnrEmpenho = New SUControls.SUMask
        Me.mskdtAno = New SUControls.SUMask
        Me.lblnrSubempenho = New SUControls.SULabel
        Me.lblEmpenho = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraContaContabil.SuspendLayout()
        CType(Me.mskCdContaContabil, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraEmpenho.SuspendLayout()
        CType(Me.msknrSubempenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnrEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtTipoOpcao
        '
        Me.txtTipoOpcao.BackColor = VBLibrary.VB6Support.FromOleColor6(12640511)
        Me.txtTipoOpcao.ConsiderNullAsZero = False
        Me.txtTipoOpcao.ConsiderNumberAsString = True
        Me.txtTipoOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTipoOpcao.Location = New System.Drawing.Point(440, 41)
        Me.txtTipoOpcao.Name = "txtTipoOpcao"
        Me.txtTipoOpcao.Size = New System.Drawing.Size(93, 19)
        Me.txtTipoOpcao.TabIndex = 1
        Me.txtTipoOpcao.TabStop = False
        Me.txtTipoOpcao.Text = "Tipo de Opcao"
        Me.txtTipoOpcao.Visible = False
        '
        'fraContaContabil
        '
        Me.fraContaContabil.BackColor = System.Drawing.SystemColors.Control
        Me.fraContaContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraContaContabil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraContaContabil.Location = New System.Drawing.Point(2, 187)
        Me.fraContaContabil.Name = "fraContaContabil"
        Me.fraContaContabil.Size = New System.Drawing.Size(517, 49)
        Me.fraContaContabil.TabIndex = 7
        Me.fraContaContabil.Text = "Conta Contábil"
        Me.fraContaContabil.Visible = False
        '
        'mskCdContaContabil
        '
        Me.mskCdContaContabil.Caption = "Código:"
        Me.mskCdContaContabil.ConsiderNullAsZero = False
        Me.mskCdContaContabil.ConsiderNumberAsString = True
        Me.mskCdContaContabil.DataType = SUControls.SUMaskDataType.dtInteger
        Me.mskCdContaContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdContaContabil.HelpButton = True
        Me.mskCdContaContabil.Location = New System.Drawing.Point(8, 20)
        Me.mskCdContaContabil.Mask = "#####"
        Me.mskCdContaContabil.MaxLength = 5
        Me.mskCdContaContabil.Name = "mskCdContaContabil"
        Me.mskCdContaContabil.Scrollbars = SUControls.SUMaskScrollbars.distAll
        Me.mskCdContaContabil.Size = New System.Drawing.Size(108, 19)
        Me.mskCdContaContabil.TabIndex = 7
        Me.mskCdContaContabil.Text = ""
        '
        'lbldsContaContabil
        '
        Me.lbldsContaContabil.AutoSize = False
        Me.lbldsContaContabil.BackColor = System.Drawing.SystemColors.Info
        Me.lbldsContaContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsContaContabil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsContaContabil.Location = New System.Drawing.Point(116, 20)
        Me.lbldsContaContabil.Name = "lbldsContaContabil"
        Me.lbldsContaContabil.Size = New System.Drawing.Size(389, 13)
        Me.lbldsContaContabil.TabIndex = 8
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(2, 39)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(517, 53)
        Me.Frame3D3.TabIndex = 0
        Me.Frame3D3.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.dtInteger
        Me.mskcdUG.DescriptionLength = 35
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.Location = New System.Drawing.Point(12, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.distAll
        Me.mskcdUG.Size = New System.Drawing.Size(489, 19)
        Me.mskcdUG.TabIndex = 0
        Me.mskcdUG.Text = ""
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(2, 139)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(517, 45)
        Me.Frame3D2.TabIndex = 6
        Me.Frame3D2.Text = "Período"
        '
        'chkMvtoAnteriores
        '
        Me.chkMvtoAnteriores.BackColor = System.Drawing.SystemColors.Control
        Me.chkMvtoAnteriores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMvtoAnteriores.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMvtoAnteriores.Location = New System.Drawing.Point(272, 20)
        Me.chkMvtoAnteriores.Name = "chkMvtoAnteriores"
        Me.chkMvtoAnteriores.Size = New System.Drawing.Size(231, 18)
        Me.chkMvtoAnteriores.TabIndex = 17
        Me.chkMvtoAnteriores.Text = "Listar &movimentos de exercícios anteriores"
        Me.chkMvtoAnteriores.Visible = False
        '
        'mskdtMes
        '
        Me.mskdtMes.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskdtMes.Caption = "Mês:"
        Me.mskdtMes.ConsiderNullAsZero = False
        Me.mskdtMes.ConsiderNumberAsString = True
        Me.mskdtMes.DataType = SUControls.SUMaskDataType.dtInteger
        Me.mskdtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMes.Location = New System.Drawing.Point(20, 16)
        Me.mskdtMes.Mask = "##"
        Me.mskdtMes.Name = "mskdtMes"
        Me.mskdtMes.Scrollbars = SUControls.SUMaskScrollbars.distAll
        Me.mskdtMes.Size = New System.Drawing.Size(57, 19)
        Me.mskdtMes.TabIndex = 6
        Me.mskdtMes.Text = ""
        '
        'SpndtMes
        '
        Me.SpndtMes.Enabled = True
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(78, 16)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 11
        Me.SpndtMes.TabStop = False
        '
        'lblMesExtenso
        '
        Me.lblMesExtenso.AutoSize = False
        Me.lblMesExtenso.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesExtenso.Location = New System.Drawing.Point(98, 20)
        Me.lblMesExtenso.Name = "lblMesExtenso"
        Me.lblMesExtenso.Size = New System.Drawing.Size(169, 13)
        Me.lblMesExtenso.TabIndex = 12
        '
        'fraEmpenho
        '
        Me.fraEmpenho.BackColor = System.Drawing.SystemColors.Control
        Me.fraEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEmpenho.Location = New System.Drawing.Point(2, 93)
        Me.fraEmpenho.Name = "fraEmpenho"
        Me.fraEmpenho.Size = New System.Drawing.Size(517, 45)
        Me.fraEmpenho.TabIndex = 2
        Me.fraEmpenho.Text = "Empenho"
        '
        'msknrSubempenho
        '
        Me.msknrSubempenho.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.msknrSubempenho.Caption = "Subempenho:"
        Me.msknrSubempenho.ConsiderNullAsZero = False
        Me.msknrSubempenho.ConsiderNumberAsString = True
        Me.msknrSubempenho.DataType = SUControls.SUMaskDataType.dtInteger
        Me.msknrSubempenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrSubempenho.Location = New System.Drawing.Point(320, 20)
        Me.msknrSubempenho.Mask = "####"
        Me.msknrSubempenho.Name = "msknrSubempenho"
        Me.msknrSubempenho.Scrollbars = SUControls.SUMaskScrollbars.distAll
        Me.msknrSubempenho.Size = New System.Drawing.Size(113, 19)
        Me.msknrSubempenho.TabIndex = 5
        Me.msknrSubempenho.Text = ""
        '
        'txtnrEmpenho
        '
        Me.txtnrEmpenho.Caption = "Número:"
        Me.txtnrEmpenho.ConsiderNullAsZero = False
        Me.txtnrEmpenho.ConsiderNumberAsString = True
        Me.txtnrEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrEmpenho.HelpButton = True
        Me.txtnrEmpenho.Location = New System.Drawing.Point(8, 20)
        Me.txtnrEmpenho.MaxLength = 6
        Me.txtnrEmpenho.Name = "txtnrEmpenho"
        Me.txtnrEmpenho.Size = New System.Drawing.Size(120, 19)
        Me.txtnrEmpenho.TabIndex = 2
        Me.txtnrEmpenho.Text = ""
        '
        'mskdtAno
        '
        Me.mskdtAno.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskdtAno.Caption = "Ano:"
        Me.mskdtAno.ConsiderNullAsZero = False
        Me.mskdtAno.ConsiderNumberAsString = True
        Me.mskdtAno.DataType = SUControls.SUMaskDataType.dtInteger
        Me.mskdtAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAno.Location = New System.Drawing.Point(240, 20)
        Me.mskdtAno.Mask = "####"
        Me.mskdtAno.Name = "mskdtAno"
        Me.mskdtAno.Scrollbars = SUControls.SUMaskScrollbars.distAll
        Me.mskdtAno.Size = New System.Drawing.Size(69, 19)
        Me.mskdtAno.TabIndex = 4
        Me.mskdtAno.Text = ""
        '
        'lblnrSubempenho
        '
        Me.lblnrSubempenho.AutoSize = False
        Me.lblnrSubempenho.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblnrSubempenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnrSubempenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnrSubempenho.Location = New System.Drawing.Point(440, 23)
        Me.lblnrSubempenho.Name = "lblnrSubempenho"
        Me.lblnrSubempenho.Size = New System.Drawing.Size(73, 13)
        Me.lblnrSubempenho.TabIndex = 14
        '
        'lblEmpenho
        '
        Me.lblEmpenho.AutoSize = False
        Me.lblEmpenho.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEmpenho.Location = New System.Drawing.Point(132, 23)
        Me.lblEmpenho.Name = "lblEmpenho"
        Me.lblEmpenho.Size = New System.Drawing.Size(97, 13)
        Me.lblEmpenho.TabIndex = 15
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(524, 39)
        Me.sbbButtonBar.TabIndex = 16
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "C"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Configura"
        SUButtonBarButton2.Visible = True
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'frmPosicaoEmpenhoExtra
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(524, 186)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(300, 235)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmPosicaoEmpenhoExtra"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Posição de Empenho Extra"
        Me.Controls.Add(Me.txtTipoOpcao)
        Me.Controls.Add(Me.fraContaContabil)
        Me.fraContaContabil.Controls.Add(Me.mskCdContaContabil)
        Me.fraContaContabil.Controls.Add(Me.lbldsContaContabil)
        Me.Controls.Add(Me.Frame3D3)
        Me.Frame3D3.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.Frame3D2)
        Me.Frame3D2.Controls.Add(Me.chkMvtoAnteriores)
        Me.Frame3D2.Controls.Add(Me.mskdtMes)
        Me.Frame3D2.Controls.Add(Me.SpndtMes)
        Me.Frame3D2.Controls.Add(Me.lblMesExtenso)
        Me.Controls.Add(Me.fraEmpenho)
        Me.fraEmpenho.Controls.Add(Me.msknrSubempenho)
        Me.fraEmpenho.Controls.Add(Me.txtnrEmpenho)
        Me.fraEmpenho.Controls.Add(Me.mskdtAno)
        Me.fraEmpenho.Controls.Add(Me.lblnrSubempenho)
        Me.fraEmpenho.Controls.Add(Me.lblEmpenho)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraContaContabil.ResumeLayout(False)
        CType(Me.mskCdContaContabil, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraEmpenho.ResumeLayout(False)
        CType(Me.msknrSubempenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnrEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
