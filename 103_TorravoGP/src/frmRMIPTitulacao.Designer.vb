<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRMIPTitulacao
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskDesTitulacao = New SUControls.SUMask()
        Me.mskCdTitulacao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskDesTitulacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTitulacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskDesTitulacao
        '
        Me.mskDesTitulacao.Caption = "Descrição:"
        Me.mskDesTitulacao.ConsiderNullAsZero = False
        Me.mskDesTitulacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDesTitulacao.HelpContextID = 612002
        Me.mskDesTitulacao.KeyPreview = True
        Me.mskDesTitulacao.Location = New System.Drawing.Point(49, 86)
        Me.mskDesTitulacao.MaxLength = 50
        Me.mskDesTitulacao.Name = "mskDesTitulacao"
        Me.mskDesTitulacao.Size = New System.Drawing.Size(502, 20)
        Me.mskDesTitulacao.TabIndex = 1
        '
        'mskCdTitulacao
        '
        Me.mskCdTitulacao.Caption = "Código:"
        Me.mskCdTitulacao.ConsiderNullAsZero = False
        Me.mskCdTitulacao.DataType = SUControls.SUMaskDataType.Long
        Me.mskCdTitulacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTitulacao.HelpButton = True
        Me.mskCdTitulacao.HelpContextID = 612001
        Me.mskCdTitulacao.KeyPreview = True
        Me.mskCdTitulacao.Location = New System.Drawing.Point(65, 56)
        Me.mskCdTitulacao.Mask = "0"
        Me.mskCdTitulacao.Name = "mskCdTitulacao"
        Me.mskCdTitulacao.Size = New System.Drawing.Size(109, 20)
        Me.mskCdTitulacao.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(579, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmRMIPTitulacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(579, 132)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDesTitulacao)
        Me.Controls.Add(Me.mskCdTitulacao)
        Me.HelpContextID = 612000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(47, 37)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRMIPTitulacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Titulação"
        CType(Me.mskDesTitulacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTitulacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskDesTitulacao As SUControls.SUMask
    Public WithEvents mskCdTitulacao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
