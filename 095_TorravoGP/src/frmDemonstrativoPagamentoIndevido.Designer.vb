<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemonstrativoPagamentoIndevido
    Inherits frmBase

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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstrativoPagamentoIndevido))
        Dim sbbButtonBar_B01 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_B02 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_B03 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.chkSomentecomSaldo = New SUControls.SUCheckBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkSomentecomSaldo
        '
        Me.chkSomentecomSaldo.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.chkSomentecomSaldo.BackColor = System.Drawing.SystemColors.Control
        Me.chkSomentecomSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSomentecomSaldo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSomentecomSaldo.Location = New System.Drawing.Point(16, 46)
        Me.chkSomentecomSaldo.Name = "chkSomentecomSaldo"
        Me.chkSomentecomSaldo.Size = New System.Drawing.Size(173, 23)
        Me.chkSomentecomSaldo.TabIndex = 1
        Me.chkSomentecomSaldo.Text = "Somente com Saldo a &pagar:"
        Me.chkSomentecomSaldo.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B01)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B02)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B03)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(494, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'sbbButtonBar_B01
        '
        sbbButtonBar_B01.AccessKey = "I"
        sbbButtonBar_B01.CausesValidation = True
        sbbButtonBar_B01.Default = True
        sbbButtonBar_B01.Enabled = True
        sbbButtonBar_B01.Name = "sbbButtonBar_B01"
        sbbButtonBar_B01.SeparatorAfter = False
        sbbButtonBar_B01.Tag = ""
        sbbButtonBar_B01.Text = "Imprime"
        sbbButtonBar_B01.Visible = True
        '
        'sbbButtonBar_B02
        '
        sbbButtonBar_B02.AccessKey = "S"
        sbbButtonBar_B02.CausesValidation = True
        sbbButtonBar_B02.Default = False
        sbbButtonBar_B02.Enabled = True
        sbbButtonBar_B02.Name = "sbbButtonBar_B02"
        sbbButtonBar_B02.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        sbbButtonBar_B02.SeparatorAfter = False
        sbbButtonBar_B02.Tag = ""
        sbbButtonBar_B02.Text = "Seleciona"
        sbbButtonBar_B02.Visible = True
        '
        'sbbButtonBar_B03
        '
        sbbButtonBar_B03.AccessKey = "L"
        sbbButtonBar_B03.CausesValidation = False
        sbbButtonBar_B03.Default = True
        sbbButtonBar_B03.Enabled = True
        sbbButtonBar_B03.Name = "sbbButtonBar_B03"
        sbbButtonBar_B03.SeparatorAfter = False
        sbbButtonBar_B03.Tag = ""
        sbbButtonBar_B03.Text = "Limpa"
        sbbButtonBar_B03.Visible = True
        '
        'frmDemonstrativoPagamentoIndevido
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(494, 78)
        Me.HelpContextID = 913000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(315, 479)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmDemonstrativoPagamentoIndevido"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Demonstrativo de Pagamento Indevido"
        Me.Controls.Add(Me.chkSomentecomSaldo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkSomentecomSaldo As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
