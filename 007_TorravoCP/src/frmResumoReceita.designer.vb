<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmResumoReceita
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim sbbButtonBar_Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Dim sbbButtonBar_Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResumoReceita))
    Dim sbbButtonBar_Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Me.fraNivel = New SUControls.SUFrame
    Me.spnNivel = New VBLibrary.VB6UpDown
    Me.mskcdNivel = New SUControls.SUMask
    Me.Label3 = New SUControls.SULabel
    Me.Frame3D1 = New SUControls.SUFrame
    Me.mskNrPaginaInicial = New SUControls.SUMask
    Me.Label2 = New SUControls.SULabel
    Me.Frame3D4 = New SUControls.SUFrame
    Me.mskcdUG = New SUControls.SUMask
    Me.fraListar = New SUControls.SUFrame
    Me.chkIntra = New SUControls.SUCheckBox
    Me.chkListaFonteRecurso = New SUControls.SUCheckBox
    Me.fraOpcao = New SUControls.SUFrame
    Me.optAnexo2_001 = New SUControls.SUOptionButton
    Me.optAnexo2_000 = New SUControls.SUOptionButton
    Me.optAnexo2_002 = New SUControls.SUOptionButton
    Me.fraPeriodo = New SUControls.SUFrame
    Me.SpndtMesFinal = New VBLibrary.VB6UpDown
    Me.SpndtMesInicial = New VBLibrary.VB6UpDown
    Me.mskDtMesFinal = New SUControls.SUMask
    Me.mskdtMesInicial = New SUControls.SUMask
    Me.lblDsMesExtenso = New SUControls.SULabel
    Me.Label1 = New SUControls.SULabel
    Me.lblPeriodo = New SUControls.SULabel
    Me.sbbButtonBar = New SUControls.SUButtonBar
    Me.fraNivel.SuspendLayout()
    CType(Me.spnNivel, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskcdNivel, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Frame3D1.SuspendLayout()
    CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Frame3D4.SuspendLayout()
    CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.fraListar.SuspendLayout()
    Me.fraOpcao.SuspendLayout()
    Me.fraPeriodo.SuspendLayout()
    CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'fraNivel
    '
    Me.fraNivel.BackColor = System.Drawing.SystemColors.Control
    Me.fraNivel.Controls.Add(Me.spnNivel)
    Me.fraNivel.Controls.Add(Me.mskcdNivel)
    Me.fraNivel.Controls.Add(Me.Label3)
    Me.fraNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraNivel.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraNivel.Location = New System.Drawing.Point(8, 224)
    Me.fraNivel.Name = "fraNivel"
    Me.fraNivel.Size = New System.Drawing.Size(277, 49)
    Me.fraNivel.TabIndex = 9
    Me.fraNivel.TabStop = False
    Me.fraNivel.Text = "Listar Natureza da Receita"
    '
    'spnNivel
    '
    Me.spnNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.spnNivel.Location = New System.Drawing.Point(98, 24)
    Me.spnNivel.Max = 12
    Me.spnNivel.Name = "spnNivel"
    Me.spnNivel.Size = New System.Drawing.Size(13, 19)
    Me.spnNivel.TabIndex = 23
    Me.spnNivel.TabStop = False
    '
    'mskcdNivel
    '
    Me.mskcdNivel.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskcdNivel.ConsiderNullAsZero = False
    Me.mskcdNivel.DataType = SUControls.SUMaskDataType.Integer
    Me.mskcdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdNivel.KeyPreview = True
    Me.mskcdNivel.Location = New System.Drawing.Point(72, 24)
    Me.mskcdNivel.Mask = "#0"
    Me.mskcdNivel.Name = "mskcdNivel"
    Me.mskcdNivel.Required = True
    Me.mskcdNivel.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskcdNivel.Size = New System.Drawing.Size(25, 20)
    Me.mskcdNivel.TabIndex = 9
    '
    'Label3
    '
    Me.Label3.BackColor = System.Drawing.SystemColors.Control
    Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label3.Location = New System.Drawing.Point(10, 27)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(64, 13)
    Me.Label3.TabIndex = 24
    Me.Label3.Text = "Até o Nível:"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'Frame3D1
    '
    Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
    Me.Frame3D1.Controls.Add(Me.mskNrPaginaInicial)
    Me.Frame3D1.Controls.Add(Me.Label2)
    Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame3D1.Location = New System.Drawing.Point(8, 280)
    Me.Frame3D1.Name = "Frame3D1"
    Me.Frame3D1.Size = New System.Drawing.Size(449, 45)
    Me.Frame3D1.TabIndex = 10
    Me.Frame3D1.TabStop = False
    Me.Frame3D1.Text = "Número da Página"
    '
    'mskNrPaginaInicial
    '
    Me.mskNrPaginaInicial.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskNrPaginaInicial.ConsiderNullAsZero = False
    Me.mskNrPaginaInicial.DataType = SUControls.SUMaskDataType.Integer
    Me.mskNrPaginaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskNrPaginaInicial.KeyPreview = True
    Me.mskNrPaginaInicial.Location = New System.Drawing.Point(136, 20)
    Me.mskNrPaginaInicial.Mask = "######"
    Me.mskNrPaginaInicial.Name = "mskNrPaginaInicial"
    Me.mskNrPaginaInicial.Required = True
    Me.mskNrPaginaInicial.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskNrPaginaInicial.Size = New System.Drawing.Size(49, 20)
    Me.mskNrPaginaInicial.TabIndex = 10
    '
    'Label2
    '
    Me.Label2.BackColor = System.Drawing.SystemColors.Control
    Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
    Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label2.Location = New System.Drawing.Point(64, 23)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(69, 13)
    Me.Label2.TabIndex = 11
    Me.Label2.Text = "Inicial:"
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'Frame3D4
    '
    Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
    Me.Frame3D4.Controls.Add(Me.mskcdUG)
    Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame3D4.Location = New System.Drawing.Point(8, 43)
    Me.Frame3D4.Name = "Frame3D4"
    Me.Frame3D4.Size = New System.Drawing.Size(449, 53)
    Me.Frame3D4.TabIndex = 0
    Me.Frame3D4.TabStop = False
    Me.Frame3D4.Text = "Unidade Gestora"
    '
    'mskcdUG
    '
    Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskcdUG.Caption = "Código:"
    Me.mskcdUG.ConsiderNullAsZero = False
    Me.mskcdUG.DataType = SUControls.SUMaskDataType.Integer
    Me.mskcdUG.DescriptionLength = 30
    Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdUG.HelpButton = True
    Me.mskcdUG.KeyPreview = True
    Me.mskcdUG.Location = New System.Drawing.Point(8, 24)
    Me.mskcdUG.Mask = "0000"
    Me.mskcdUG.Name = "mskcdUG"
    Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskcdUG.Size = New System.Drawing.Size(433, 20)
    Me.mskcdUG.TabIndex = 0
    '
    'fraListar
    '
    Me.fraListar.BackColor = System.Drawing.SystemColors.Control
    Me.fraListar.Controls.Add(Me.chkIntra)
    Me.fraListar.Controls.Add(Me.chkListaFonteRecurso)
    Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraListar.Location = New System.Drawing.Point(8, 179)
    Me.fraListar.Name = "fraListar"
    Me.fraListar.Size = New System.Drawing.Size(449, 41)
    Me.fraListar.TabIndex = 7
    Me.fraListar.TabStop = False
    Me.fraListar.Text = "Listar"
    '
    'chkIntra
    '
    Me.chkIntra.BackColor = System.Drawing.SystemColors.Control
    Me.chkIntra.CausesValidation = False
    Me.chkIntra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkIntra.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkIntra.Location = New System.Drawing.Point(224, 20)
    Me.chkIntra.Name = "chkIntra"
    Me.chkIntra.Size = New System.Drawing.Size(183, 18)
    Me.chkIntra.TabIndex = 8
    Me.chkIntra.Text = "R&eceitas Intraorçamentárias"
    Me.chkIntra.UseVisualStyleBackColor = False
    '
    'chkListaFonteRecurso
    '
    Me.chkListaFonteRecurso.BackColor = System.Drawing.SystemColors.Control
    Me.chkListaFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkListaFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkListaFonteRecurso.Location = New System.Drawing.Point(20, 20)
    Me.chkListaFonteRecurso.Name = "chkListaFonteRecurso"
    Me.chkListaFonteRecurso.Size = New System.Drawing.Size(143, 18)
    Me.chkListaFonteRecurso.TabIndex = 7
    Me.chkListaFonteRecurso.Text = "Por Fonte de &Recursos"
    Me.chkListaFonteRecurso.UseVisualStyleBackColor = False
    '
    'fraOpcao
    '
    Me.fraOpcao.BackColor = System.Drawing.SystemColors.Control
    Me.fraOpcao.Controls.Add(Me.optAnexo2_001)
    Me.fraOpcao.Controls.Add(Me.optAnexo2_000)
    Me.fraOpcao.Controls.Add(Me.optAnexo2_002)
    Me.fraOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraOpcao.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraOpcao.Location = New System.Drawing.Point(8, 103)
    Me.fraOpcao.Name = "fraOpcao"
    Me.fraOpcao.Size = New System.Drawing.Size(153, 69)
    Me.fraOpcao.TabIndex = 2
    Me.fraOpcao.TabStop = False
    Me.fraOpcao.Text = "Opção"
    '
    'optAnexo2_001
    '
    Me.optAnexo2_001.BackColor = System.Drawing.SystemColors.Control
    Me.optAnexo2_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optAnexo2_001.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optAnexo2_001.Location = New System.Drawing.Point(14, 32)
    Me.optAnexo2_001.Name = "optAnexo2_001"
    Me.optAnexo2_001.Size = New System.Drawing.Size(135, 18)
    Me.optAnexo2_001.TabIndex = 3
    Me.optAnexo2_001.TabStop = True
    Me.optAnexo2_001.Text = "Orçamento A&tualizado"
    Me.optAnexo2_001.UseVisualStyleBackColor = False
    '
    'optAnexo2_000
    '
    Me.optAnexo2_000.BackColor = System.Drawing.SystemColors.Control
    Me.optAnexo2_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optAnexo2_000.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optAnexo2_000.Location = New System.Drawing.Point(14, 12)
    Me.optAnexo2_000.Name = "optAnexo2_000"
    Me.optAnexo2_000.Size = New System.Drawing.Size(87, 19)
    Me.optAnexo2_000.TabIndex = 2
    Me.optAnexo2_000.TabStop = True
    Me.optAnexo2_000.Text = "&Orçamento"
    Me.optAnexo2_000.UseVisualStyleBackColor = False
    '
    'optAnexo2_002
    '
    Me.optAnexo2_002.BackColor = System.Drawing.SystemColors.Control
    Me.optAnexo2_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optAnexo2_002.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optAnexo2_002.Location = New System.Drawing.Point(14, 48)
    Me.optAnexo2_002.Name = "optAnexo2_002"
    Me.optAnexo2_002.Size = New System.Drawing.Size(71, 19)
    Me.optAnexo2_002.TabIndex = 4
    Me.optAnexo2_002.TabStop = True
    Me.optAnexo2_002.Text = "&Balanço"
    Me.optAnexo2_002.UseVisualStyleBackColor = False
    '
    'fraPeriodo
    '
    Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
    Me.fraPeriodo.Controls.Add(Me.SpndtMesFinal)
    Me.fraPeriodo.Controls.Add(Me.SpndtMesInicial)
    Me.fraPeriodo.Controls.Add(Me.mskDtMesFinal)
    Me.fraPeriodo.Controls.Add(Me.mskdtMesInicial)
    Me.fraPeriodo.Controls.Add(Me.lblDsMesExtenso)
    Me.fraPeriodo.Controls.Add(Me.Label1)
    Me.fraPeriodo.Controls.Add(Me.lblPeriodo)
    Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraPeriodo.Location = New System.Drawing.Point(172, 103)
    Me.fraPeriodo.Name = "fraPeriodo"
    Me.fraPeriodo.Size = New System.Drawing.Size(285, 69)
    Me.fraPeriodo.TabIndex = 5
    Me.fraPeriodo.TabStop = False
    Me.fraPeriodo.Text = "Período"
    '
    'SpndtMesFinal
    '
    Me.SpndtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SpndtMesFinal.Location = New System.Drawing.Point(90, 44)
    Me.SpndtMesFinal.Name = "SpndtMesFinal"
    Me.SpndtMesFinal.Size = New System.Drawing.Size(13, 19)
    Me.SpndtMesFinal.TabIndex = 12
    Me.SpndtMesFinal.TabStop = False
    '
    'SpndtMesInicial
    '
    Me.SpndtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SpndtMesInicial.Location = New System.Drawing.Point(90, 20)
    Me.SpndtMesInicial.Name = "SpndtMesInicial"
    Me.SpndtMesInicial.Size = New System.Drawing.Size(13, 19)
    Me.SpndtMesInicial.TabIndex = 13
    Me.SpndtMesInicial.TabStop = False
    '
    'mskDtMesFinal
    '
    Me.mskDtMesFinal.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskDtMesFinal.ConsiderNullAsZero = False
    Me.mskDtMesFinal.DataType = SUControls.SUMaskDataType.Integer
    Me.mskDtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDtMesFinal.KeyPreview = True
    Me.mskDtMesFinal.Location = New System.Drawing.Point(64, 44)
    Me.mskDtMesFinal.Mask = "##"
    Me.mskDtMesFinal.Name = "mskDtMesFinal"
    Me.mskDtMesFinal.Required = True
    Me.mskDtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskDtMesFinal.Size = New System.Drawing.Size(25, 20)
    Me.mskDtMesFinal.TabIndex = 6
    '
    'mskdtMesInicial
    '
    Me.mskdtMesInicial.Alignment = SUControls.SUMaskAlignment.Right
    Me.mskdtMesInicial.ConsiderNullAsZero = False
    Me.mskdtMesInicial.DataType = SUControls.SUMaskDataType.Integer
    Me.mskdtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskdtMesInicial.KeyPreview = True
    Me.mskdtMesInicial.Location = New System.Drawing.Point(64, 20)
    Me.mskdtMesInicial.Mask = "##"
    Me.mskdtMesInicial.Name = "mskdtMesInicial"
    Me.mskdtMesInicial.Required = True
    Me.mskdtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.None
    Me.mskdtMesInicial.Size = New System.Drawing.Size(25, 20)
    Me.mskdtMesInicial.TabIndex = 5
    '
    'lblDsMesExtenso
    '
    Me.lblDsMesExtenso.BackColor = System.Drawing.SystemColors.Control
    Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblDsMesExtenso.Location = New System.Drawing.Point(108, 44)
    Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
    Me.lblDsMesExtenso.Size = New System.Drawing.Size(121, 13)
    Me.lblDsMesExtenso.TabIndex = 19
    '
    'Label1
    '
    Me.Label1.BackColor = System.Drawing.SystemColors.Control
    Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
    Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label1.Location = New System.Drawing.Point(8, 47)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(55, 13)
    Me.Label1.TabIndex = 14
    Me.Label1.Text = "Mês Final:"
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lblPeriodo
    '
    Me.lblPeriodo.BackColor = System.Drawing.SystemColors.Control
    Me.lblPeriodo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
    Me.lblPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblPeriodo.Location = New System.Drawing.Point(4, 23)
    Me.lblPeriodo.Name = "lblPeriodo"
    Me.lblPeriodo.Size = New System.Drawing.Size(60, 13)
    Me.lblPeriodo.TabIndex = 16
    Me.lblPeriodo.Text = "Mês Inicial:"
    Me.lblPeriodo.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    sbbButtonBar_Button1.AccessKey = "I"
    sbbButtonBar_Button1.Default = True
    sbbButtonBar_Button1.Text = "Imprime"
    sbbButtonBar_Button2.AccessKey = "C"
    sbbButtonBar_Button2.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
    sbbButtonBar_Button2.Text = "Configura"
    sbbButtonBar_Button3.AccessKey = "L"
    sbbButtonBar_Button3.CausesValidation = False
    sbbButtonBar_Button3.Default = True
    sbbButtonBar_Button3.Text = "Limpa"
    Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button1)
    Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button2)
    Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button3)
    Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.KeyPreview = True
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(466, 39)
    Me.sbbButtonBar.TabIndex = 21
    '
    'frmResumoReceita
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(466, 332)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.fraNivel)
    Me.Controls.Add(Me.Frame3D1)
    Me.Controls.Add(Me.Frame3D4)
    Me.Controls.Add(Me.fraListar)
    Me.Controls.Add(Me.fraOpcao)
    Me.Controls.Add(Me.fraPeriodo)
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(360, 130)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmResumoReceita"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Anexo 2 - Receita Segundo as Naturezas"
    Me.fraNivel.ResumeLayout(False)
    CType(Me.spnNivel, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskcdNivel, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Frame3D1.ResumeLayout(False)
    CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Frame3D4.ResumeLayout(False)
    CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
    Me.fraListar.ResumeLayout(False)
    Me.fraOpcao.ResumeLayout(False)
    Me.fraPeriodo.ResumeLayout(False)
    CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Public WithEvents fraNivel As SUControls.SUFrame
  Public WithEvents spnNivel As VBLibrary.VB6UpDown
  Public WithEvents mskcdNivel As SUControls.SUMask
  Public WithEvents Label3 As SUControls.SULabel
  Public WithEvents Frame3D1 As SUControls.SUFrame
  Public WithEvents mskNrPaginaInicial As SUControls.SUMask
  Public WithEvents Label2 As SUControls.SULabel
  Public WithEvents Frame3D4 As SUControls.SUFrame
  Public WithEvents mskcdUG As SUControls.SUMask
  Public WithEvents fraListar As SUControls.SUFrame
  Public WithEvents chkIntra As SUControls.SUCheckBox
  Public WithEvents chkListaFonteRecurso As SUControls.SUCheckBox
  Public WithEvents fraOpcao As SUControls.SUFrame
  Public WithEvents optAnexo2_001 As SUControls.SUOptionButton
  Public WithEvents optAnexo2_000 As SUControls.SUOptionButton
  Public WithEvents optAnexo2_002 As SUControls.SUOptionButton
  Public WithEvents fraPeriodo As SUControls.SUFrame
  Public WithEvents SpndtMesFinal As VBLibrary.VB6UpDown
  Public WithEvents SpndtMesInicial As VBLibrary.VB6UpDown
  Public WithEvents mskDtMesFinal As SUControls.SUMask
  Public WithEvents mskdtMesInicial As SUControls.SUMask
  Public WithEvents lblDsMesExtenso As SUControls.SULabel
  Public WithEvents Label1 As SUControls.SULabel
  Public WithEvents lblPeriodo As SUControls.SULabel
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
