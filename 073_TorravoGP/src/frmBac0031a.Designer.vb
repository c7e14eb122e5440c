<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBac0031a
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBac0031a))
        Me.cmdGrava = New SUControls.SUCommandButton()
        Me.pnlExecucao = New SUControls.SUSSPanel()
        Me.SuspendLayout()
        '
        'cmdGrava
        '
        Me.cmdGrava.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGrava.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGrava.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGrava.Location = New System.Drawing.Point(16, 16)
        Me.cmdGrava.Name = "cmdGrava"
        Me.cmdGrava.Size = New System.Drawing.Size(81, 21)
        Me.cmdGrava.TabIndex = 1
        Me.cmdGrava.Text = "Grava"
        '
        'pnlExecucao
        '
        Me.pnlExecucao.BackColor = VBLibrary.VB6Support.FromOleColor6(8454143)
        Me.pnlExecucao.BevelOuter = CType(1, VBLibrary.Threed.Constants_Bevel)
        Me.pnlExecucao.Caption = "Aguarde Atualizando..."
        Me.pnlExecucao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlExecucao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlExecucao.Location = New System.Drawing.Point(110, 16)
        Me.pnlExecucao.Name = "pnlExecucao"
        Me.pnlExecucao.Size = New System.Drawing.Size(363, 23)
        Me.pnlExecucao.TabIndex = 0
        '
        'frmBac0031a
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.ClientSize = New System.Drawing.Size(551, 56)
        Me.HelpContextID = 804000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(213, 209)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmBac0031a"
        Me.StartUpPosition = CType(0, VBLibrary.VBRUN.StartUpPositionConstants)
        Me.Text = "Atualiza Verba 1158 Valor Mensal Zerado"
        Me.Controls.Add(Me.cmdGrava)
        Me.Controls.Add(Me.pnlExecucao)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdGrava As SUControls.SUCommandButton
    Public WithEvents pnlExecucao As SUControls.SUSSPanel
End Class
