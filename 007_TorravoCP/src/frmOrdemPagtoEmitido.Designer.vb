<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmOrdemPagtoEmitido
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

    Public optRelatorio As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public optOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrdemPagtoEmitido))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame3D3 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.lbldsUnidadeGestora = New SUControls.SULabel
        Me.fraCredor = New SUControls.SUFrame
        Me.mskcdCredor = New SUControls.SUMask
        Me.lbldsCredor = New SUControls.SULabel
        Me.fraRelatorio = New SUControls.SUFrame
        Me.optRelatorio_002 = New SUControls.SUOptionButton
        Me.optRelatorio_001 = New SUControls.SUOptionButton
        Me.optRelatorio_000 = New SUControls.SUOptionButton
        Me.fraPeriodo = New SUControls.SUFrame
        Me.mskdtInicial = New SUControls.SUMask
        Me.mskdtFinal = New SUControls.SUMask
        Me.fraOpcao = New SUControls.SUFrame
        Me.optOpcao_003 = New SUControls.SUOptionButton
        Me.optOpcao_002 = New SUControls.SUOptionButton
        Me.optOpcao_001 = New SUControls.SUOptionButton
        Me.optOpcao_000 = New SUControls.SUOptionButton
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Label3 = New SUControls.SULabel
        Me.Label4 = New SUControls.SULabel
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraCredor.SuspendLayout()
        CType(Me.mskcdCredor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraRelatorio.SuspendLayout()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOpcao.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(8, 131)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(449, 45)
        Me.Frame3D3.TabIndex = 7
        Me.Frame3D3.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.SUInteger
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.Location = New System.Drawing.Point(4, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.MaxLength = 4
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdUG.Size = New System.Drawing.Size(100, 19)
        Me.mskcdUG.TabIndex = 7
        Me.mskcdUG.Text = ""
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.AutoSize = False
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(104, 20)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(341, 13)
        Me.lbldsUnidadeGestora.TabIndex = 6
        '
        'fraCredor
        '
        Me.fraCredor.BackColor = System.Drawing.SystemColors.Control
        Me.fraCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCredor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCredor.Location = New System.Drawing.Point(8, 183)
        Me.fraCredor.Name = "fraCredor"
        Me.fraCredor.Size = New System.Drawing.Size(449, 53)
        Me.fraCredor.TabIndex = 8
        Me.fraCredor.Text = "Credor"
        '
        'mskcdCredor
        '
        Me.mskcdCredor.Caption = "Credor:"
        Me.mskcdCredor.ConsiderNullAsZero = False
        Me.mskcdCredor.ConsiderNumberAsString = True
        Me.mskcdCredor.DataType = SUControls.SUMaskDataType.SUInteger
        Me.mskcdCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCredor.HelpButton = True
        Me.mskcdCredor.Location = New System.Drawing.Point(4, 24)
        Me.mskcdCredor.Mask = "#####"
        Me.mskcdCredor.MaxLength = 5
        Me.mskcdCredor.Name = "mskcdCredor"
        Me.mskcdCredor.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdCredor.Size = New System.Drawing.Size(112, 19)
        Me.mskcdCredor.TabIndex = 9
        Me.mskcdCredor.Text = ""
        '
        'lbldsCredor
        '
        Me.lbldsCredor.AutoSize = False
        Me.lbldsCredor.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCredor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCredor.Location = New System.Drawing.Point(116, 24)
        Me.lbldsCredor.Name = "lbldsCredor"
        Me.lbldsCredor.Size = New System.Drawing.Size(329, 13)
        Me.lbldsCredor.TabIndex = 10
        '
        'fraRelatorio
        '
        Me.fraRelatorio.BackColor = System.Drawing.SystemColors.Control
        Me.fraRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRelatorio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRelatorio.Location = New System.Drawing.Point(8, 43)
        Me.fraRelatorio.Name = "fraRelatorio"
        Me.fraRelatorio.Size = New System.Drawing.Size(157, 81)
        Me.fraRelatorio.TabIndex = 0
        Me.fraRelatorio.Text = "Opção"
        '
        'optRelatorio_002
        '
        Me.optRelatorio_002.BackColor = System.Drawing.SystemColors.Control
        Me.optRelatorio_002.Caption = "A Pa&gar"
        Me.optRelatorio_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelatorio_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelatorio_002.Location = New System.Drawing.Point(28, 60)
        Me.optRelatorio_002.Name = "optRelatorio_002"
        Me.optRelatorio_002.Size = New System.Drawing.Size(83, 18)
        Me.optRelatorio_002.TabIndex = 2
        Me.optRelatorio_002.TabStop = True
        '
        'optRelatorio_001
        '
        Me.optRelatorio_001.BackColor = System.Drawing.SystemColors.Control
        Me.optRelatorio_001.Caption = "&Pagas"
        Me.optRelatorio_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelatorio_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelatorio_001.Location = New System.Drawing.Point(28, 40)
        Me.optRelatorio_001.Name = "optRelatorio_001"
        Me.optRelatorio_001.Size = New System.Drawing.Size(63, 18)
        Me.optRelatorio_001.TabIndex = 1
        Me.optRelatorio_001.TabStop = True
        '
        'optRelatorio_000
        '
        Me.optRelatorio_000.BackColor = System.Drawing.SystemColors.Control
        Me.optRelatorio_000.Caption = "&Emitidas"
        Me.optRelatorio_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRelatorio_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRelatorio_000.Location = New System.Drawing.Point(28, 20)
        Me.optRelatorio_000.Name = "optRelatorio_000"
        Me.optRelatorio_000.Size = New System.Drawing.Size(75, 18)
        Me.optRelatorio_000.TabIndex = 0
        Me.optRelatorio_000.TabStop = True
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(192, 43)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(265, 81)
        Me.fraPeriodo.TabIndex = 3
        Me.fraPeriodo.Text = "Período"
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Caption = "Data Inicial Emissão:"
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.ConsiderNumberAsString = True
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.Location = New System.Drawing.Point(40, 20)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.MaxLength = 10
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskdtInicial.Size = New System.Drawing.Size(212, 19)
        Me.mskdtInicial.TabIndex = 3
        Me.mskdtInicial.Text = ""
        Me.mskdtInicial.Version = SUControls.SUMaskButton.SUVersion2
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Data Final Emissão:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.ConsiderNumberAsString = True
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.Location = New System.Drawing.Point(44, 44)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.MaxLength = 10
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskdtFinal.Size = New System.Drawing.Size(208, 19)
        Me.mskdtFinal.TabIndex = 5
        Me.mskdtFinal.Text = ""
        Me.mskdtFinal.Version = SUControls.SUMaskButton.SUVersion2
        '
        'fraOpcao
        '
        Me.fraOpcao.BackColor = System.Drawing.SystemColors.Control
        Me.fraOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOpcao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOpcao.Location = New System.Drawing.Point(8, 243)
        Me.fraOpcao.Name = "fraOpcao"
        Me.fraOpcao.Size = New System.Drawing.Size(449, 69)
        Me.fraOpcao.TabIndex = 11
        Me.fraOpcao.Text = "Opção"
        '
        'optOpcao_003
        '
        Me.optOpcao_003.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_003.Caption = "Nº de E&mpenho"
        Me.optOpcao_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_003.Location = New System.Drawing.Point(224, 44)
        Me.optOpcao_003.Name = "optOpcao_003"
        Me.optOpcao_003.Size = New System.Drawing.Size(119, 18)
        Me.optOpcao_003.TabIndex = 14
        Me.optOpcao_003.TabStop = True
        '
        'optOpcao_002
        '
        Me.optOpcao_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_002.Caption = "Có&digo do Credor"
        Me.optOpcao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_002.Location = New System.Drawing.Point(12, 44)
        Me.optOpcao_002.Name = "optOpcao_002"
        Me.optOpcao_002.Size = New System.Drawing.Size(115, 18)
        Me.optOpcao_002.TabIndex = 13
        Me.optOpcao_002.TabStop = True
        '
        'optOpcao_001
        '
        Me.optOpcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_001.Caption = "&Nº da Ordem de Pagamento"
        Me.optOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_001.Location = New System.Drawing.Point(224, 20)
        Me.optOpcao_001.Name = "optOpcao_001"
        Me.optOpcao_001.Size = New System.Drawing.Size(163, 18)
        Me.optOpcao_001.TabIndex = 12
        Me.optOpcao_001.TabStop = False
        '
        'optOpcao_000
        '
        Me.optOpcao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_000.Caption = "Alfa&bética de Credor"
        Me.optOpcao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_000.Location = New System.Drawing.Point(12, 20)
        Me.optOpcao_000.Name = "optOpcao_000"
        Me.optOpcao_000.Size = New System.Drawing.Size(131, 18)
        Me.optOpcao_000.TabIndex = 11
        Me.optOpcao_000.TabStop = True
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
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
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(467, 39)
        Me.sbbButtonBar.TabIndex = 18
        '
        'Label3
        '
        Me.Label3.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label3.AutoSize = False
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Nome do Credor:"
        '
        'Label4
        '
        Me.Label4.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label4.AutoSize = False
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(0, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 13)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Nome do Credor:"
        '
        'frmOrdemPagtoEmitido
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(467, 322)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(380, 155)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmOrdemPagtoEmitido"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Relação de Ordens de Pagamento"
        Me.Controls.Add(Me.Frame3D3)
        Me.Frame3D3.Controls.Add(Me.mskcdUG)
        Me.Frame3D3.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Controls.Add(Me.fraCredor)
        Me.fraCredor.Controls.Add(Me.mskcdCredor)
        Me.fraCredor.Controls.Add(Me.lbldsCredor)
        Me.Controls.Add(Me.fraRelatorio)
        Me.fraRelatorio.Controls.Add(Me.optRelatorio_002)
        Me.fraRelatorio.Controls.Add(Me.optRelatorio_001)
        Me.fraRelatorio.Controls.Add(Me.optRelatorio_000)
        Me.Controls.Add(Me.fraPeriodo)
        Me.fraPeriodo.Controls.Add(Me.mskdtInicial)
        Me.fraPeriodo.Controls.Add(Me.mskdtFinal)
        Me.Controls.Add(Me.fraOpcao)
        Me.fraOpcao.Controls.Add(Me.optOpcao_003)
        Me.fraOpcao.Controls.Add(Me.optOpcao_002)
        Me.fraOpcao.Controls.Add(Me.optOpcao_001)
        Me.fraOpcao.Controls.Add(Me.optOpcao_000)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraCredor.ResumeLayout(False)
        CType(Me.mskcdCredor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraRelatorio.ResumeLayout(False)
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOpcao.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
    Public WithEvents fraCredor As SUControls.SUFrame
    Public WithEvents mskcdCredor As SUControls.SUMask
    Public WithEvents lbldsCredor As SUControls.SULabel
    Public WithEvents fraRelatorio As SUControls.SUFrame
    Public WithEvents optRelatorio_002 As SUControls.SUOptionButton
    Public WithEvents optRelatorio_001 As SUControls.SUOptionButton
    Public WithEvents optRelatorio_000 As SUControls.SUOptionButton
    Public WithEvents fraPeriodo As SUControls.SUFrame
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents fraOpcao As SUControls.SUFrame
    Public WithEvents optOpcao_003 As SUControls.SUOptionButton
    Public WithEvents optOpcao_002 As SUControls.SUOptionButton
    Public WithEvents optOpcao_001 As SUControls.SUOptionButton
    Public WithEvents optOpcao_000 As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
End Class
