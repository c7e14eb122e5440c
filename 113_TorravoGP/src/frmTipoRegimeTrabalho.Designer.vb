<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoRegimeTrabalho
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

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
		Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Me.mskNmTpRegimeTrabalho = New SUControls.SUMask()
		Me.mskCdTpRegimeTrab = New SUControls.SUMask()
		Me.sbbButtonBar = New SUControls.SUButtonBar()
		CType(Me.mskNmTpRegimeTrabalho, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskCdTpRegimeTrab, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'mskNmTpRegimeTrabalho
		'
		Me.mskNmTpRegimeTrabalho.Caption = "Descrição:"
		Me.mskNmTpRegimeTrabalho.ConsiderNullAsZero = False
		Me.mskNmTpRegimeTrabalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskNmTpRegimeTrabalho.KeyPreview = True
		Me.mskNmTpRegimeTrabalho.Location = New System.Drawing.Point(49, 86)
		Me.mskNmTpRegimeTrabalho.MaxLength = 20
		Me.mskNmTpRegimeTrabalho.Name = "mskNmTpRegimeTrabalho"
		Me.mskNmTpRegimeTrabalho.Size = New System.Drawing.Size(297, 20)
		Me.mskNmTpRegimeTrabalho.TabIndex = 1
		'
		'mskCdTpRegimeTrab
		'
		Me.mskCdTpRegimeTrab.Alignment = SUControls.SUMaskAlignment.suAlignmentCenter
		Me.mskCdTpRegimeTrab.Caption = "Código:"
		Me.mskCdTpRegimeTrab.ConsiderNullAsZero = False
		Me.mskCdTpRegimeTrab.DataType = SUControls.SUMaskDataType.suInteger
		Me.mskCdTpRegimeTrab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskCdTpRegimeTrab.HelpButton = True
		Me.mskCdTpRegimeTrab.KeyPreview = True
		Me.mskCdTpRegimeTrab.Location = New System.Drawing.Point(65, 56)
		Me.mskCdTpRegimeTrab.Mask = "0"
		Me.mskCdTpRegimeTrab.Name = "mskCdTpRegimeTrab"
		Me.mskCdTpRegimeTrab.Size = New System.Drawing.Size(109, 20)
		Me.mskCdTpRegimeTrab.TabIndex = 0
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SUButtonBarButton1.AccessKey = "G"
		SUButtonBarButton1.Default = True
		SUButtonBarButton1.Text = "Grava"
		SUButtonBarButton2.AccessKey = "E"
		SUButtonBarButton2.CausesValidation = False
		SUButtonBarButton2.Default = True
		SUButtonBarButton2.Text = "Exclui"
		SUButtonBarButton3.AccessKey = "L"
		SUButtonBarButton3.CausesValidation = False
		SUButtonBarButton3.Default = True
		SUButtonBarButton3.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(426, 39)
		Me.sbbButtonBar.TabIndex = 2
		'
		'frmTipoRegimeTrabalho
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(426, 132)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.mskNmTpRegimeTrabalho)
		Me.Controls.Add(Me.mskCdTpRegimeTrab)
		Me.HelpContextID = 595000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(237, 216)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmTipoRegimeTrabalho"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Tipo de Regime de Trabalho"
		CType(Me.mskNmTpRegimeTrabalho, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskCdTpRegimeTrab, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents mskNmTpRegimeTrabalho As SUControls.SUMask
	Public WithEvents mskCdTpRegimeTrab As SUControls.SUMask
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
