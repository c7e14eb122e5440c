<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemonstrativoPessoa
    Inherits GP.frmBase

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstrativoPessoa))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkAlfabetica = New SUControls.SUCheckBox()
        Me.optSemContrato = New SUControls.SUOptionButton()
        Me.optDoisContratos = New SUControls.SUOptionButton()
        Me.optComContrato = New SUControls.SUOptionButton()
        Me.optTodos = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkAlfabetica
        '
        Me.chkAlfabetica.BackColor = System.Drawing.SystemColors.Control
        Me.chkAlfabetica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAlfabetica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAlfabetica.Location = New System.Drawing.Point(20, 117)
        Me.chkAlfabetica.Name = "chkAlfabetica"
        Me.chkAlfabetica.Size = New System.Drawing.Size(137, 18)
        Me.chkAlfabetica.TabIndex = 5
        Me.chkAlfabetica.Text = "O&rdem Alfabética"
        Me.chkAlfabetica.UseVisualStyleBackColor = False
        '
        'optSemContrato
        '
        Me.optSemContrato.AutoSize = True
        Me.optSemContrato.BackColor = System.Drawing.SystemColors.Control
        Me.optSemContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSemContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSemContrato.Location = New System.Drawing.Point(234, 83)
        Me.optSemContrato.Name = "optSemContrato"
        Me.optSemContrato.Size = New System.Drawing.Size(120, 17)
        Me.optSemContrato.TabIndex = 4
        Me.optSemContrato.TabStop = True
        Me.optSemContrato.Text = "Todos sem &Contrato"
        Me.optSemContrato.UseVisualStyleBackColor = False
        '
        'optDoisContratos
        '
        Me.optDoisContratos.AutoSize = True
        Me.optDoisContratos.BackColor = System.Drawing.SystemColors.Control
        Me.optDoisContratos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDoisContratos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDoisContratos.Location = New System.Drawing.Point(20, 81)
        Me.optDoisContratos.Name = "optDoisContratos"
        Me.optDoisContratos.Size = New System.Drawing.Size(177, 17)
        Me.optDoisContratos.TabIndex = 3
        Me.optDoisContratos.TabStop = True
        Me.optDoisContratos.Text = "T&odos com mais de um Contrato"
        Me.optDoisContratos.UseVisualStyleBackColor = False
        '
        'optComContrato
        '
        Me.optComContrato.AutoSize = True
        Me.optComContrato.BackColor = System.Drawing.SystemColors.Control
        Me.optComContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optComContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optComContrato.Location = New System.Drawing.Point(234, 51)
        Me.optComContrato.Name = "optComContrato"
        Me.optComContrato.Size = New System.Drawing.Size(121, 17)
        Me.optComContrato.TabIndex = 2
        Me.optComContrato.TabStop = True
        Me.optComContrato.Text = "To&dos com Contrato"
        Me.optComContrato.UseVisualStyleBackColor = False
        '
        'optTodos
        '
        Me.optTodos.AutoSize = True
        Me.optTodos.BackColor = System.Drawing.SystemColors.Control
        Me.optTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTodos.Location = New System.Drawing.Point(20, 52)
        Me.optTodos.Name = "optTodos"
        Me.optTodos.Size = New System.Drawing.Size(55, 17)
        Me.optTodos.TabIndex = 1
        Me.optTodos.TabStop = True
        Me.optTodos.Text = "&Todos"
        Me.optTodos.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(438, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'frmDemonstrativoPessoa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(438, 142)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkAlfabetica)
        Me.Controls.Add(Me.optSemContrato)
        Me.Controls.Add(Me.optDoisContratos)
        Me.Controls.Add(Me.optComContrato)
        Me.Controls.Add(Me.optTodos)
        Me.HelpContextID = 472000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(298, 533)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDemonstrativoPessoa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Demonstrativo de Pessoa"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

	Public WithEvents chkAlfabetica As SUControls.SUCheckBox
	Public WithEvents optSemContrato As SUControls.SUOptionButton
	Public WithEvents optDoisContratos As SUControls.SUOptionButton
	Public WithEvents optComContrato As SUControls.SUOptionButton
	Public WithEvents optTodos As SUControls.SUOptionButton
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
