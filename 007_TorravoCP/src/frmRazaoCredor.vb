' Defines the "Razão de Credor" form's layout: a management-unit code, a date range, a creditor
' filter (either by code or by creditor type plus document) and listing options, under a button
' bar with Imprime, Configura and Limpa. The fields hold per-report state for printing and
' filtering.
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio.Constante

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRazaoCredor
    Inherits SUControls.SUForm

    Private snpMovimento As VBLibrary.DAORecordset
    Dim locdtMovimento As Date
    Dim locSaltouPagina As Boolean    'Indica se na impressão do relatório houve salto de página.
    Dim locLinha As String = ""
    Dim locDtLiquidacao As Date
    Dim snpConfiguracaoRelatorio As VBLibrary.DAORecordset
    Dim loccdRelatorio As Short
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""
    Dim locnrSaltoLinhas As Short
    Dim locdsComentario1 As String = ""
    Dim locdsComentario2 As String = ""
    Dim locdsComentario3 As String = ""
    Dim locidImprimeRodape As String = ""
    Dim locidNumeraLancamento As String = ""
    Dim locnrMargemSuperior As Short
    Dim locnrMargemEsquerda As Short

    Private glfRazaoCredorServico As IRazaoCredorServico
    Dim glfListaUGsCentralizadas As String
    Dim glfFiltros As RazaoCredorFiltroDTO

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
        ' The Finally block makes the base Dispose run even if disposing the components throws.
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRazaoCredor))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraListar = New SUControls.SUFrame
        Me.chkDocumento = New SUControls.SUCheckBox
        Me.chkCredorSemMovto = New SUControls.SUCheckBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.SuFrame1 = New SUControls.SUFrame
        Me.mskdtInicial = New SUControls.SUMask
        Me.mskdtFinal = New SUControls.SUMask
        Me.fraOpcoes = New SUControls.SUFrame
        Me.fraCodigoCredor = New SUControls.SUFrameNoBorder
        Me.mskCdFornecedor = New SUControls.SUMask
        Me.fraCGCCredor = New SUControls.SUFrameNoBorder
        Me.cbotpFornecedor = New SUControls.SUComboBox
        Me.msknrDocumento = New SUControls.SUMask
        Me.lblnmCredorCGC = New SUControls.SULabel
        Me.Label26 = New SUControls.SULabel
        Me.fraUG = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.fraListar.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuFrame1.SuspendLayout()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOpcoes.SuspendLayout()
        Me.fraCodigoCredor.SuspendLayout()
        CType(Me.mskCdFornecedor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraCGCCredor.SuspendLayout()
        CType(Me.msknrDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraUG.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraListar
        '
        Me.fraListar.BackColor = System.Drawing.SystemColors.Control
        Me.fraListar.Controls.Add(Me.chkDocumento)
        Me.fraListar.Controls.Add(Me.chkCredorSemMovto)
        Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraListar.Location = New System.Drawing.Point(4, 147)
        Me.fraListar.Name = "fraListar"
        Me.fraListar.Size = New System.Drawing.Size(827, 41)
        Me.fraListar.TabIndex = 3
        Me.fraListar.TabStop = False
        Me.fraListar.Text = "Listar"
        '
        'chkDocumento
        '
        Me.chkDocumento.BackColor = System.Drawing.SystemColors.Control
        Me.chkDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDocumento.Location = New System.Drawing.Point(192, 16)
        Me.chkDocumento.Name = "chkDocumento"
        Me.chkDocumento.Size = New System.Drawing.Size(247, 18)
        Me.chkDocumento.TabIndex = 11
        Me.chkDocumento.Text = "&Documento de Empenho no Pagamento"
        Me.chkDocumento.UseVisualStyleBackColor = False
        Me.chkDocumento.Visible = False
        '
        'chkCredorSemMovto
        '
        Me.chkCredorSemMovto.BackColor = System.Drawing.SystemColors.Control
        Me.chkCredorSemMovto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCredorSemMovto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCredorSemMovto.Location = New System.Drawing.Point(12, 16)
        Me.chkCredorSemMovto.Name = "chkCredorSemMovto"
        Me.chkCredorSemMovto.Size = New System.Drawing.Size(163, 18)
        Me.chkCredorSemMovto.TabIndex = 10
        Me.chkCredorSemMovto.Text = "Credor sem &Movimento"
        Me.chkCredorSemMovto.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton3.AccessKey = "L"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(837, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'SuFrame1
        '
        Me.SuFrame1.Controls.Add(Me.mskdtInicial)
        Me.SuFrame1.Controls.Add(Me.mskdtFinal)
        Me.SuFrame1.Location = New System.Drawing.Point(489, 40)
        Me.SuFrame1.Name = "SuFrame1"
        Me.SuFrame1.Size = New System.Drawing.Size(342, 43)
        Me.SuFrame1.TabIndex = 1
        Me.SuFrame1.TabStop = False
        Me.SuFrame1.Text = "Período"
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Caption = "Data Inicial:"
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.KeyPreview = True
        Me.mskdtInicial.Location = New System.Drawing.Point(6, 14)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.mskBoth
        Me.mskdtInicial.Size = New System.Drawing.Size(162, 20)
        Me.mskdtInicial.TabIndex = 0
        Me.mskdtInicial.Version = SUControls.SUMaskButton.mskData
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Data Final:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.KeyPreview = True
        Me.mskdtFinal.Location = New System.Drawing.Point(175, 14)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.mskBoth
        Me.mskdtFinal.Size = New System.Drawing.Size(158, 20)
        Me.mskdtFinal.TabIndex = 1
        Me.mskdtFinal.Version = SUControls.SUMaskButton.mskData
        '
        'fraOpcoes
        '
        Me.fraOpcoes.BackColor = System.Drawing.SystemColors.Control
        Me.fraOpcoes.Controls.Add(Me.fraCodigoCredor)
        Me.fraOpcoes.Controls.Add(Me.fraCGCCredor)
        Me.fraOpcoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOpcoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOpcoes.Location = New System.Drawing.Point(4, 89)
        Me.fraOpcoes.Name = "fraOpcoes"
        Me.fraOpcoes.Size = New System.Drawing.Size(827, 52)
        Me.fraOpcoes.TabIndex = 2
        Me.fraOpcoes.TabStop = False
        Me.fraOpcoes.Text = "Filtros Principais"
        '
        'fraCodigoCredor
        '
        Me.fraCodigoCredor.BackColor = System.Drawing.SystemColors.Control
        Me.fraCodigoCredor.Controls.Add(Me.mskCdFornecedor)
        Me.fraCodigoCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCodigoCredor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCodigoCredor.Location = New System.Drawing.Point(6, 19)
        Me.fraCodigoCredor.Name = "fraCodigoCredor"
        Me.fraCodigoCredor.Size = New System.Drawing.Size(497, 21)
        Me.fraCodigoCredor.TabIndex = 1
        '
        'mskCdFornecedor
        '
        Me.mskCdFornecedor.Alignment = SUControls.SUMaskAlignment.mskRight
        Me.mskCdFornecedor.Caption = "Credor:"
        Me.mskCdFornecedor.ConsiderNullAsZero = False
        Me.mskCdFornecedor.ConsiderNumberAsString = True
        Me.mskCdFornecedor.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdFornecedor.DescriptionLength = 30
        Me.mskCdFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFornecedor.HelpButton = True
        Me.mskCdFornecedor.KeyPreview = True
        Me.mskCdFornecedor.Location = New System.Drawing.Point(0, 0)
        Me.mskCdFornecedor.Mask = "#####"
        Me.mskCdFornecedor.Name = "mskCdFornecedor"
        Me.mskCdFornecedor.Scrollbars = SUControls.SUMaskScrollbars.mskBoth
        Me.mskCdFornecedor.Size = New System.Drawing.Size(446, 20)
        Me.mskCdFornecedor.TabIndex = 1
        '
        'fraCGCCredor
        '
        Me.fraCGCCredor.BackColor = System.Drawing.SystemColors.Control
        Me.fraCGCCredor.Controls.Add(Me.cbotpFornecedor)
        Me.fraCGCCredor.Controls.Add(Me.msknrDocumento)
        Me.fraCGCCredor.Controls.Add(Me.lblnmCredorCGC)
        Me.fraCGCCredor.Controls.Add(Me.Label26)
        Me.fraCGCCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCGCCredor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCGCCredor.Location = New System.Drawing.Point(6, 17)
        Me.fraCGCCredor.Name = "fraCGCCredor"
        Me.fraCGCCredor.Size = New System.Drawing.Size(805, 23)
        Me.fraCGCCredor.TabIndex = 2
        Me.fraCGCCredor.Visible = False
        '
        'cbotpFornecedor
        '
        Me.cbotpFornecedor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotpFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbotpFornecedor.Location = New System.Drawing.Point(82, 1)
        Me.cbotpFornecedor.Name = "cbotpFornecedor"
        Me.cbotpFornecedor.Size = New System.Drawing.Size(105, 21)
        Me.cbotpFornecedor.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbotpFornecedor.TabIndex = 2
        '
        'msknrDocumento
        '
        Me.msknrDocumento.Caption = "Docto:"
        Me.msknrDocumento.ConsiderNullAsZero = False
        Me.msknrDocumento.DataType = SUControls.SUMaskDataType.Number
        Me.msknrDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrDocumento.HelpButton = True
        Me.msknrDocumento.KeyPreview = True
        Me.msknrDocumento.Location = New System.Drawing.Point(196, 1)
        Me.msknrDocumento.Mask = "0"
        Me.msknrDocumento.Name = "msknrDocumento"
        Me.msknrDocumento.Size = New System.Drawing.Size(184, 20)
        Me.msknrDocumento.TabIndex = 3
        '
        'lblnmCredorCGC
        '
        Me.lblnmCredorCGC.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblnmCredorCGC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmCredorCGC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmCredorCGC.Location = New System.Drawing.Point(388, 4)
        Me.lblnmCredorCGC.Name = "lblnmCredorCGC"
        Me.lblnmCredorCGC.Size = New System.Drawing.Size(409, 15)
        Me.lblnmCredorCGC.TabIndex = 60
        Me.lblnmCredorCGC.Text = "Credor:"
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(2, 5)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(80, 13)
        Me.Label26.TabIndex = 59
        Me.Label26.Text = "Tipo de Credor:"
        '
        'fraUG
        '
        Me.fraUG.BackColor = System.Drawing.SystemColors.Control
        Me.fraUG.Controls.Add(Me.mskcdUG)
        Me.fraUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraUG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraUG.Location = New System.Drawing.Point(4, 40)
        Me.fraUG.Name = "fraUG"
        Me.fraUG.Size = New System.Drawing.Size(481, 43)
        Me.fraUG.TabIndex = 0
        Me.fraUG.TabStop = False
        Me.fraUG.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.mskRight
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdUG.DescriptionLength = 30
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(6, 14)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.mskBoth
        Me.mskcdUG.Size = New System.Drawing.Size(446, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'frmRazaoCredor
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(837, 194)
        Me.Controls.Add(Me.SuFrame1)
        Me.Controls.Add(Me.fraOpcoes)
        Me.Controls.Add(Me.fraUG)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraListar)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(419, 209)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRazaoCredor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Razão de Credor"
        Me.fraListar.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuFrame1.ResumeLayout(False)
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOpcoes.ResumeLayout(False)
        Me.fraCodigoCredor.ResumeLayout(False)
        CType(Me.mskCdFornecedor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraCGCCredor.ResumeLayout(False)
        CType(Me.msknrDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraUG.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraListar As SUControls.SUFrame
    Public WithEvents chkDocumento As SUControls.SUCheckBox
    Public WithEvents chkCredorSemMovto As SUControls.SUCheckBox
    ''' <summary>
    ''' The bar is the form's CancelButton and has DialogResult Cancel, so Esc acts on it. Limpa has
    ''' CausesValidation False, so it runs without validating the fields first.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents SuFrame1 As SUControls.SUFrame
    ''' <summary>
    ''' Both date masks use DD/MM/YYYY with ConsiderNullAsZero False, so an empty date is not
    ''' treated as zero.
    ''' </summary>
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents fraOpcoes As SUControls.SUFrame
    Public WithEvents fraCodigoCredor As SUControls.SUFrameNoBorder
    Public WithEvents mskCdFornecedor As SUControls.SUMask
    ''' <summary>
    ''' This panel sits at (6,17), overlapping fraCodigoCredor at (6,19), and starts hidden. Only
    ''' the code filter shows unless Visible is switched.
    ''' </summary>
    Public WithEvents fraCGCCredor As SUControls.SUFrameNoBorder
    Public WithEvents cbotpFornecedor As SUControls.SUComboBox
    Public WithEvents msknrDocumento As SUControls.SUMask
    Public WithEvents lblnmCredorCGC As SUControls.SULabel
    Public WithEvents Label26 As SUControls.SULabel
    Public WithEvents fraUG As SUControls.SUFrame
    ''' <summary>
    ''' The "0000" mask gives the unit code four digit positions.
    ''' </summary>
    Public WithEvents mskcdUG As SUControls.SUMask

End Class
