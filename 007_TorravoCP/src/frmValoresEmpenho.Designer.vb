<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmValoresEmpenho
    Inherits SUControls.SUForm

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.lblVlAComprovar = New SUControls.SUTextBox()
        Me.lblVlComprovado = New SUControls.SUTextBox()
        Me.lblTlPagamentos = New SUControls.SUTextBox()
        Me.Label1 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.cmdFecha = New SUControls.SUCommandButton()
        Me.Frame3D1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(4, 0)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(241, 81)
        Me.Frame3D1.TabIndex = 5
        '
        'lblVlAComprovar
        '
        Me.lblVlAComprovar.Alignment = VBLibrary.VBRUN.AlignmentConstants.VbRightJustify
        Me.lblVlAComprovar.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlAComprovar.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbBSNone
        Me.lblVlAComprovar.Enabled = False
        Me.lblVlAComprovar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlAComprovar.Location = New System.Drawing.Point(112, 56)
        Me.lblVlAComprovar.Name = "lblVlAComprovar"
        Me.lblVlAComprovar.Size = New System.Drawing.Size(121, 13)
        Me.lblVlAComprovar.TabIndex = 7
        Me.lblVlAComprovar.Tag = "N 13,2"
        Me.lblVlAComprovar.Text = "Text2"
        '
        'lblVlComprovado
        '
        Me.lblVlComprovado.Alignment = VBLibrary.VBRUN.AlignmentConstants.VbRightJustify
        Me.lblVlComprovado.BackColor = System.Drawing.SystemColors.Control
        Me.lblVlComprovado.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbBSNone
        Me.lblVlComprovado.Enabled = False
        Me.lblVlComprovado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVlComprovado.Location = New System.Drawing.Point(112, 36)
        Me.lblVlComprovado.Name = "lblVlComprovado"
        Me.lblVlComprovado.Size = New System.Drawing.Size(121, 13)
        Me.lblVlComprovado.TabIndex = 6
        Me.lblVlComprovado.Tag = "N 13,2"
        Me.lblVlComprovado.Text = "Text1"
        '
        'lblTlPagamentos
        '
        Me.lblTlPagamentos.Alignment = VBLibrary.VBRUN.AlignmentConstants.VbRightJustify
        Me.lblTlPagamentos.BackColor = System.Drawing.SystemColors.Control
        Me.lblTlPagamentos.BorderStyle = VBLibrary.VB6BorderStyleConstants.VbBSNone
        Me.lblTlPagamentos.Enabled = False
        Me.lblTlPagamentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTlPagamentos.Location = New System.Drawing.Point(112, 16)
        Me.lblTlPagamentos.Name = "lblTlPagamentos"
        Me.lblTlPagamentos.Size = New System.Drawing.Size(121, 13)
        Me.lblTlPagamentos.TabIndex = 5
        Me.lblTlPagamentos.Tag = "N 13,2"
        Me.lblTlPagamentos.Text = "Text0"
        '
        'Label1
        '
        Me.Label1.Alignment = VBLibrary.VBRUN.AlignmentConstants.VbRightJustify
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.VbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(4, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Total de Pagamentos:"
        '
        'Label3
        '
        Me.Label3.Alignment = VBLibrary.VBRUN.AlignmentConstants.VbRightJustify
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.VbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(12, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Valor a Comprovar:"
        '
        'Label2
        '
        Me.Label2.Alignment = VBLibrary.VBRUN.AlignmentConstants.VbRightJustify
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.VbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(12, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Valor Comprovado:"
        '
        'cmdFecha
        '
        Me.cmdFecha.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFecha.CausesValidation = False
        Me.cmdFecha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFecha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFecha.Location = New System.Drawing.Point(84, 88)
        Me.cmdFecha.Name = "cmdFecha"
        Me.cmdFecha.Size = New System.Drawing.Size(82, 21)
        Me.cmdFecha.TabIndex = 1
        Me.cmdFecha.TabStop = False
        Me.cmdFecha.Text = "&Ok"
        '
        'frmValoresEmpenho
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedDialog
        Me.ClientSize = New System.Drawing.Size(249, 116)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(72, 101)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmValoresEmpenho"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.Manual
        Me.Text = "Valores do Empenho"
        Me.Controls.Add(Me.Frame3D1)
        Me.Frame3D1.Controls.Add(Me.lblVlAComprovar)
        Me.Frame3D1.Controls.Add(Me.lblVlComprovado)
        Me.Frame3D1.Controls.Add(Me.lblTlPagamentos)
        Me.Frame3D1.Controls.Add(Me.Label1)
        Me.Frame3D1.Controls.Add(Me.Label3)
        Me.Frame3D1.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmdFecha)
        Me.Frame3D1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents lblVlAComprovar As SUControls.SUTextBox
    Public WithEvents lblVlComprovado As SUControls.SUTextBox
    Public WithEvents lblTlPagamentos As SUControls.SUTextBox
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents cmdFecha As SUControls.SUCommandButton
End Class
