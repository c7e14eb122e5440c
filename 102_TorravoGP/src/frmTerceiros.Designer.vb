<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTerceiros
    Inherits Torravo.GP.frmBase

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

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTerceiros))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdUltimoTerceiros = New SUControls.SUFocusButton()
        Me.cmdProximoterceiros = New SUControls.SUFocusButton()
        Me.cmdTerceirosAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroterceiros = New SUControls.SUFocusButton()
        Me.mskcdterceiros = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsterceiros = New SUControls.SUMask()
        Me.LblTTPcContribuicao = New SUControls.SULabel()
        Me.Label2_001 = New SUControls.SULabel()
        Me.Label2_000 = New SUControls.SULabel()
        CType(Me.mskcdterceiros, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtdsterceiros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdUltimoTerceiros
        '
        Me.cmdUltimoTerceiros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoTerceiros.Location = New System.Drawing.Point(234, 45)
        Me.cmdUltimoTerceiros.Name = "cmdUltimoTerceiros"
        Me.cmdUltimoTerceiros.Picture = CType(resources.GetObject("cmdUltimoTerceiros.Picture"), System.Drawing.Image)
        Me.cmdUltimoTerceiros.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoTerceiros.TabIndex = 2
        Me.cmdUltimoTerceiros.TabStop = False
        '
        'cmdProximoterceiros
        '
        Me.cmdProximoterceiros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoterceiros.Location = New System.Drawing.Point(218, 45)
        Me.cmdProximoterceiros.Name = "cmdProximoterceiros"
        Me.cmdProximoterceiros.Picture = CType(resources.GetObject("cmdProximoterceiros.Picture"), System.Drawing.Image)
        Me.cmdProximoterceiros.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoterceiros.TabIndex = 3
        Me.cmdProximoterceiros.TabStop = False
        '
        'cmdTerceirosAnterior
        '
        Me.cmdTerceirosAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTerceirosAnterior.Location = New System.Drawing.Point(203, 45)
        Me.cmdTerceirosAnterior.Name = "cmdTerceirosAnterior"
        Me.cmdTerceirosAnterior.Picture = CType(resources.GetObject("cmdTerceirosAnterior.Picture"), System.Drawing.Image)
        Me.cmdTerceirosAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdTerceirosAnterior.TabIndex = 4
        Me.cmdTerceirosAnterior.TabStop = False
        '
        'cmdPrimeiroterceiros
        '
        Me.cmdPrimeiroterceiros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroterceiros.Location = New System.Drawing.Point(187, 45)
        Me.cmdPrimeiroterceiros.Name = "cmdPrimeiroterceiros"
        Me.cmdPrimeiroterceiros.Picture = CType(resources.GetObject("cmdPrimeiroterceiros.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroterceiros.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroterceiros.TabIndex = 5
        Me.cmdPrimeiroterceiros.TabStop = False
        '
        'mskcdterceiros
        '
        Me.mskcdterceiros.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdterceiros.Caption = "Código:"
        Me.mskcdterceiros.ConsiderNullAsZero = False
        Me.mskcdterceiros.DataType = SUControls.SUMaskDataType.Int
        Me.mskcdterceiros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdterceiros.HelpButton = True
        Me.mskcdterceiros.Location = New System.Drawing.Point(78, 45)
        Me.mskcdterceiros.Mask = "####"
        Me.mskcdterceiros.Name = "mskcdterceiros"
        Me.mskcdterceiros.Scrollbars = SUControls.SUMaskScrollbars.ssNone
        Me.mskcdterceiros.Size = New System.Drawing.Size(104, 19)
        Me.mskcdterceiros.TabIndex = 0
        Me.mskcdterceiros.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(507, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = True
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton3.Visible = True
        '
        'SUButtonBarButton4
        '
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B04"
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Limpa"
        SUButtonBarButton4.Visible = True
        '
        'txtdsterceiros
        '
        Me.txtdsterceiros.ConsiderNullAsZero = False
        Me.txtdsterceiros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsterceiros.Location = New System.Drawing.Point(122, 71)
        Me.txtdsterceiros.MaxLength = 50
        Me.txtdsterceiros.Name = "txtdsterceiros"
        Me.txtdsterceiros.Size = New System.Drawing.Size(375, 19)
        Me.txtdsterceiros.TabIndex = 1
        Me.txtdsterceiros.Text = ""
        '
        'LblTTPcContribuicao
        '
        Me.LblTTPcContribuicao.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.LblTTPcContribuicao.AutoSize = False
        Me.LblTTPcContribuicao.BackColor = System.Drawing.Color.White
        Me.LblTTPcContribuicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTTPcContribuicao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblTTPcContribuicao.Location = New System.Drawing.Point(123, 98)
        Me.LblTTPcContribuicao.Name = "LblTTPcContribuicao"
        Me.LblTTPcContribuicao.Size = New System.Drawing.Size(38, 13)
        Me.LblTTPcContribuicao.TabIndex = 7
        '
        'Label2_001
        '
        Me.Label2_001.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label2_001.AutoSize = False
        Me.Label2_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label2_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2_001.Location = New System.Drawing.Point(18, 98)
        Me.Label2_001.Name = "Label2_001"
        Me.Label2_001.Size = New System.Drawing.Size(102, 17)
        Me.Label2_001.TabIndex = 8
        Me.Label2_001.Text = "% Contribuição:"
        '
        'Label2_000
        '
        Me.Label2_000.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label2_000.AutoSize = False
        Me.Label2_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label2_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2_000.Location = New System.Drawing.Point(50, 73)
        Me.Label2_000.Name = "Label2_000"
        Me.Label2_000.Size = New System.Drawing.Size(69, 17)
        Me.Label2_000.TabIndex = 9
        Me.Label2_000.Text = "Descrição:"
        '
        'frmTerceiros
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(507, 123)
        Me.HelpContextID = 160000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(351, 485)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmTerceiros"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Terceiros"
        Me.Controls.Add(Me.cmdUltimoTerceiros)
        Me.Controls.Add(Me.cmdProximoterceiros)
        Me.Controls.Add(Me.cmdTerceirosAnterior)
        Me.Controls.Add(Me.cmdPrimeiroterceiros)
        Me.Controls.Add(Me.mskcdterceiros)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtdsterceiros)
        Me.Controls.Add(Me.LblTTPcContribuicao)
        Me.Controls.Add(Me.Label2_001)
        Me.Controls.Add(Me.Label2_000)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdterceiros, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtdsterceiros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents cmdUltimoTerceiros As SUControls.SUFocusButton
    Public WithEvents cmdProximoterceiros As SUControls.SUFocusButton
    Public WithEvents cmdTerceirosAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroterceiros As SUControls.SUFocusButton
    Public WithEvents mskcdterceiros As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsterceiros As SUControls.SUMask
    Public WithEvents LblTTPcContribuicao As SUControls.SULabel
    Public WithEvents Label2_001 As SUControls.SULabel
    Public WithEvents Label2_000 As SUControls.SULabel
End Class
