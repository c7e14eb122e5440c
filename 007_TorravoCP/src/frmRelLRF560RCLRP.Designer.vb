<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelLRF560RCLRP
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

	'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
	'Pode ser modificado usando o Windows Form Designer. 
	'Não o modifique usando o editor de códigos.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelLRF560RCLRP))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdConsultaTabela = New SUControls.SUFocusButton()
        Me.txtCatAnterior = New SUControls.SUMask()
        Me.cmbConta = New SUControls.SUComboBox()
        Me.txtcdCatEconomica = New SUControls.SUMask()
        Me.cmbTabela = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label1 = New SUControls.SULabel()
        Me.lbldsCatEconomica = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        CType(Me.txtCatAnterior, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdCatEconomica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdConsultaTabela
        '
        Me.cmdConsultaTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaTabela.Location = New System.Drawing.Point(352, 72)
        Me.cmdConsultaTabela.Name = "cmdConsultaTabela"
        Me.cmdConsultaTabela.Picture = CType(resources.GetObject("cmdConsultaTabela.Picture"), System.Drawing.Image)
        Me.cmdConsultaTabela.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaTabela.TabIndex = 2
        Me.cmdConsultaTabela.TabStop = False
        '
        'txtCatAnterior
        '
        Me.txtCatAnterior.Caption = "Natureza do Ano Anterior:"
        Me.txtCatAnterior.ConsiderNullAsZero = False
        Me.txtCatAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCatAnterior.Location = New System.Drawing.Point(8, 124)
        Me.txtCatAnterior.MaxLength = 16
        Me.txtCatAnterior.Name = "txtCatAnterior"
        Me.txtCatAnterior.Size = New System.Drawing.Size(257, 19)
        Me.txtCatAnterior.TabIndex = 4
        Me.txtCatAnterior.Text = ""
        '
        'cmbConta
        '
        Me.cmbConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbConta.Location = New System.Drawing.Point(140, 72)
        Me.cmbConta.Name = "cmbConta"
        Me.cmbConta.Size = New System.Drawing.Size(209, 21)
        Me.cmbConta.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbConta.TabIndex = 1
        '
        'txtcdCatEconomica
        '
        Me.txtcdCatEconomica.Caption = "Natureza do Ano Atual:"
        Me.txtcdCatEconomica.ConsiderNullAsZero = False
        Me.txtcdCatEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdCatEconomica.HelpButton = True
        Me.txtcdCatEconomica.Location = New System.Drawing.Point(20, 100)
        Me.txtcdCatEconomica.MaxLength = 16
        Me.txtcdCatEconomica.Name = "txtcdCatEconomica"
        Me.txtcdCatEconomica.Size = New System.Drawing.Size(264, 19)
        Me.txtcdCatEconomica.TabIndex = 3
        Me.txtcdCatEconomica.Text = " "
        '
        'cmbTabela
        '
        Me.cmbTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTabela.Location = New System.Drawing.Point(140, 44)
        Me.cmbTabela.Name = "cmbTabela"
        Me.cmbTabela.Size = New System.Drawing.Size(225, 21)
        Me.cmbTabela.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbTabela.TabIndex = 0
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(623, 39)
        Me.sbbButtonBar.TabIndex = 5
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
        SUButtonBarButton2.CausesValidation = True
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
        SUButtonBarButton3.CausesValidation = False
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
        'Label1
        '
        Me.Label1.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(80, 76)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Receita:"
        '
        'lbldsCatEconomica
        '
        Me.lbldsCatEconomica.AutoSize = False
        Me.lbldsCatEconomica.BackColor = VBLibrary.VB6Support.FromOleColor6(16744703)
        Me.lbldsCatEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCatEconomica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCatEconomica.Location = New System.Drawing.Point(288, 104)
        Me.lbldsCatEconomica.Name = "lbldsCatEconomica"
        Me.lbldsCatEconomica.Size = New System.Drawing.Size(325, 13)
        Me.lbldsCatEconomica.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label3.AutoSize = False
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(92, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Tipo:"
        '
        'frmRelLRF560RCLRP
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(623, 150)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(217, 131)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmRelLRF560RCLRP"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Tag = "4026"
        Me.Text = "Relacionamento de Receita"
        Me.Controls.Add(Me.cmdConsultaTabela)
        Me.Controls.Add(Me.txtCatAnterior)
        Me.Controls.Add(Me.cmbConta)
        Me.Controls.Add(Me.txtcdCatEconomica)
        Me.Controls.Add(Me.cmbTabela)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbldsCatEconomica)
        Me.Controls.Add(Me.Label3)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.txtCatAnterior, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdCatEconomica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
    Public WithEvents cmdConsultaTabela As SUControls.SUFocusButton
    Public WithEvents txtCatAnterior As SUControls.SUMask
    Public WithEvents cmbConta As SUControls.SUComboBox
    Public WithEvents txtcdCatEconomica As SUControls.SUMask
    Public WithEvents cmbTabela As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lbldsCatEconomica As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
End Class
