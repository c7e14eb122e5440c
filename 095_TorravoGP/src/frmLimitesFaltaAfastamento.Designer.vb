<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLimitesFaltaAfastamento
	Inherits frmBase

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		Me.ObjectIsInitializing = True
		Me.InitializeComponent()
		Me.ObjectIsInitializing = False
	End Sub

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

	' OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
	' Ele pode ser modificado usando o Windows Form Designer.  
	' Não o modifique usando o editor de códigos.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Me.msknrLimiteFalta = New SUControls.SUMask()
		Me.sbbButtonBar = New SUControls.SUButtonBar()
		Me.msknrLimiteAfast = New SUControls.SUMask()
		CType(Me.msknrLimiteFalta, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.msknrLimiteAfast, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'msknrLimiteFalta
		'
		Me.msknrLimiteFalta.Caption = "Limite Dias &Falta:"
		Me.msknrLimiteFalta.DataType = SUControls.SUMaskDataType.Numeric
		Me.msknrLimiteFalta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.msknrLimiteFalta.KeyPreview = True
		Me.msknrLimiteFalta.Location = New System.Drawing.Point(60, 47)
		Me.msknrLimiteFalta.Mask = "##0"
		Me.msknrLimiteFalta.Name = "msknrLimiteFalta"
		Me.msknrLimiteFalta.Scrollbars = SUControls.SUMaskScrollbars.None
		Me.msknrLimiteFalta.Size = New System.Drawing.Size(123, 20)
		Me.msknrLimiteFalta.TabIndex = 0
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		Button1.AccessKey = "G"
		Button1.Default = True
		Button1.Enabled = False
		Button1.Text = "Grava"
		Button2.AccessKey = "L"
		Button2.CausesValidation = False
		Button2.Default = True
		Button2.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(Button1)
		Me.sbbButtonBar.Buttons.Add(Button2)
		Me.sbbButtonBar.ClosingMessage = False
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(289, 39)
		Me.sbbButtonBar.TabIndex = 1
		'
		'msknrLimiteAfast
		'
		Me.msknrLimiteAfast.Caption = "Limite Dias &Afastamento:"
		Me.msknrLimiteAfast.DataType = SUControls.SUMaskDataType.Numeric
		Me.msknrLimiteAfast.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.msknrLimiteAfast.KeyPreview = True
		Me.msknrLimiteAfast.Location = New System.Drawing.Point(24, 72)
		Me.msknrLimiteAfast.Mask = "##0"
		Me.msknrLimiteAfast.Name = "msknrLimiteAfast"
		Me.msknrLimiteAfast.Scrollbars = SUControls.SUMaskScrollbars.None
		Me.msknrLimiteAfast.Size = New System.Drawing.Size(159, 20)
		Me.msknrLimiteAfast.TabIndex = 2
		'
		'frmLimitesFaltaAfastamento
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(289, 116)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.msknrLimiteFalta)
		Me.Controls.Add(Me.msknrLimiteAfast)
		Me.HelpContextID = 974000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(118, 195)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmLimitesFaltaAfastamento"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Limites Bloqueio Importação"
		CType(Me.msknrLimiteFalta, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.msknrLimiteAfast, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
    Public WithEvents msknrLimiteFalta As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents msknrLimiteAfast As SUControls.SUMask
End Class
