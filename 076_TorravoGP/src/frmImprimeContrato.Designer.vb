<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImprimeContrato
    Inherits Torravo.GP.frmBase

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImprimeContrato))
        Dim SuButtonBarButton11 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkAtivo = New SUControls.SUCheckBox()
        Me.OptInOpcao1 = New SUControls.SUOptionButton()
        Me.OptInOpcao0 = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkAtivo
        '
        Me.chkAtivo.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtivo.Checked = True
        Me.chkAtivo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAtivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtivo.Location = New System.Drawing.Point(197, 49)
        Me.chkAtivo.Name = "chkAtivo"
        Me.chkAtivo.Size = New System.Drawing.Size(113, 18)
        Me.chkAtivo.TabIndex = 2
        Me.chkAtivo.Text = "&Considera Ativos"
        Me.chkAtivo.UseVisualStyleBackColor = False
        '
        'OptInOpcao1
        '
        Me.OptInOpcao1.BackColor = System.Drawing.SystemColors.Control
        Me.OptInOpcao1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInOpcao1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInOpcao1.Location = New System.Drawing.Point(87, 73)
        Me.OptInOpcao1.Name = "OptInOpcao_001"
        Me.OptInOpcao1.Size = New System.Drawing.Size(85, 21)
        Me.OptInOpcao1.TabIndex = 3
        Me.OptInOpcao1.Text = "Co&mpleto"
        Me.OptInOpcao1.UseVisualStyleBackColor = False
        '
        'OptInOpcao0
        '
        Me.OptInOpcao0.BackColor = System.Drawing.SystemColors.Control
        Me.OptInOpcao0.Checked = True
        Me.OptInOpcao0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInOpcao0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInOpcao0.Location = New System.Drawing.Point(86, 45)
        Me.OptInOpcao0.Name = "OptInOpcao_000"
        Me.OptInOpcao0.Size = New System.Drawing.Size(105, 21)
        Me.OptInOpcao0.TabIndex = 1
        Me.OptInOpcao0.TabStop = True
        Me.OptInOpcao0.Text = "Sim&plificado"
        Me.OptInOpcao0.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton9.AccessKey = "I"
        SuButtonBarButton9.Default = True
        SuButtonBarButton9.Text = "Imprime"
        SuButtonBarButton10.AccessKey = "S"
        SuButtonBarButton10.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton10.Text = "Seleciona"
        SuButtonBarButton11.AccessKey = "L"
        SuButtonBarButton11.CausesValidation = False
        SuButtonBarButton11.Default = True
        SuButtonBarButton11.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton10)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton11)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(360, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmImprimeContrato
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(360, 103)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkAtivo)
        Me.Controls.Add(Me.OptInOpcao1)
        Me.Controls.Add(Me.OptInOpcao0)
        Me.HelpContextID = 449000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(179, 190)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmImprimeContrato"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Registro de Contrato"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkAtivo As SUControls.SUCheckBox
    Public WithEvents OptInOpcao1 As SUControls.SUOptionButton
    Public WithEvents OptInOpcao0 As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
