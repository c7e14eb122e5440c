<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgramaTrabGoverno
    Inherits SUControls.SUForm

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

    Private components As System.ComponentModel.IContainer

    Public optOpcaoRelatorio As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProgramaTrabGoverno))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.chkIntra = New SUControls.SUCheckBox()
        Me.ChkListarObjetivo = New SUControls.SUCheckBox()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.mskNrPaginaInicial = New SUControls.SUMask()
        Me.Label1 = New SUControls.SULabel()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.fraPeriodo = New SUControls.SUFrame()
        Me.SpndtMesInicial = New VBLibrary.VB6UpDown()
        Me.mskDtMesInicial = New SUControls.SUMask()
        Me.SpndtMesFinal = New VBLibrary.VB6UpDown()
        Me.mskDtMesFinal = New SUControls.SUMask()
        Me.lblMesInicial = New SUControls.SULabel()
        Me.lblDsMesExtenso = New SUControls.SULabel()
        Me.lblMesFinal = New SUControls.SULabel()
        Me.fraOpcao = New SUControls.SUFrame()
        Me.optOpcaoRelatorio_001 = New SUControls.SUOptionButton()
        Me.optOpcaoRelatorio_000 = New SUControls.SUOptionButton()
        Me.optOpcaoRelatorio_002 = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame1.SuspendLayout()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOpcao.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.chkIntra)
        Me.Frame1.Controls.Add(Me.ChkListarObjetivo)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(6, 225)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(463, 46)
        Me.Frame1.TabIndex = 7
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Listar"
        '
        'chkIntra
        '
        Me.chkIntra.BackColor = System.Drawing.SystemColors.Control
        Me.chkIntra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIntra.Location = New System.Drawing.Point(228, 20)
        Me.chkIntra.Name = "chkIntra"
        Me.chkIntra.Size = New System.Drawing.Size(235, 18)
        Me.chkIntra.TabIndex = 8
        Me.chkIntra.Text = "&Despesas Intraorçamentárias"
        Me.chkIntra.UseVisualStyleBackColor = False
        '
        'ChkListarObjetivo
        '
        Me.ChkListarObjetivo.BackColor = System.Drawing.SystemColors.Control
        Me.ChkListarObjetivo.Checked = True
        Me.ChkListarObjetivo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkListarObjetivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkListarObjetivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkListarObjetivo.Location = New System.Drawing.Point(12, 21)
        Me.ChkListarObjetivo.Name = "ChkListarObjetivo"
        Me.ChkListarObjetivo.Size = New System.Drawing.Size(152, 18)
        Me.ChkListarObjetivo.TabIndex = 7
        Me.ChkListarObjetivo.Text = "Objetivo do Pro&grama"
        Me.ChkListarObjetivo.UseVisualStyleBackColor = False
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.mskNrPaginaInicial)
        Me.Frame3D2.Controls.Add(Me.Label1)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(4, 176)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(465, 45)
        Me.Frame3D2.TabIndex = 6
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Número da Página"
        '
        'mskNrPaginaInicial
        '
        Me.mskNrPaginaInicial.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskNrPaginaInicial.ConsiderNullAsZero = False
        Me.mskNrPaginaInicial.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrPaginaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrPaginaInicial.KeyPreview = True
        Me.mskNrPaginaInicial.Location = New System.Drawing.Point(136, 20)
        Me.mskNrPaginaInicial.Mask = "######"
        Me.mskNrPaginaInicial.Name = "mskNrPaginaInicial"
        Me.mskNrPaginaInicial.Required = True
        Me.mskNrPaginaInicial.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskNrPaginaInicial.Size = New System.Drawing.Size(53, 20)
        Me.mskNrPaginaInicial.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(64, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Inicial:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.mskcdUG)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(4, 44)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(465, 53)
        Me.Frame3D3.TabIndex = 0
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdUG.DescriptionLength = 30
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(16, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUG.Size = New System.Drawing.Size(437, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Controls.Add(Me.SpndtMesInicial)
        Me.fraPeriodo.Controls.Add(Me.mskDtMesInicial)
        Me.fraPeriodo.Controls.Add(Me.SpndtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.mskDtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.lblMesInicial)
        Me.fraPeriodo.Controls.Add(Me.lblDsMesExtenso)
        Me.fraPeriodo.Controls.Add(Me.lblMesFinal)
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(220, 103)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(249, 69)
        Me.fraPeriodo.TabIndex = 4
        Me.fraPeriodo.TabStop = False
        Me.fraPeriodo.Text = "Período"
        '
        'SpndtMesInicial
        '
        Me.SpndtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesInicial.Location = New System.Drawing.Point(91, 20)
        Me.SpndtMesInicial.Name = "SpndtMesInicial"
        Me.SpndtMesInicial.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesInicial.TabIndex = 12
        Me.SpndtMesInicial.TabStop = False
        '
        'mskDtMesInicial
        '
        Me.mskDtMesInicial.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskDtMesInicial.ConsiderNullAsZero = False
        Me.mskDtMesInicial.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskDtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMesInicial.KeyPreview = True
        Me.mskDtMesInicial.Location = New System.Drawing.Point(68, 20)
        Me.mskDtMesInicial.Mask = "##"
        Me.mskDtMesInicial.Name = "mskDtMesInicial"
        Me.mskDtMesInicial.Required = True
        Me.mskDtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtMesInicial.Size = New System.Drawing.Size(21, 20)
        Me.mskDtMesInicial.TabIndex = 4
        '
        'SpndtMesFinal
        '
        Me.SpndtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesFinal.Location = New System.Drawing.Point(91, 44)
        Me.SpndtMesFinal.Name = "SpndtMesFinal"
        Me.SpndtMesFinal.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesFinal.TabIndex = 13
        Me.SpndtMesFinal.TabStop = False
        '
        'mskDtMesFinal
        '
        Me.mskDtMesFinal.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskDtMesFinal.ConsiderNullAsZero = False
        Me.mskDtMesFinal.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskDtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMesFinal.KeyPreview = True
        Me.mskDtMesFinal.Location = New System.Drawing.Point(68, 44)
        Me.mskDtMesFinal.Mask = "##"
        Me.mskDtMesFinal.Name = "mskDtMesFinal"
        Me.mskDtMesFinal.Required = True
        Me.mskDtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtMesFinal.Size = New System.Drawing.Size(21, 20)
        Me.mskDtMesFinal.TabIndex = 5
        '
        'lblMesInicial
        '
        Me.lblMesInicial.BackColor = System.Drawing.SystemColors.Control
        Me.lblMesInicial.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesInicial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesInicial.Location = New System.Drawing.Point(4, 23)
        Me.lblMesInicial.Name = "lblMesInicial"
        Me.lblMesInicial.Size = New System.Drawing.Size(61, 13)
        Me.lblMesInicial.TabIndex = 16
        Me.lblMesInicial.Text = "Mês Inicial:"
        Me.lblMesInicial.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(108, 44)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(129, 13)
        Me.lblDsMesExtenso.TabIndex = 17
        '
        'lblMesFinal
        '
        Me.lblMesFinal.BackColor = System.Drawing.SystemColors.Control
        Me.lblMesFinal.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesFinal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesFinal.Location = New System.Drawing.Point(8, 47)
        Me.lblMesFinal.Name = "lblMesFinal"
        Me.lblMesFinal.Size = New System.Drawing.Size(57, 13)
        Me.lblMesFinal.TabIndex = 18
        Me.lblMesFinal.Text = "Mês Final:"
        Me.lblMesFinal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraOpcao
        '
        Me.fraOpcao.BackColor = System.Drawing.SystemColors.Control
        Me.fraOpcao.Controls.Add(Me.optOpcaoRelatorio_001)
        Me.fraOpcao.Controls.Add(Me.optOpcaoRelatorio_000)
        Me.fraOpcao.Controls.Add(Me.optOpcaoRelatorio_002)
        Me.fraOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOpcao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOpcao.Location = New System.Drawing.Point(4, 103)
        Me.fraOpcao.Name = "fraOpcao"
        Me.fraOpcao.Size = New System.Drawing.Size(209, 69)
        Me.fraOpcao.TabIndex = 1
        Me.fraOpcao.TabStop = False
        Me.fraOpcao.Text = "Opção"
        '
        'optOpcaoRelatorio_001
        '
        Me.optOpcaoRelatorio_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_001.Location = New System.Drawing.Point(20, 32)
        Me.optOpcaoRelatorio_001.Name = "optOpcaoRelatorio_001"
        Me.optOpcaoRelatorio_001.Size = New System.Drawing.Size(135, 18)
        Me.optOpcaoRelatorio_001.TabIndex = 2
        Me.optOpcaoRelatorio_001.TabStop = True
        Me.optOpcaoRelatorio_001.Text = "Orçamento A&tualizado"
        Me.optOpcaoRelatorio_001.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio_000
        '
        Me.optOpcaoRelatorio_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_000.Location = New System.Drawing.Point(20, 16)
        Me.optOpcaoRelatorio_000.Name = "optOpcaoRelatorio_000"
        Me.optOpcaoRelatorio_000.Size = New System.Drawing.Size(83, 18)
        Me.optOpcaoRelatorio_000.TabIndex = 1
        Me.optOpcaoRelatorio_000.TabStop = True
        Me.optOpcaoRelatorio_000.Text = "&Orçamento"
        Me.optOpcaoRelatorio_000.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio_002
        '
        Me.optOpcaoRelatorio_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_002.Location = New System.Drawing.Point(20, 48)
        Me.optOpcaoRelatorio_002.Name = "optOpcaoRelatorio_002"
        Me.optOpcaoRelatorio_002.Size = New System.Drawing.Size(71, 18)
        Me.optOpcaoRelatorio_002.TabIndex = 3
        Me.optOpcaoRelatorio_002.TabStop = True
        Me.optOpcaoRelatorio_002.Text = "&Balanço"
        Me.optOpcaoRelatorio_002.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton2.AccessKey = "I"
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Imprime"
        SuButtonBarButton3.AccessKey = "C"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Configura"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(475, 39)
        Me.sbbButtonBar.TabIndex = 19
        '
        'frmProgramaTrabGoverno
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(475, 279)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.fraPeriodo)
        Me.Controls.Add(Me.fraOpcao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(206, 132)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmProgramaTrabGoverno"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Anexo 7 - Programa de Trabalho de Governo"
        Me.Frame1.ResumeLayout(False)
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOpcao.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents chkIntra As SUControls.SUCheckBox
    Public WithEvents ChkListarObjetivo As SUControls.SUCheckBox
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskNrPaginaInicial As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents fraPeriodo As SUControls.SUFrame
    Public WithEvents SpndtMesInicial As VBLibrary.VB6UpDown
    Public WithEvents mskDtMesInicial As SUControls.SUMask
    Public WithEvents SpndtMesFinal As VBLibrary.VB6UpDown
    Public WithEvents mskDtMesFinal As SUControls.SUMask
    Public WithEvents lblMesInicial As SUControls.SULabel
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents lblMesFinal As SUControls.SULabel
    Public WithEvents fraOpcao As SUControls.SUFrame
    Public WithEvents optOpcaoRelatorio_001 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio_000 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio_002 As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
