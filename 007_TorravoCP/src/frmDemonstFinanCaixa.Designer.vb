<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemonstFinanCaixa
    Inherits SUControls.SUForm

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

    Public optQuebra As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstFinanCaixa))
    Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.Frame1 = New SUControls.SUFrame()
    Me.mskcdUG = New SUControls.SUMask()
    Me.Frame3D3 = New SUControls.SUFrame()
    Me.chkEstorno = New SUControls.SUCheckBox()
    Me.Frame3D2 = New SUControls.SUFrame()
    Me.msknrDemonstrativo = New SUControls.SUMask()
    Me.Frame3D1 = New SUControls.SUFrame()
    Me.mskMes = New SUControls.SUMask()
    Me.mskDia = New SUControls.SUMask()
    Me.SpndtMes = New VBLibrary.VB6UpDown()
    Me.spnDiaInicial = New VBLibrary.VB6UpDown()
    Me.lblDsMesExtenso = New SUControls.SULabel()
    Me.mskData = New SUControls.SUMask()
    Me.ocxFrame = New SUControls.SUFrame()
    Me.optQuebra_001 = New SUControls.SUOptionButton()
    Me.optQuebra_000 = New SUControls.SUOptionButton()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Frame1.SuspendLayout()
    CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Frame3D3.SuspendLayout()
    Me.Frame3D2.SuspendLayout()
    CType(Me.msknrDemonstrativo, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.Frame3D1.SuspendLayout()
    CType(Me.mskMes, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskDia, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.spnDiaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskData, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.ocxFrame.SuspendLayout()
    Me.SuspendLayout()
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
    Me.sbbButtonBar.Size = New System.Drawing.Size(470, 39)
    Me.sbbButtonBar.TabIndex = 13
    '
    'Frame1
    '
    Me.Frame1.BackColor = System.Drawing.SystemColors.Control
    Me.Frame1.Controls.Add(Me.mskcdUG)
    Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame1.Location = New System.Drawing.Point(8, 44)
    Me.Frame1.Name = "Frame1"
    Me.Frame1.Size = New System.Drawing.Size(453, 53)
    Me.Frame1.TabIndex = 0
    Me.Frame1.TabStop = False
    Me.Frame1.Text = "Unidade Gestora"
    '
    'mskcdUG
    '
    Me.mskcdUG.Caption = "Código:"
    Me.mskcdUG.ConsiderNullAsZero = False
    Me.mskcdUG.DataType = SUControls.SUMaskDataType.sgiNumeric
    Me.mskcdUG.DescriptionLength = 30
    Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdUG.HelpButton = True
    Me.mskcdUG.KeyPreview = True
    Me.mskcdUG.Location = New System.Drawing.Point(8, 24)
    Me.mskcdUG.Mask = "0000"
    Me.mskcdUG.Name = "mskcdUG"
    Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.sgiVertical
    Me.mskcdUG.Size = New System.Drawing.Size(439, 20)
    Me.mskcdUG.TabIndex = 0
    '
    'Frame3D3
    '
    Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
    Me.Frame3D3.Controls.Add(Me.chkEstorno)
    Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame3D3.Location = New System.Drawing.Point(8, 180)
    Me.Frame3D3.Name = "Frame3D3"
    Me.Frame3D3.Size = New System.Drawing.Size(233, 53)
    Me.Frame3D3.TabIndex = 4
    Me.Frame3D3.TabStop = False
    Me.Frame3D3.Text = "Listar"
    '
    'chkEstorno
    '
    Me.chkEstorno.BackColor = System.Drawing.SystemColors.Control
    Me.chkEstorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkEstorno.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkEstorno.Location = New System.Drawing.Point(12, 24)
    Me.chkEstorno.Name = "chkEstorno"
    Me.chkEstorno.Size = New System.Drawing.Size(214, 18)
    Me.chkEstorno.TabIndex = 4
    Me.chkEstorno.Text = "Considerando Lançamentos de &Estorno"
    Me.chkEstorno.UseVisualStyleBackColor = False
    '
    'Frame3D2
    '
    Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
    Me.Frame3D2.Controls.Add(Me.msknrDemonstrativo)
    Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame3D2.Location = New System.Drawing.Point(248, 104)
    Me.Frame3D2.Name = "Frame3D2"
    Me.Frame3D2.Size = New System.Drawing.Size(213, 45)
    Me.Frame3D2.TabIndex = 3
    Me.Frame3D2.TabStop = False
    Me.Frame3D2.Text = "Demonstrativo"
    '
    'msknrDemonstrativo
    '
    Me.msknrDemonstrativo.Caption = "Número:"
    Me.msknrDemonstrativo.ConsiderNullAsZero = False
    Me.msknrDemonstrativo.ConsiderNumberAsString = True
    Me.msknrDemonstrativo.DataType = SUControls.SUMaskDataType.sgiNumeric
    Me.msknrDemonstrativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.msknrDemonstrativo.KeyPreview = True
    Me.msknrDemonstrativo.Location = New System.Drawing.Point(60, 20)
    Me.msknrDemonstrativo.Mask = "#######"
    Me.msknrDemonstrativo.Name = "msknrDemonstrativo"
    Me.msknrDemonstrativo.Scrollbars = SUControls.SUMaskScrollbars.sgiVertical
    Me.msknrDemonstrativo.Size = New System.Drawing.Size(109, 20)
    Me.msknrDemonstrativo.TabIndex = 3
    '
    'Frame3D1
    '
    Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
    Me.Frame3D1.Controls.Add(Me.mskMes)
    Me.Frame3D1.Controls.Add(Me.mskDia)
    Me.Frame3D1.Controls.Add(Me.SpndtMes)
    Me.Frame3D1.Controls.Add(Me.spnDiaInicial)
    Me.Frame3D1.Controls.Add(Me.lblDsMesExtenso)
    Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame3D1.Location = New System.Drawing.Point(8, 104)
    Me.Frame3D1.Name = "Frame3D1"
    Me.Frame3D1.Size = New System.Drawing.Size(233, 69)
    Me.Frame3D1.TabIndex = 1
    Me.Frame3D1.TabStop = False
    Me.Frame3D1.Text = "Período"
    '
    'mskMes
    '
    Me.mskMes.Caption = "Mês:"
    Me.mskMes.ConsiderNullAsZero = False
    Me.mskMes.ConsiderNumberAsString = True
    Me.mskMes.DataType = SUControls.SUMaskDataType.sgiNumeric
    Me.mskMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskMes.KeyPreview = True
    Me.mskMes.Location = New System.Drawing.Point(20, 20)
    Me.mskMes.Mask = "##"
    Me.mskMes.Name = "mskMes"
    Me.mskMes.Scrollbars = SUControls.SUMaskScrollbars.sgiVertical
    Me.mskMes.Size = New System.Drawing.Size(57, 20)
    Me.mskMes.TabIndex = 1
    '
    'mskDia
    '
    Me.mskDia.Caption = "Dia:"
    Me.mskDia.ConsiderNullAsZero = False
    Me.mskDia.ConsiderNumberAsString = True
    Me.mskDia.DataType = SUControls.SUMaskDataType.sgiNumeric
    Me.mskDia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskDia.KeyPreview = True
    Me.mskDia.Location = New System.Drawing.Point(24, 44)
    Me.mskDia.Mask = "##"
    Me.mskDia.Name = "mskDia"
    Me.mskDia.Scrollbars = SUControls.SUMaskScrollbars.sgiVertical
    Me.mskDia.Size = New System.Drawing.Size(53, 20)
    Me.mskDia.TabIndex = 2
    '
    'SpndtMes
    '
    Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SpndtMes.Location = New System.Drawing.Point(76, 20)
    Me.SpndtMes.Name = "SpndtMes"
    Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
    Me.SpndtMes.TabIndex = 8
    Me.SpndtMes.TabStop = False
    '
    'spnDiaInicial
    '
    Me.spnDiaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.spnDiaInicial.Location = New System.Drawing.Point(76, 44)
    Me.spnDiaInicial.Name = "spnDiaInicial"
    Me.spnDiaInicial.Size = New System.Drawing.Size(13, 19)
    Me.spnDiaInicial.TabIndex = 9
    Me.spnDiaInicial.TabStop = False
    '
    'lblDsMesExtenso
    '
    Me.lblDsMesExtenso.BackColor = System.Drawing.SystemColors.Highlight
    Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblDsMesExtenso.Location = New System.Drawing.Point(96, 23)
    Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
    Me.lblDsMesExtenso.Size = New System.Drawing.Size(121, 13)
    Me.lblDsMesExtenso.TabIndex = 10
    '
    'mskData
    '
    Me.mskData.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.mskData.ConsiderNullAsZero = False
    Me.mskData.ConsiderNumberAsString = True
    Me.mskData.DataType = SUControls.SUMaskDataType.sgiDate
    Me.mskData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskData.KeyPreview = True
    Me.mskData.Location = New System.Drawing.Point(356, 164)
    Me.mskData.Mask = "DD/MM/YYYY"
    Me.mskData.Name = "mskData"
    Me.mskData.Scrollbars = SUControls.SUMaskScrollbars.sgiVertical
    Me.mskData.Size = New System.Drawing.Size(85, 20)
    Me.mskData.TabIndex = 11
    Me.mskData.Visible = False
    '
    'ocxFrame
    '
    Me.ocxFrame.BackColor = System.Drawing.SystemColors.Control
    Me.ocxFrame.Controls.Add(Me.optQuebra_001)
    Me.ocxFrame.Controls.Add(Me.optQuebra_000)
    Me.ocxFrame.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ocxFrame.ForeColor = System.Drawing.SystemColors.ControlText
    Me.ocxFrame.Location = New System.Drawing.Point(8, 248)
    Me.ocxFrame.Name = "ocxFrame"
    Me.ocxFrame.Size = New System.Drawing.Size(453, 49)
    Me.ocxFrame.TabIndex = 14
    Me.ocxFrame.TabStop = False
    Me.ocxFrame.Text = "Totalização"
    '
    'optQuebra_001
    '
    Me.optQuebra_001.BackColor = System.Drawing.SystemColors.Control
    Me.optQuebra_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optQuebra_001.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optQuebra_001.Location = New System.Drawing.Point(264, 20)
    Me.optQuebra_001.Name = "optQuebra_001"
    Me.optQuebra_001.Size = New System.Drawing.Size(105, 18)
    Me.optQuebra_001.TabIndex = 16
    Me.optQuebra_001.Text = "Por &Vinculação"
    Me.optQuebra_001.UseVisualStyleBackColor = False
    '
    'optQuebra_000
    '
    Me.optQuebra_000.BackColor = System.Drawing.SystemColors.Control
    Me.optQuebra_000.Checked = True
    Me.optQuebra_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.optQuebra_000.ForeColor = System.Drawing.SystemColors.ControlText
    Me.optQuebra_000.Location = New System.Drawing.Point(28, 20)
    Me.optQuebra_000.Name = "optQuebra_000"
    Me.optQuebra_000.Size = New System.Drawing.Size(203, 18)
    Me.optQuebra_000.TabIndex = 15
    Me.optQuebra_000.TabStop = True
    Me.optQuebra_000.Text = "Por Grupo de &Plano de Contas"
    Me.optQuebra_000.UseVisualStyleBackColor = False
    '
    'frmDemonstFinanCaixa
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(470, 310)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.Frame1)
    Me.Controls.Add(Me.Frame3D3)
    Me.Controls.Add(Me.Frame3D2)
    Me.Controls.Add(Me.Frame3D1)
    Me.Controls.Add(Me.mskData)
    Me.Controls.Add(Me.ocxFrame)
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(188, 67)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmDemonstFinanCaixa"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Demonstrativo Financeiro de Caixa"
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Frame1.ResumeLayout(False)
    CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Frame3D3.ResumeLayout(False)
    Me.Frame3D2.ResumeLayout(False)
    CType(Me.msknrDemonstrativo, System.ComponentModel.ISupportInitialize).EndInit()
    Me.Frame3D1.ResumeLayout(False)
    CType(Me.mskMes, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskDia, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.spnDiaInicial, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskData, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ocxFrame.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents chkEstorno As SUControls.SUCheckBox
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents msknrDemonstrativo As SUControls.SUMask
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskMes As SUControls.SUMask
    Public WithEvents mskDia As SUControls.SUMask
    Public WithEvents SpndtMes As VBLibrary.VB6UpDown
    Public WithEvents spnDiaInicial As VBLibrary.VB6UpDown
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents mskData As SUControls.SUMask
    Public WithEvents ocxFrame As SUControls.SUFrame
    Public WithEvents optQuebra_001 As SUControls.SUOptionButton
    Public WithEvents optQuebra_000 As SUControls.SUOptionButton
End Class
