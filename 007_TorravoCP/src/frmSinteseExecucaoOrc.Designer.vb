<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSinteseExecucaoOrc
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSinteseExecucaoOrc))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.Label4 = New SUControls.SULabel()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.SpndtMesInicial = New VBLibrary.VB6UpDown()
        Me.mskdtMes = New SUControls.SUMask()
        Me.lblMes = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(8, 95)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(449, 53)
        Me.Frame3D2.TabIndex = 1
        Me.Frame3D2.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Int
        Me.mskcdUG.DescriptionLength = 25
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.Location = New System.Drawing.Point(56, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.MaxLength = 4
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Required = True
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskcdUG.Size = New System.Drawing.Size(337, 19)
        Me.mskcdUG.TabIndex = 1
        Me.mskcdUG.Text = ""
        '
        'Label4
        '
        Me.Label4.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label4.AutoSize = False
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(12, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Código:"
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 43)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(257, 45)
        Me.Frame3D1.TabIndex = 0
        Me.Frame3D1.Text = "Período"
        '
        'SpndtMesInicial
        '
        Me.SpndtMesInicial.Enabled = True
        Me.SpndtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesInicial.Location = New System.Drawing.Point(68, 20)
        Me.SpndtMesInicial.Name = "SpndtMesInicial"
        Me.SpndtMesInicial.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesInicial.TabIndex = 4
        Me.SpndtMesInicial.TabStop = False
        '
        'mskdtMes
        '
        Me.mskdtMes.ConsiderNullAsZero = False
        Me.mskdtMes.DataType = SUControls.SUMaskDataType.Int
        Me.mskdtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMes.Location = New System.Drawing.Point(44, 20)
        Me.mskdtMes.Mask = "##"
        Me.mskdtMes.MaxLength = 2
        Me.mskdtMes.Name = "mskdtMes"
        Me.mskdtMes.Required = True
        Me.mskdtMes.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskdtMes.Size = New System.Drawing.Size(25, 19)
        Me.mskdtMes.TabIndex = 0
        Me.mskdtMes.Text = ""
        '
        'lblMes
        '
        Me.lblMes.AutoSize = False
        Me.lblMes.BackColor = System.Drawing.SystemColors.Control
        Me.lblMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMes.Location = New System.Drawing.Point(100, 20)
        Me.lblMes.Name = "lblMes"
        Me.lblMes.Size = New System.Drawing.Size(133, 13)
        Me.lblMes.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Mês:"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(468, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'sbbButtonBar_B01
        '
        SuButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(73)
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = True
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton1.Visible = True
        '
        'sbbButtonBar_B02
        '
        SuButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(67)
        SuButtonBarButton2.CausesValidation = True
        SuButtonBarButton2.Default = False
        SuButtonBarButton2.Enabled = True
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton2.Visible = True
        '
        'sbbButtonBar_B03
        '
        SuButtonBarButton3.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = True
        SuButtonBarButton3.Name = "sbbButtonBar_B03"
        SuButtonBarButton3.SeparatorAfter = False
        SuButtonBarButton3.Tag = ""
        SuButtonBarButton3.Text = "Limpa"
        SuButtonBarButton3.Visible = True
        '
        'frmSinteseExecucaoOrc
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(468, 154)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(349, 118)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmSinteseExecucaoOrc"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Síntese da Execução Orçamentária"
        Me.Controls.Add(Me.Frame3D2)
        Me.Frame3D2.Controls.Add(Me.mskcdUG)
        Me.Frame3D2.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Frame3D1)
        Me.Frame3D1.Controls.Add(Me.SpndtMesInicial)
        Me.Frame3D1.Controls.Add(Me.mskdtMes)
        Me.Frame3D1.Controls.Add(Me.lblMes)
        Me.Frame3D1.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents SpndtMesInicial As VBLibrary.VB6UpDown
    Public WithEvents mskdtMes As SUControls.SUMask
    Public WithEvents lblMes As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
