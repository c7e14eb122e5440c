<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNavegaCampoBoletim
    Inherits Torravo.GP.frmBase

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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.cmdOK = New SUControls.SUCommandButton()
        Me.fraNavegaCampo = New SUControls.SUFrame()
        Me.msknrCampoBoletim = New SUControls.SUMask()
    Me.fraNavegaCampo.SuspendLayout
    CType(Me.msknrCampoBoletim,System.ComponentModel.ISupportInitialize).BeginInit
    Me.SuspendLayout
    '
    'cmdCancela
    '
    Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
    Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdCancela.HelpContextID = 1
    Me.cmdCancela.Location = New System.Drawing.Point(140, 112)
    Me.cmdCancela.Name = "cmdCancela"
    Me.cmdCancela.Size = New System.Drawing.Size(81, 21)
    Me.cmdCancela.TabIndex = 2
    Me.cmdCancela.Text = "&Cancela"
    '
    'cmdOK
    '
    Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
    Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdOK.HelpContextID = 2
    Me.cmdOK.Location = New System.Drawing.Point(8, 112)
    Me.cmdOK.Name = "cmdOK"
    Me.cmdOK.Size = New System.Drawing.Size(81, 21)
    Me.cmdOK.TabIndex = 3
    Me.cmdOK.Text = "&Ok"
    '
    'fraNavegaCampo
    '
    Me.fraNavegaCampo.BackColor = System.Drawing.SystemColors.Control
    Me.fraNavegaCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraNavegaCampo.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraNavegaCampo.Location = New System.Drawing.Point(8, 8)
    Me.fraNavegaCampo.Name = "fraNavegaCampo"
    Me.fraNavegaCampo.Size = New System.Drawing.Size(213, 93)
    Me.fraNavegaCampo.TabIndex = 0
    '
    'msknrCampoBoletim
    '
    Me.msknrCampoBoletim.Caption = "Navegar para o campo:"
    Me.msknrCampoBoletim.ConsiderNullAsZero = false
    Me.msknrCampoBoletim.DataType = SUControls.SUMaskDataType.Numeric
    Me.msknrCampoBoletim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.msknrCampoBoletim.HelpButton = true
    Me.msknrCampoBoletim.Location = New System.Drawing.Point(8, 40)
    Me.msknrCampoBoletim.Mask = "###"
    Me.msknrCampoBoletim.MaxLength = 3
    Me.msknrCampoBoletim.Name = "msknrCampoBoletim"
    Me.msknrCampoBoletim.Scrollbars = SUControls.SUMaskScrollbars.ssmAutomatic
    Me.msknrCampoBoletim.Size = New System.Drawing.Size(176, 19)
    Me.msknrCampoBoletim.TabIndex = 0
    Me.msknrCampoBoletim.Text = ""
    '
    'frmNavegaCampoBoletim
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDialog
    Me.ClientSize = New System.Drawing.Size(232, 142)
    Me.KeyPreview = true
    Me.Location = New System.Drawing.Point(153, 116)
    Me.MaxButton = false
    Me.MinButton = false
    Me.Name = "frmNavegaCampoBoletim"
    Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
    Me.Text = "Navegação de Campos"
    Me.Controls.Add(Me.cmdCancela)
    Me.Controls.Add(Me.cmdOK)
    Me.Controls.Add(Me.fraNavegaCampo)
    Me.fraNavegaCampo.Controls.Add(Me.msknrCampoBoletim)
    Me.fraNavegaCampo.ResumeLayout(false)
    CType(Me.msknrCampoBoletim,System.ComponentModel.ISupportInitialize).EndInit
    Me.ResumeLayout(false)
    Me.PerformLayout

End Sub
  Public WithEvents cmdCancela As SUControls.SUCommandButton
  Public WithEvents cmdOK As SUControls.SUCommandButton
  Public WithEvents fraNavegaCampo As SUControls.SUFrame
  Public WithEvents msknrCampoBoletim As SUControls.SUMask
End Class
