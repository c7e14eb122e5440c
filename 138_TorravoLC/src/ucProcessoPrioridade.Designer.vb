<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucProcessoPrioridade
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.lblPrioridadeContraMEEPP = New SUControls.SULabel()
        Me.cboPrioContMEEPP = New SUControls.SUComboBox()
        Me.SuspendLayout()
        '
        'lblPrioridadeContraMEEPP
        '
        Me.lblPrioridadeContraMEEPP.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrioridadeContraMEEPP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrioridadeContraMEEPP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrioridadeContraMEEPP.Location = New System.Drawing.Point(3, 6)
        Me.lblPrioridadeContraMEEPP.Name = "lblPrioridadeContraMEEPP"
        Me.lblPrioridadeContraMEEPP.Size = New System.Drawing.Size(318, 13)
        Me.lblPrioridadeContraMEEPP.TabIndex = 58
        Me.lblPrioridadeContraMEEPP.Text = "Prioridade de contratação para fornecedores ME/EPP da Região:"
        '
        'cboPrioContMEEPP
        '
        Me.cboPrioContMEEPP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrioContMEEPP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPrioContMEEPP.Location = New System.Drawing.Point(322, 3)
        Me.cboPrioContMEEPP.Name = "cboPrioContMEEPP"
        Me.cboPrioContMEEPP.Size = New System.Drawing.Size(106, 21)
        Me.cboPrioContMEEPP.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboPrioContMEEPP.TabIndex = 59
        '
        'ucPrioridadeProcesso
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblPrioridadeContraMEEPP)
        Me.Controls.Add(Me.cboPrioContMEEPP)
        Me.Name = "ucPrioridadeProcesso"
        Me.Size = New System.Drawing.Size(432, 27)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblPrioridadeContraMEEPP As SUControls.SULabel
    Public WithEvents cboPrioContMEEPP As SUControls.SUComboBox
End Class
