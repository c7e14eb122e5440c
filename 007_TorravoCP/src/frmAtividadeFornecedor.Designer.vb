<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAtividadeFornecedor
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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.txtDsAtividadeFornecedor = New SUControls.SUMask
        Me.mskCdAtividadeFornecedor = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.cbTipoAtividade = New SUControls.SUComboBox
        Me.lblTipodeAtividade = New SUControls.SULabel
        CType(Me.txtDsAtividadeFornecedor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdAtividadeFornecedor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtDsAtividadeFornecedor
        '
        Me.txtDsAtividadeFornecedor.Caption = "Descrição:"
        Me.txtDsAtividadeFornecedor.ConsiderNullAsZero = False
        Me.txtDsAtividadeFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsAtividadeFornecedor.KeyPreview = True
        Me.txtDsAtividadeFornecedor.Location = New System.Drawing.Point(46, 71)
        Me.txtDsAtividadeFornecedor.MaxLength = 40
        Me.txtDsAtividadeFornecedor.Name = "txtDsAtividadeFornecedor"
        Me.txtDsAtividadeFornecedor.Size = New System.Drawing.Size(385, 20)
        Me.txtDsAtividadeFornecedor.TabIndex = 2
        '
        'mskCdAtividadeFornecedor
        '
        Me.mskCdAtividadeFornecedor.Caption = "Atividade:"
        Me.mskCdAtividadeFornecedor.ConsiderNullAsZero = False
        Me.mskCdAtividadeFornecedor.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdAtividadeFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdAtividadeFornecedor.HelpButton = True
        Me.mskCdAtividadeFornecedor.KeyPreview = True
        Me.mskCdAtividadeFornecedor.Location = New System.Drawing.Point(50, 47)
        Me.mskCdAtividadeFornecedor.Mask = "###"
        Me.mskCdAtividadeFornecedor.Name = "mskCdAtividadeFornecedor"
        Me.mskCdAtividadeFornecedor.Scrollbars = SUControls.SUMaskScrollbars.Empty
        Me.mskCdAtividadeFornecedor.Size = New System.Drawing.Size(104, 20)
        Me.mskCdAtividadeFornecedor.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(450, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'cbTipoAtividade
        '
        Me.cbTipoAtividade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTipoAtividade.FormattingEnabled = True
        Me.cbTipoAtividade.Location = New System.Drawing.Point(106, 96)
        Me.cbTipoAtividade.Name = "cbTipoAtividade"
        Me.cbTipoAtividade.Size = New System.Drawing.Size(164, 21)
        Me.cbTipoAtividade.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cbTipoAtividade.TabIndex = 3
        '
        'lblTipodeAtividade
        '
        Me.lblTipodeAtividade.Location = New System.Drawing.Point(5, 99)
        Me.lblTipodeAtividade.Name = "lblTipodeAtividade"
        Me.lblTipodeAtividade.Size = New System.Drawing.Size(98, 17)
        Me.lblTipodeAtividade.TabIndex = 4
        Me.lblTipodeAtividade.Text = "Tipo de Atividade:"
        Me.lblTipodeAtividade.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAtividadeFornecedor
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(450, 124)
        Me.Controls.Add(Me.lblTipodeAtividade)
        Me.Controls.Add(Me.cbTipoAtividade)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtDsAtividadeFornecedor)
        Me.Controls.Add(Me.mskCdAtividadeFornecedor)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(55, 191)
        Me.MaxButton = False
        Me.Name = "frmAtividadeFornecedor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Atividade de Credor"
        CType(Me.txtDsAtividadeFornecedor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdAtividadeFornecedor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents txtDsAtividadeFornecedor As SUControls.SUMask
    Public WithEvents mskCdAtividadeFornecedor As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents cbTipoAtividade As SUControls.SUComboBox
    Friend WithEvents lblTipodeAtividade As SUControls.SULabel
End Class
