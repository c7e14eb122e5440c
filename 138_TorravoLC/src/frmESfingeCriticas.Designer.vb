<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmESfingeCriticas
    Inherits SUControls.SUForm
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
    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.pnDescricao = New System.Windows.Forms.Panel()
        Me.mskCritica = New SUControls.SUMask()
        Me.pnCriticas = New System.Windows.Forms.Panel()
        Me.trgCriticas = New Torravo.AS.asGrid(Me.components)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnDescricao.SuspendLayout()
        CType(Me.mskCritica, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnCriticas.SuspendLayout()
        CType(Me.trgCriticas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "C"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Confirma"
        SuButtonBarButton2.AccessKey = "I"
        SuButtonBarButton2.Text = "Imprime"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(927, 34)
        Me.sbbButtonBar.TabIndex = 1
        '
        'pnDescricao
        '
        Me.pnDescricao.Controls.Add(Me.mskCritica)
        Me.pnDescricao.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnDescricao.Location = New System.Drawing.Point(0, 344)
        Me.pnDescricao.Name = "pnDescricao"
        Me.pnDescricao.Size = New System.Drawing.Size(927, 99)
        Me.pnDescricao.TabIndex = 2
        '
        'mskCritica
        '
        Me.mskCritica.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.mskCritica.BackColor = System.Drawing.SystemColors.Control
        Me.mskCritica.Caption = "Crítica:"
        Me.mskCritica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCritica.KeyPreview = True
        Me.mskCritica.Location = New System.Drawing.Point(12, 6)
        Me.mskCritica.Locked6 = True
        Me.mskCritica.MaxLength = 32767
        Me.mskCritica.MultiLine = True
        Me.mskCritica.Name = "mskCritica"
        Me.mskCritica.Size = New System.Drawing.Size(903, 81)
        Me.mskCritica.TabIndex = 0
        '
        'pnCriticas
        '
        Me.pnCriticas.Controls.Add(Me.trgCriticas)
        Me.pnCriticas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnCriticas.Location = New System.Drawing.Point(0, 34)
        Me.pnCriticas.Name = "pnCriticas"
        Me.pnCriticas.Size = New System.Drawing.Size(927, 310)
        Me.pnCriticas.TabIndex = 3
        '
        'trgCriticas
        '
        Me.trgCriticas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trgCriticas.AutoRedraw = True
        Me.trgCriticas.BackColor = System.Drawing.SystemColors.Control
        Me.trgCriticas.Editavel = False
        Me.trgCriticas.ExibeFiltro = True
        Me.trgCriticas.ExibeFiltroAoIniciar = False
        Me.trgCriticas.ExibeNavegacao = False
        Me.trgCriticas.ExitMode = SUControls.SUGridSelectionExitMode.sgExitDataField
        Me.trgCriticas.Location = New System.Drawing.Point(12, 6)
        Me.trgCriticas.Name = "trgCriticas"
        Me.trgCriticas.Size = New System.Drawing.Size(903, 298)
        Me.trgCriticas.TabIndex = 0
        '
        'frmESfingeCriticas
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(927, 443)
        Me.Controls.Add(Me.pnCriticas)
        Me.Controls.Add(Me.pnDescricao)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.Name = "frmESfingeCriticas"
        Me.Text = "Críticas"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnDescricao.ResumeLayout(False)
        CType(Me.mskCritica, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnCriticas.ResumeLayout(False)
        CType(Me.trgCriticas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents pnDescricao As System.Windows.Forms.Panel
    Friend WithEvents mskCritica As SUControls.SUMask
    Friend WithEvents pnCriticas As System.Windows.Forms.Panel
    Friend WithEvents trgCriticas As Torravo.AS.asGrid
End Class
