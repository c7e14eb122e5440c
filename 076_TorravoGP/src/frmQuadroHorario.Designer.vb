<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuadroHorario
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuadroHorario))
		Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Me.chkSexoMasculino = New SUControls.SUCheckBox
		Me.chkSexoFeminino = New SUControls.SUCheckBox
		Me.mskdtRelat = New SUControls.SUMask
		Me.mskCdFilial = New SUControls.SUMask
		Me.Frame3D1 = New SUControls.SUFrame
		Me.txtObservacoes = New SUControls.SUMask
		Me.chkListarMaiores = New SUControls.SUCheckBox
		Me.chkListarMenores = New SUControls.SUCheckBox
		Me.sbbButtonBar = New SUControls.SUButtonBar
		CType(Me.mskdtRelat, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskCdFilial, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame3D1.SuspendLayout()
		CType(Me.txtObservacoes, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'chkSexoMasculino
		'
		Me.chkSexoMasculino.BackColor = System.Drawing.SystemColors.Control
		Me.chkSexoMasculino.Checked = True
		Me.chkSexoMasculino.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkSexoMasculino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSexoMasculino.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSexoMasculino.Location = New System.Drawing.Point(16, 143)
		Me.chkSexoMasculino.Name = "chkSexoMasculino"
		Me.chkSexoMasculino.Size = New System.Drawing.Size(195, 21)
		Me.chkSexoMasculino.TabIndex = 6
		Me.chkSexoMasculino.Text = "Listar do Sexo Masc&ulino"
		Me.chkSexoMasculino.UseVisualStyleBackColor = False
		'
		'chkSexoFeminino
		'
		Me.chkSexoFeminino.BackColor = System.Drawing.SystemColors.Control
		Me.chkSexoFeminino.Checked = True
		Me.chkSexoFeminino.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkSexoFeminino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSexoFeminino.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSexoFeminino.Location = New System.Drawing.Point(16, 119)
		Me.chkSexoFeminino.Name = "chkSexoFeminino"
		Me.chkSexoFeminino.Size = New System.Drawing.Size(195, 21)
		Me.chkSexoFeminino.TabIndex = 5
		Me.chkSexoFeminino.Text = "Listar do Se&xo Feminino"
		Me.chkSexoFeminino.UseVisualStyleBackColor = False
		'
		'mskdtRelat
		'
		Me.mskdtRelat.Caption = "Data:"
		Me.mskdtRelat.ConsiderNullAsZero = False
		Me.mskdtRelat.DataType = CType(2, SUControls.SUMaskDataType)
		Me.mskdtRelat.Enabled = False
		Me.mskdtRelat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtRelat.KeyPreview = True
		Me.mskdtRelat.Location = New System.Drawing.Point(17, 286)
		Me.mskdtRelat.Mask = "DD/MM/YYYY"
		Me.mskdtRelat.Name = "mskdtRelat"
		Me.mskdtRelat.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
		Me.mskdtRelat.Size = New System.Drawing.Size(121, 20)
		Me.mskdtRelat.TabIndex = 8
		'
		'mskCdFilial
		'
		Me.mskCdFilial.Alignment = CType(1, SUControls.SUMaskAlignment)
		Me.mskCdFilial.Caption = "Filial:"
		Me.mskCdFilial.ConsiderNullAsZero = False
		Me.mskCdFilial.DataType = CType(1, SUControls.SUMaskDataType)
		Me.mskCdFilial.DescriptionLength = 25
		Me.mskCdFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskCdFilial.HelpButton = True
		Me.mskCdFilial.KeyPreview = True
		Me.mskCdFilial.Location = New System.Drawing.Point(18, 47)
		Me.mskCdFilial.Mask = "###"
		Me.mskCdFilial.Name = "mskCdFilial"
		Me.mskCdFilial.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
		Me.mskCdFilial.Size = New System.Drawing.Size(365, 20)
		Me.mskCdFilial.TabIndex = 0
		'
		'Frame3D1
		'
		Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D1.Controls.Add(Me.txtObservacoes)
		Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D1.Location = New System.Drawing.Point(12, 169)
		Me.Frame3D1.Name = "Frame3D1"
		Me.Frame3D1.Size = New System.Drawing.Size(389, 109)
		Me.Frame3D1.TabIndex = 7
		Me.Frame3D1.TabStop = False
		Me.Frame3D1.Text = "Observações"
		'
		'txtObservacoes
		'
		Me.txtObservacoes.ConsiderNullAsZero = False
		Me.txtObservacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtObservacoes.KeyPreview = True
		Me.txtObservacoes.Location = New System.Drawing.Point(5, 17)
		Me.txtObservacoes.MaxLength = 32767
		Me.txtObservacoes.MultiLine = True
		Me.txtObservacoes.Name = "txtObservacoes"
		Me.txtObservacoes.Size = New System.Drawing.Size(381, 89)
		Me.txtObservacoes.TabIndex = 7
		'
		'chkListarMaiores
		'
		Me.chkListarMaiores.BackColor = System.Drawing.SystemColors.Control
		Me.chkListarMaiores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkListarMaiores.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkListarMaiores.Location = New System.Drawing.Point(16, 94)
		Me.chkListarMaiores.Name = "chkListarMaiores"
		Me.chkListarMaiores.Size = New System.Drawing.Size(195, 21)
		Me.chkListarMaiores.TabIndex = 4
		Me.chkListarMaiores.Text = "Listar &maiores de idade"
		Me.chkListarMaiores.UseVisualStyleBackColor = False
		'
		'chkListarMenores
		'
		Me.chkListarMenores.BackColor = System.Drawing.SystemColors.Control
		Me.chkListarMenores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkListarMenores.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkListarMenores.Location = New System.Drawing.Point(16, 71)
		Me.chkListarMenores.Name = "chkListarMenores"
		Me.chkListarMenores.Size = New System.Drawing.Size(195, 21)
		Me.chkListarMenores.TabIndex = 3
		Me.chkListarMenores.Text = "Lis&tar menores de idade"
		Me.chkListarMenores.UseVisualStyleBackColor = False
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SuButtonBarButton1.AccessKey = "I"
		SuButtonBarButton1.Default = True
		SuButtonBarButton1.Text = "Imprime"
		SuButtonBarButton5.AccessKey = "S"
		SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
		SuButtonBarButton5.Text = "Seleciona"
		SuButtonBarButton7.AccessKey = "L"
		SuButtonBarButton7.CausesValidation = False
		SuButtonBarButton7.Default = True
		SuButtonBarButton7.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(409, 39)
		Me.sbbButtonBar.TabIndex = 9
		'
		'frmQuadroHorario
		'
		Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(409, 317)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.chkSexoMasculino)
		Me.Controls.Add(Me.chkSexoFeminino)
		Me.Controls.Add(Me.mskdtRelat)
		Me.Controls.Add(Me.mskCdFilial)
		Me.Controls.Add(Me.Frame3D1)
		Me.Controls.Add(Me.chkListarMaiores)
		Me.Controls.Add(Me.chkListarMenores)
		Me.HelpContextID = 99160
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(241, 356)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmQuadroHorario"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Quadro de Horário"
		CType(Me.mskdtRelat, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskCdFilial, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame3D1.ResumeLayout(False)
		CType(Me.txtObservacoes, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents chkSexoMasculino As SUControls.SUCheckBox
	Public WithEvents chkSexoFeminino As SUControls.SUCheckBox
	Public WithEvents mskdtRelat As SUControls.SUMask
	Public WithEvents mskCdFilial As SUControls.SUMask
	Public WithEvents Frame3D1 As SUControls.SUFrame
	Public WithEvents txtObservacoes As SUControls.SUMask
	Public WithEvents chkListarMaiores As SUControls.SUCheckBox
	Public WithEvents chkListarMenores As SUControls.SUCheckBox
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region
End Class
