<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCancelaProcesso
    Inherits frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCancelaProcesso))
        Me.fraCancelaProcesso = New SUControls.SUFrame()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.labnmProcesso = New SUControls.SULabel()
        Me.lblPrimeiraLinha2 = New SUControls.SULabel()
        Me.lblPrimeiraLinha1 = New SUControls.SULabel()
        Me.lblPrimeiraLinha0 = New SUControls.SULabel()
        Me.fraCancelaProcesso.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraCancelaProcesso
        '
        Me.fraCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.fraCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCancelaProcesso.Location = New System.Drawing.Point(8, 4)
        Me.fraCancelaProcesso.Name = "fraCancelaProcesso"
        Me.fraCancelaProcesso.Size = New System.Drawing.Size(277, 153)
        Me.fraCancelaProcesso.TabIndex = 3
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.HelpContextID = 1
        Me.cmdCancela.Location = New System.Drawing.Point(92, 120)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(81, 21)
        Me.cmdCancela.TabIndex = 5
        Me.cmdCancela.TabStop = False
        Me.cmdCancela.Text = "&Cancela"
        '
        'labnmProcesso
        '
        Me.labnmProcesso.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbCenter
        Me.labnmProcesso.AutoSize = False
        Me.labnmProcesso.BackColor = System.Drawing.Color.White
        Me.labnmProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labnmProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.labnmProcesso.Location = New System.Drawing.Point(8, 12)
        Me.labnmProcesso.Name = "labnmProcesso"
        Me.labnmProcesso.Size = New System.Drawing.Size(261, 33)
        Me.labnmProcesso.TabIndex = 0
        '
        'lblPrimeiraLinha2
        '
        Me.lblPrimeiraLinha2.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbCenter
        Me.lblPrimeiraLinha2.AutoSize = False
        Me.lblPrimeiraLinha2.BackColor = System.Drawing.Color.White
        Me.lblPrimeiraLinha2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrimeiraLinha2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrimeiraLinha2.Location = New System.Drawing.Point(8, 92)
        Me.lblPrimeiraLinha2.Name = "lblPrimeiraLinha2"
        Me.lblPrimeiraLinha2.Size = New System.Drawing.Size(261, 17)
        Me.lblPrimeiraLinha2.TabIndex = 1
        '
        'lblPrimeiraLinha1
        '
        Me.lblPrimeiraLinha1.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbCenter
        Me.lblPrimeiraLinha1.AutoSize = False
        Me.lblPrimeiraLinha1.BackColor = System.Drawing.Color.White
        Me.lblPrimeiraLinha1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrimeiraLinha1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrimeiraLinha1.Location = New System.Drawing.Point(8, 72)
        Me.lblPrimeiraLinha1.Name = "lblPrimeiraLinha1"
        Me.lblPrimeiraLinha1.Size = New System.Drawing.Size(261, 17)
        Me.lblPrimeiraLinha1.TabIndex = 2
        '
        'lblPrimeiraLinha0
        '
        Me.lblPrimeiraLinha0.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbCenter
        Me.lblPrimeiraLinha0.AutoSize = False
        Me.lblPrimeiraLinha0.BackColor = System.Drawing.Color.White
        Me.lblPrimeiraLinha0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrimeiraLinha0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrimeiraLinha0.Location = New System.Drawing.Point(8, 52)
        Me.lblPrimeiraLinha0.Name = "lblPrimeiraLinha0"
        Me.lblPrimeiraLinha0.Size = New System.Drawing.Size(261, 17)
        Me.lblPrimeiraLinha0.TabIndex = 4
        '
        'frmCancelaProcesso
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDouble
        Me.ClientSize = New System.Drawing.Size(293, 162)
        Me.ControlBox = False
        Me.HelpContextID = 185000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(101, 257)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbArrow
        Me.Name = "frmCancelaProcesso"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Processamento"
        Me.Controls.Add(Me.fraCancelaProcesso)
        Me.fraCancelaProcesso.Controls.Add(Me.cmdCancela)
        Me.fraCancelaProcesso.Controls.Add(Me.labnmProcesso)
        Me.fraCancelaProcesso.Controls.Add(Me.lblPrimeiraLinha2)
        Me.fraCancelaProcesso.Controls.Add(Me.lblPrimeiraLinha1)
        Me.fraCancelaProcesso.Controls.Add(Me.lblPrimeiraLinha0)
        Me.fraCancelaProcesso.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents fraCancelaProcesso As SUControls.SUFrame
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents labnmProcesso As SUControls.SULabel
    Public WithEvents lblPrimeiraLinha2 As SUControls.SULabel
    Public WithEvents lblPrimeiraLinha1 As SUControls.SULabel
    Public WithEvents lblPrimeiraLinha0 As SUControls.SULabel

End Class
