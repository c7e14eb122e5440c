<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFundamentoLegalPublicidadeUrl
    Inherits SUControls.SUForm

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
    Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.SuLabel1 = New SUControls.SULabel()
    Me.lblContador = New SUControls.SULabel()
    Me.txtDescricaoUrl = New SUControls.SUTextBox()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SUButtonBarButton5.AccessKey = "S"
    SUButtonBarButton5.CausesValidation = False
    SUButtonBarButton5.Text = "Grava"
    SUButtonBarButton6.AccessKey = "L"
    SUButtonBarButton6.CausesValidation = False
    SUButtonBarButton6.Text = "Limpa"
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
    Me.sbbButtonBar.ClosingMessage = False
    Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.sbbButtonBar.KeyPreview = True
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(621, 34)
    Me.sbbButtonBar.TabIndex = 1
    '
    'SuLabel1
    '
    Me.SuLabel1.Location = New System.Drawing.Point(13, 46)
    Me.SuLabel1.Name = "SuLabel1"
    Me.SuLabel1.Size = New System.Drawing.Size(100, 13)
    Me.SuLabel1.TabIndex = 13
    Me.SuLabel1.Text = "Descrição da URL:"
    '
    'lblContador
    '
    Me.lblContador.Location = New System.Drawing.Point(428, 136)
    Me.lblContador.Name = "lblContador"
    Me.lblContador.RightToLeft = True
    Me.lblContador.Size = New System.Drawing.Size(181, 23)
    Me.lblContador.TabIndex = 2
    Me.lblContador.Text = "Caracteres restantes: 1000"
    '
    'txtDescricaoUrl
    '
    Me.txtDescricaoUrl.Location = New System.Drawing.Point(16, 64)
    Me.txtDescricaoUrl.MaxLength = 1000
    Me.txtDescricaoUrl.Multiline = True
    Me.txtDescricaoUrl.Name = "txtDescricaoUrl"
    Me.txtDescricaoUrl.Size = New System.Drawing.Size(590, 69)
    Me.txtDescricaoUrl.TabIndex = 0
    '
    'frmFundamentoLegalPublicidadeUrl
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDouble
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(621, 162)
    Me.Controls.Add(Me.txtDescricaoUrl)
    Me.Controls.Add(Me.lblContador)
    Me.Controls.Add(Me.SuLabel1)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.MinButton = False
    Me.MinimizeBox = False
    Me.Name = "frmFundamentoLegalPublicidadeUrl"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "URL da Publicidade"
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents sbbButtonBar As SUControls.SUButtonBar
  Friend WithEvents SuLabel1 As SUControls.SULabel
  Friend WithEvents lblContador As SUControls.SULabel
  Friend WithEvents txtDescricaoUrl As SUControls.SUTextBox
End Class
