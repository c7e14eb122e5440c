<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUnidadeOrcamentaria
    Inherits Torravo.GP.frmBase

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing Then
				If Not (components Is Nothing) Then
					components.Dispose()
				End If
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
		Me.components = New System.ComponentModel.Container
		Dim subuttonbarbutton_1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim subuttonbarbutton_2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim subuttonbarbutton_3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Me.mskNmUnidadeOrcamentaria = New SUControls.SUMask
		Me.mskCdUnidadeOrcamentaria = New SUControls.SUMask
		Me.sbbButtonBar = New SUControls.SUButtonBar
		Me.mskcdFonteRecurso = New SUControls.SUMask
		CType(Me.mskNmUnidadeOrcamentaria, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskCdUnidadeOrcamentaria, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskcdFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'mskNmUnidadeOrcamentaria
		'
		Me.mskNmUnidadeOrcamentaria.Caption = "Descrição:"
		Me.mskNmUnidadeOrcamentaria.ConsiderNullAsZero = False
		Me.mskNmUnidadeOrcamentaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskNmUnidadeOrcamentaria.HelpContextID = 596002
		Me.mskNmUnidadeOrcamentaria.KeyPreview = True
		Me.mskNmUnidadeOrcamentaria.Location = New System.Drawing.Point(81, 86)
		Me.mskNmUnidadeOrcamentaria.MaxLength = 20
		Me.mskNmUnidadeOrcamentaria.Name = "mskNmUnidadeOrcamentaria"
		Me.mskNmUnidadeOrcamentaria.Size = New System.Drawing.Size(502, 20)
		Me.mskNmUnidadeOrcamentaria.TabIndex = 1
		'
		'mskCdUnidadeOrcamentaria
		'
		Me.mskCdUnidadeOrcamentaria.Caption = "Código:"
		Me.mskCdUnidadeOrcamentaria.ConsiderNullAsZero = False
		Me.mskCdUnidadeOrcamentaria.DataType = SUControls.SUMaskDataType.SignedLong
		Me.mskCdUnidadeOrcamentaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskCdUnidadeOrcamentaria.HelpButton = True
		Me.mskCdUnidadeOrcamentaria.HelpContextID = 596001
		Me.mskCdUnidadeOrcamentaria.KeyPreview = True
		Me.mskCdUnidadeOrcamentaria.Location = New System.Drawing.Point(96, 56)
		Me.mskCdUnidadeOrcamentaria.Mask = "###0"
		Me.mskCdUnidadeOrcamentaria.Name = "mskCdUnidadeOrcamentaria"
		Me.mskCdUnidadeOrcamentaria.Size = New System.Drawing.Size(109, 20)
		Me.mskCdUnidadeOrcamentaria.TabIndex = 0
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		subuttonbarbutton_1.AccessKey = "G"
		subuttonbarbutton_1.Default = True
		subuttonbarbutton_1.Text = "Grava"
		subuttonbarbutton_2.AccessKey = "E"
		subuttonbarbutton_2.CausesValidation = False
		subuttonbarbutton_2.Default = True
		subuttonbarbutton_2.Text = "Exclui"
		subuttonbarbutton_3.AccessKey = "L"
		subuttonbarbutton_3.CausesValidation = False
		subuttonbarbutton_3.Default = True
		subuttonbarbutton_3.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(subuttonbarbutton_1)
		Me.sbbButtonBar.Buttons.Add(subuttonbarbutton_2)
		Me.sbbButtonBar.Buttons.Add(subuttonbarbutton_3)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(748, 39)
		Me.sbbButtonBar.TabIndex = 3
		'
		'mskcdFonteRecurso
		'
		Me.mskcdFonteRecurso.Caption = "Tipo de Fonte de Recurso:"
		Me.mskcdFonteRecurso.ConsiderNullAsZero = False
		Me.mskcdFonteRecurso.DataType = SUControls.SUMaskDataType.SignedLong
		Me.mskcdFonteRecurso.DescriptionLength = 50
		Me.mskcdFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskcdFonteRecurso.HelpButton = True
		Me.mskcdFonteRecurso.HelpContextID = 596002
		Me.mskcdFonteRecurso.KeyPreview = True
		Me.mskcdFonteRecurso.Location = New System.Drawing.Point(6, 118)
		Me.mskcdFonteRecurso.Mask = "#"
		Me.mskcdFonteRecurso.Name = "mskcdFonteRecurso"
		Me.mskcdFonteRecurso.Size = New System.Drawing.Size(737, 20)
		Me.mskcdFonteRecurso.TabIndex = 2
		'
		'frmUnidadeOrcamentaria
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(748, 154)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.mskNmUnidadeOrcamentaria)
		Me.Controls.Add(Me.mskCdUnidadeOrcamentaria)
		Me.Controls.Add(Me.mskcdFonteRecurso)
		Me.HelpContextID = 596000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(20, 37)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmUnidadeOrcamentaria"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Unidade Orçamentária"
		CType(Me.mskNmUnidadeOrcamentaria, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskCdUnidadeOrcamentaria, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskcdFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
	End Sub
	Public WithEvents mskNmUnidadeOrcamentaria As SUControls.SUMask
	Public WithEvents mskCdUnidadeOrcamentaria As SUControls.SUMask
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents mskcdFonteRecurso As SUControls.SUMask
End Class
