#Region "Imports"

Imports VBLibrary
Imports SUControls
Imports SUControls.SUButtonBarButton
Imports SUControls.SUButtonBar
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmGeraFundo
    Inherits frmBase

    'Do not create Sub Main() in the form, add a new module to the project named
    '"Sub Main" and add the procedure there.

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Public WithEvents cboTipoFundo As SUComboBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
   Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeraFundo))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboTipoFundo = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.LblNmExecutavel = New SUControls.SULabel()
        Me.Label1_001 = New SUControls.SULabel()
        Me.Label1_000 = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'cboTipoFundo
        '
        Me.cboTipoFundo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoFundo.Location = New System.Drawing.Point(170, 61)
        Me.cboTipoFundo.Name = "cboTipoFundo"
        Me.cboTipoFundo.Size = New System.Drawing.Size(276, 21)
        Me.cboTipoFundo.Style = VBLibrary.VBRUN.ComboBoxConstants.VbComboDropDownList
        Me.cboTipoFundo.TabIndex = 0
        '
        'frmGeraFundo
        '
        Me.CancelButton = Me.sbbButtonBar
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.VbAlignTop
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = False
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Executa"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(484, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'LblNmExecutavel
        '
        Me.LblNmExecutavel.AutoSize = False
        Me.LblNmExecutavel.BackColor = System.Drawing.SystemColors.Control
        Me.LblNmExecutavel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNmExecutavel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNmExecutavel.Location = New System.Drawing.Point(170, 101)
        Me.LblNmExecutavel.Name = "LblNmExecutavel"
        Me.LblNmExecutavel.Size = New System.Drawing.Size(277, 15)
        Me.LblNmExecutavel.TabIndex = 2
        '
        'Label1_001
        '
        Me.Label1_001.Alignment = VBLibrary.VBRUN.AlignmentConstants.VbRightJustify
        Me.Label1_001.AutoSize = False
        Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_001.BackStyle = VBLibrary.VB6BackStyleConstants.VbBackStyleTransparent
        Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_001.Location = New System.Drawing.Point(10, 101)
        Me.Label1_001.Name = "Label1_001"
        Me.Label1_001.Size = New System.Drawing.Size(155, 13)
        Me.Label1_001.TabIndex = 3
        Me.Label1_001.Text = "Nome Executável:"
        '
        'Label1_000
        '
        Me.Label1_000.Alignment = VBLibrary.VBRUN.AlignmentConstants.VbRightJustify
        Me.Label1_000.AutoSize = False
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.VbBackStyleTransparent
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(10, 66)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(155, 13)
        Me.Label1_000.TabIndex = 4
        Me.Label1_000.Text = "Tipo Fundo Previdência:"
        '
        'frmGeraFundo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.VbFixedSingle
        Me.ClientSize = New System.Drawing.Size(484, 144)
        Me.Controls.Add(Me.cboTipoFundo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.LblNmExecutavel)
        Me.Controls.Add(Me.Label1_001)
        Me.Controls.Add(Me.Label1_000)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.HelpContextID = 165005
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(79, 204)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmGeraFundo"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.VbStartUpManual
        Me.Text = "Gera Fundo Previdência"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents LblNmExecutavel As SUControls.SULabel
    Public WithEvents Label1_001 As SUControls.SULabel
    Public WithEvents Label1_000 As SUControls.SULabel
End Class
