<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelManBoletim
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
        Dim SbbButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraSeleciona = New SUControls.SUFrame()
        Me.chkCampoBoletim = New SUControls.SUCheckBox()
        Me.chkTiposCadastro = New SUControls.SUCheckBox()
        Me.chkTabelasCampo = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.fraSeleciona.SuspendLayout
    CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
    Me.SuspendLayout
    '
    'fraSeleciona
    '
    Me.fraSeleciona.BackColor = System.Drawing.SystemColors.Control
    Me.fraSeleciona.Controls.Add(Me.chkCampoBoletim)
    Me.fraSeleciona.Controls.Add(Me.chkTiposCadastro)
    Me.fraSeleciona.Controls.Add(Me.chkTabelasCampo)
    Me.fraSeleciona.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraSeleciona.ForeColor = System.Drawing.SystemColors.ControlText
    Me.fraSeleciona.Location = New System.Drawing.Point(7, 42)
    Me.fraSeleciona.Name = "fraSeleciona"
    Me.fraSeleciona.Size = New System.Drawing.Size(312, 107)
    Me.fraSeleciona.TabIndex = 0
    Me.fraSeleciona.TabStop = false
    Me.fraSeleciona.Text = "Selecione a opção desejada"
    '
    'chkCampoBoletim
    '
    Me.chkCampoBoletim.BackColor = System.Drawing.SystemColors.Control
    Me.chkCampoBoletim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkCampoBoletim.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkCampoBoletim.HelpContextID = 1
    Me.chkCampoBoletim.Location = New System.Drawing.Point(10, 54)
    Me.chkCampoBoletim.Name = "chkCampoBoletim"
    Me.chkCampoBoletim.Size = New System.Drawing.Size(125, 22)
    Me.chkCampoBoletim.TabIndex = 1
    Me.chkCampoBoletim.Text = "&Campos da Tabela"
    Me.chkCampoBoletim.UseVisualStyleBackColor = false
    '
    'chkTiposCadastro
    '
    Me.chkTiposCadastro.BackColor = System.Drawing.SystemColors.Control
    Me.chkTiposCadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkTiposCadastro.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkTiposCadastro.HelpContextID = 3
    Me.chkTiposCadastro.Location = New System.Drawing.Point(10, 27)
    Me.chkTiposCadastro.Name = "chkTiposCadastro"
    Me.chkTiposCadastro.Size = New System.Drawing.Size(122, 22)
    Me.chkTiposCadastro.TabIndex = 0
    Me.chkTiposCadastro.Text = "&Tabelas"
    Me.chkTiposCadastro.UseVisualStyleBackColor = false
    '
    'chkTabelasCampo
    '
    Me.chkTabelasCampo.BackColor = System.Drawing.SystemColors.Control
    Me.chkTabelasCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkTabelasCampo.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkTabelasCampo.HelpContextID = 5
    Me.chkTabelasCampo.Location = New System.Drawing.Point(10, 80)
    Me.chkTabelasCampo.Name = "chkTabelasCampo"
    Me.chkTabelasCampo.Size = New System.Drawing.Size(153, 22)
    Me.chkTabelasCampo.TabIndex = 2
    Me.chkTabelasCampo.Text = "&Validação"
    Me.chkTabelasCampo.UseVisualStyleBackColor = false
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SbbButtonBarButton1.AccessKey = "I"
    SbbButtonBarButton1.Default = true
    SbbButtonBarButton1.Text = "Imprime"
    SbbButtonBarButton2.AccessKey = "L"
    SbbButtonBarButton2.CausesValidation = false
    SbbButtonBarButton2.Default = true
    SbbButtonBarButton2.Text = "Limpa"
    Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton2)
    Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.KeyPreview = true
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(327, 39)
    Me.sbbButtonBar.TabIndex = 4
    '
    'frmRelManBoletim
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(327, 156)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.fraSeleciona)
    Me.HelpContextID = 495000
    Me.KeyPreview = true
    Me.Location = New System.Drawing.Point(122, 140)
    Me.MaxButton = false
    Me.MDIChild = true
    Me.Name = "frmRelManBoletim"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Relatório Tabela/Campo"
    Me.fraSeleciona.ResumeLayout(false)
    CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
    Me.ResumeLayout(false)

End Sub
  Public WithEvents fraSeleciona As SUControls.SUFrame
  Public WithEvents chkCampoBoletim As SUControls.SUCheckBox
  Public WithEvents chkTiposCadastro As SUControls.SUCheckBox
  Public WithEvents chkTabelasCampo As SUControls.SUCheckBox
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
