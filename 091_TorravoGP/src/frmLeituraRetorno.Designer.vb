<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLeituraRetorno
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.txtNMArquivo = New SUControls.SUMask
        Me.lblComum_000 = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.ConsiderNullAsZero = False
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpButton = True
        Me.txtNMArquivo.Location = New System.Drawing.Point(108, 56)
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(362, 19)
        Me.txtNMArquivo.TabIndex = 0
        Me.txtNMArquivo.Text = ""
        '
        'lblComum_000
        '
        Me.lblComum_000.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblComum_000.AutoSize = False
        Me.lblComum_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_000.Location = New System.Drawing.Point(8, 60)
        Me.lblComum_000.Name = "lblComum_000"
        Me.lblComum_000.Size = New System.Drawing.Size(97, 17)
        Me.lblComum_000.TabIndex = 2
        Me.lblComum_000.Text = "Arquivo Retorno:"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Button1.AccessKey = "I"
        Button1.Default = True
        Button1.Name = "sbbButtonBar_B01"
        Button1.Text = "Imprime"
        Button2.AccessKey = "C"
        Button2.Name = "sbbButtonBar_B02"
        Button2.Text = "Cancela"
        Button3.AccessKey = "L"
        Button3.CausesValidation = False
        Button3.Default = True
        Button3.Name = "sbbButtonBar_B03"
        Button3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(Button1)
        Me.sbbButtonBar.Buttons.Add(Button2)
        Me.sbbButtonBar.Buttons.Add(Button3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(484, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.ParentForm = Me
        '
        'frmLeituraRetorno
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(484, 92)
        Me.KeyPreview = True
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmLeituraRetorno"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Leitura Retorno"
        Me.Controls.Add(Me.txtNMArquivo)
        Me.Controls.Add(Me.lblComum_000)
        Me.Controls.Add(Me.sbbButtonBar)
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents txtNMArquivo As SUControls.SUMask
    Friend WithEvents lblComum_000 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
End Class
