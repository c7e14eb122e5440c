' Defines the layout of a fixed-size MDI child form. The form takes a four-digit "Unidade Gestora"
' code, one of three options (Orçamento, Orçamento Atualizado, Balanço), and a start and end
' month, all under a top button bar with Imprime, Configura, Tabela and Limpa. The constructor
' runs InitializeComponents, which sets ObjectIsInitializing, lets InitializeComponent create and
' place every control, and only then groups the option buttons into optOpcao.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRateioReceitaFonteAutomatico
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Stays Nothing until InitializeComponents runs, because it wraps the option buttons only
    ''' after InitializeComponent has created them; the buttons are listed in the order 001, 002,
    ''' 000.
    ''' </summary>
    Public optOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    'Tamanho original de <fonte + natureza> em fonteslivres
    Const glfTamanhoOriginalNatureza As Short = 15

    Private clsPrevisaoOrcamento As objPrevisaoOrcamento
    Private locDedVlTotInicial As Double
    Private locDedVlTotAtualizado As Double
    Private locTemResumoFonte As Boolean
    Dim clsGrupoUnidadeGestora As objGrupoUnidadeGestora = New objGrupoUnidadeGestora
    Dim snpTabela As VBLibrary.DAORecordset
    Dim snpParametro As VBLibrary.DAORecordset
    Dim locidTipoInstituicaoUG As Short
    Private locArrecadadoLiq As Decimal
    Dim LocIdRateio As Short
    Dim glfcdFonteEducaTransf As Integer
    Dim glfcdFonteEducaPropria As Integer
    Dim glfcdFonteSaude As Integer
    Dim glfcdFonteFundef60ou70 As Integer
    Dim glfcdFonteFundef40ou30 As Integer
    Dim glfcdFonteLivres As Integer
    Dim glfnmImpressoraPadrao As String = ""

    Dim glfdsTituloOpcao As String = ""

    Private glfcdfonteslivres As typCodValor()
    Dim LocPcGAstosSaude As Decimal
    Dim LocPcGastosEducacao As Decimal
    Dim LocVlRecursosLivresEst As Decimal
    Dim LocVlRecursosLivresEstedu As Decimal
    Dim LocVlRecursosLivresEstSau As Decimal
    Dim LocVlRecursosEstornadosEdu As Decimal
    Dim LocVlRecursosEstornadosSau As Decimal
    Dim LocVlRecursosEstornadosFundef As Decimal
    Dim locTotPc103e104 As Decimal

    Dim locLinha As New VBLibrary.VB6FixedString(230)
    Dim locCategoria As String = ""
    Dim locExercicio As String = ""
    Dim locAnoMvto As Short
    Dim locMesExtenso As String = ""
    Dim locMeses As String = ""
    Dim locCategoriaAnterior As Short
    Dim loccdRelatorio As Short
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""
    Dim glfTamanhoNatureza As Short 'recebe ou não incremento, devido ao roubo do item 05
    Dim locSubtraiDescricao As Integer

    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents optOpcao_001 As SUControls.SUOptionButton
    Public WithEvents optOpcao_002 As SUControls.SUOptionButton
    Public WithEvents optOpcao_000 As SUControls.SUOptionButton
    Public WithEvents Frame3D2 As SUControls.SUFrame
    ''' <summary>
    ''' Both month boxes take at most two digits through the "##" mask and an Integer data type, and
    ''' each has an up-down spinner beside it.
    ''' </summary>
    Public WithEvents mskdtMesInicial As SUControls.SUMask
    Public WithEvents mskdtMesFinal As SUControls.SUMask
    Public WithEvents SpndtMesInicial As VBLibrary.VB6UpDown
    Public WithEvents SpndtMesFinal As VBLibrary.VB6UpDown
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Frame3D4 As SUControls.SUFrame
    ''' <summary>
    ''' Takes the code through the "0000" mask and shows a help button and a description up to 26
    ''' characters wide.
    ''' </summary>
    Public WithEvents mskcdUG As SUControls.SUMask
    ''' <summary>
    ''' Also serves as the form's CancelButton; the bar and its Tabela and Limpa buttons skip
    ''' validation, while Imprime and Configura trigger it.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The controls and optOpcao exist only once InitializeComponents returns.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpcao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcao_001, optOpcao_002, optOpcao_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Releases the component container only on an explicit dispose, not on the finalizer
            ' path where disposing is False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is still disposed when releasing the container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRateioReceitaFonteAutomatico))
        Dim sbbButtonBar_B01 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_B02 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_B03 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_B04 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.optOpcao_001 = New SUControls.SUOptionButton()
        Me.optOpcao_002 = New SUControls.SUOptionButton()
        Me.optOpcao_000 = New SUControls.SUOptionButton()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.mskdtMesInicial = New SUControls.SUMask()
        Me.mskdtMesFinal = New SUControls.SUMask()
        Me.SpndtMesInicial = New VBLibrary.VB6UpDown()
        Me.SpndtMesFinal = New VBLibrary.VB6UpDown()
        Me.lblDsMesExtenso = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D1.SuspendLayout()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 100)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(193, 77)
        Me.Frame3D1.TabIndex = 1
        Me.Frame3D1.Text = "Opção"
        '
        'optOpcao_001
        '
        Me.optOpcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_001.Caption = "Orçamento &Atualizado"
        Me.optOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_001.Location = New System.Drawing.Point(28, 36)
        Me.optOpcao_001.Name = "optOpcao_001"
        Me.optOpcao_001.Size = New System.Drawing.Size(143, 18)
        Me.optOpcao_001.TabIndex = 2
        Me.optOpcao_001.TabStop = True
        '
        'optOpcao_002
        '
        Me.optOpcao_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_002.Caption = "&Balanço"
        Me.optOpcao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_002.Location = New System.Drawing.Point(28, 52)
        Me.optOpcao_002.Name = "optOpcao_002"
        Me.optOpcao_002.Size = New System.Drawing.Size(71, 18)
        Me.optOpcao_002.TabIndex = 3
        Me.optOpcao_002.TabStop = True
        '
        'optOpcao_000
        '
        Me.optOpcao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_000.Caption = "&Orçamento"
        Me.optOpcao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_000.Location = New System.Drawing.Point(28, 20)
        Me.optOpcao_000.Name = "optOpcao_000"
        Me.optOpcao_000.Size = New System.Drawing.Size(83, 18)
        Me.optOpcao_000.TabIndex = 1
        Me.optOpcao_000.TabStop = True
        Me.optOpcao_000.Value = True
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(208, 100)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(297, 77)
        Me.Frame3D2.TabIndex = 4
        Me.Frame3D2.Text = "Período"
        '
        'mskdtMesInicial
        '
        Me.mskdtMesInicial.ConsiderNullAsZero = False
        Me.mskdtMesInicial.DataType = SUControls.SUMaskDataType.Integer
        Me.mskdtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesInicial.Location = New System.Drawing.Point(76, 20)
        Me.mskdtMesInicial.Mask = "##"
        Me.mskdtMesInicial.MaxLength = 2
        Me.mskdtMesInicial.Name = "mskdtMesInicial"
        Me.mskdtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtMesInicial.Size = New System.Drawing.Size(21, 19)
        Me.mskdtMesInicial.TabIndex = 4
        Me.mskdtMesInicial.Text = ""
        '
        'mskdtMesFinal
        '
        Me.mskdtMesFinal.ConsiderNullAsZero = False
        Me.mskdtMesFinal.DataType = SUControls.SUMaskDataType.Integer
        Me.mskdtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesFinal.Location = New System.Drawing.Point(76, 44)
        Me.mskdtMesFinal.Mask = "##"
        Me.mskdtMesFinal.MaxLength = 2
        Me.mskdtMesFinal.Name = "mskdtMesFinal"
        Me.mskdtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtMesFinal.Size = New System.Drawing.Size(21, 19)
        Me.mskdtMesFinal.TabIndex = 5
        Me.mskdtMesFinal.Text = ""
        '
        'SpndtMesInicial
        '
        Me.SpndtMesInicial.Enabled = True
        Me.SpndtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesInicial.Location = New System.Drawing.Point(96, 20)
        Me.SpndtMesInicial.Name = "SpndtMesInicial"
        Me.SpndtMesInicial.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesInicial.TabIndex = 7
        Me.SpndtMesInicial.TabStop = False
        '
        'SpndtMesFinal
        '
        Me.SpndtMesFinal.Enabled = True
        Me.SpndtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesFinal.Location = New System.Drawing.Point(96, 44)
        Me.SpndtMesFinal.Name = "SpndtMesFinal"
        Me.SpndtMesFinal.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesFinal.TabIndex = 8
        Me.SpndtMesFinal.TabStop = False
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.AutoSize = False
        Me.lblDsMesExtenso.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(124, 44)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(165, 13)
        Me.lblDsMesExtenso.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label2.AutoSize = False
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(16, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Mês Inicial:"
        '
        'Label3
        '
        Me.Label3.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label3.AutoSize = False
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(20, 44)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Mês Final:"
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(8, 43)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(497, 53)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdUG.DescriptionLength = 26
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.Location = New System.Drawing.Point(12, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdUG.Size = New System.Drawing.Size(388, 19)
        Me.mskcdUG.TabIndex = 0
        Me.mskcdUG.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = CType(Me.sbbButtonBar, System.Windows.Forms.IButtonControl)
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B01)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B02)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B03)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B04)
        '
        '
        '
        sbbButtonBar_B01.AccessKey = "I"
        sbbButtonBar_B01.CausesValidation = True
        sbbButtonBar_B01.Default = True
        sbbButtonBar_B01.Enabled = True
        sbbButtonBar_B01.Name = "sbbButtonBar_B01"
        sbbButtonBar_B01.SeparatorAfter = False
        sbbButtonBar_B01.Tag = ""
        sbbButtonBar_B01.Text = "Imprime"
        sbbButtonBar_B01.Visible = True
        '
        '
        '
        sbbButtonBar_B02.AccessKey = "C"
        sbbButtonBar_B02.CausesValidation = True
        sbbButtonBar_B02.Default = False
        sbbButtonBar_B02.Enabled = True
        sbbButtonBar_B02.Name = "sbbButtonBar_B02"
        sbbButtonBar_B02.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        sbbButtonBar_B02.SeparatorAfter = False
        sbbButtonBar_B02.Tag = ""
        sbbButtonBar_B02.Text = "Configura"
        sbbButtonBar_B02.Visible = True
        '
        '
        '
        sbbButtonBar_B03.AccessKey = "T"
        sbbButtonBar_B03.CausesValidation = False
        sbbButtonBar_B03.Default = False
        sbbButtonBar_B03.Enabled = True
        sbbButtonBar_B03.Name = "sbbButtonBar_B03"
        sbbButtonBar_B03.Picture = CType(resources.GetObject("sbbButtonBar_B03.Picture"), System.Drawing.Image)
        sbbButtonBar_B03.SeparatorAfter = False
        sbbButtonBar_B03.Tag = ""
        sbbButtonBar_B03.Text = "Tabela"
        sbbButtonBar_B03.Visible = True
        '
        '
        '
        sbbButtonBar_B04.AccessKey = "L"
        sbbButtonBar_B04.CausesValidation = False
        sbbButtonBar_B04.Default = True
        sbbButtonBar_B04.Enabled = True
        sbbButtonBar_B04.Name = "sbbButtonBar_B04"
        sbbButtonBar_B04.SeparatorAfter = False
        sbbButtonBar_B04.Tag = ""
        sbbButtonBar_B04.Text = "Limpa"
        sbbButtonBar_B04.Visible = True
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(513, 39)
        Me.sbbButtonBar.TabIndex = 14
        '
        'frmRateioReceitaFonteAutomatico
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(513, 185)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(430, 158)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmRateioReceitaFonteAutomatico"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Tag = "2337"
        Me.Text = "Demonstrativo da Receita por Fonte de Recursos"
        Me.Controls.Add(Me.Frame3D1)
        Me.Frame3D1.Controls.Add(Me.optOpcao_001)
        Me.Frame3D1.Controls.Add(Me.optOpcao_002)
        Me.Frame3D1.Controls.Add(Me.optOpcao_000)
        Me.Controls.Add(Me.Frame3D2)
        Me.Frame3D2.Controls.Add(Me.mskdtMesInicial)
        Me.Frame3D2.Controls.Add(Me.mskdtMesFinal)
        Me.Frame3D2.Controls.Add(Me.SpndtMesInicial)
        Me.Frame3D2.Controls.Add(Me.SpndtMesFinal)
        Me.Frame3D2.Controls.Add(Me.lblDsMesExtenso)
        Me.Frame3D2.Controls.Add(Me.Label2)
        Me.Frame3D2.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Frame3D4)
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame3D1.ResumeLayout(False)
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
