<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArgPesqCredor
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
        Me.components = New System.ComponentModel.Container
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cbotpFornecedor = New SUControls.SUComboBox
        Me.msknrDocumento = New SUControls.SUMask
        Me.chkInteriorPalavras = New SUControls.SUCheckBox
        Me.msknmCredor_000 = New SUControls.SUMask
        Me.msknmCredor_001 = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.AVISO = New SUControls.SULabel
        Me.lblTipoCredor = New SUControls.SULabel
        CType(Me.msknrDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknmCredor_000, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknmCredor_001, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbotpFornecedor
        '
        Me.cbotpFornecedor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotpFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbotpFornecedor.Location = New System.Drawing.Point(102, 132)
        Me.cbotpFornecedor.Name = "cbotpFornecedor"
        Me.cbotpFornecedor.Size = New System.Drawing.Size(221, 21)
        Me.cbotpFornecedor.Style = 2
        Me.cbotpFornecedor.TabIndex = 3
        '
        'msknrDocumento
        '
        Me.msknrDocumento.Caption = "Docto:"
        Me.msknrDocumento.ConsiderNullAsZero = False
        Me.msknrDocumento.ConsiderNumberAsString = True
        Me.msknrDocumento.DataType = SUControls.SUMaskDataType.Number
        Me.msknrDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrDocumento.KeyPreview = True
        Me.msknrDocumento.Location = New System.Drawing.Point(343, 132)
        Me.msknrDocumento.Mask = "0"
        Me.msknrDocumento.Name = "msknrDocumento"
        Me.msknrDocumento.Size = New System.Drawing.Size(167, 20)
        Me.msknrDocumento.TabIndex = 4
        Me.msknrDocumento.ThousandDelimiter = True
        '
        'chkInteriorPalavras
        '
        Me.chkInteriorPalavras.BackColor = System.Drawing.SystemColors.Control
        Me.chkInteriorPalavras.Checked = True
        Me.chkInteriorPalavras.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkInteriorPalavras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInteriorPalavras.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInteriorPalavras.Location = New System.Drawing.Point(103, 98)
        Me.chkInteriorPalavras.Name = "chkInteriorPalavras"
        Me.chkInteriorPalavras.Size = New System.Drawing.Size(129, 20)
        Me.chkInteriorPalavras.TabIndex = 2
        Me.chkInteriorPalavras.Text = "Interior das palavras"
        Me.chkInteriorPalavras.UseVisualStyleBackColor = False
        '
        'msknmCredor_000
        '
        Me.msknmCredor_000.Caption = "Nome:"
        Me.msknmCredor_000.ConsiderNullAsZero = False
        Me.msknmCredor_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknmCredor_000.KeyPreview = True
        Me.msknmCredor_000.Location = New System.Drawing.Point(63, 52)
        Me.msknmCredor_000.MaxLength = 100
        Me.msknmCredor_000.Name = "msknmCredor_000"
        Me.msknmCredor_000.RejectedCharacters = "@"
        Me.msknmCredor_000.Scrollbars = SUControls.SUMaskScrollbars.ScrollText
        Me.msknmCredor_000.Size = New System.Drawing.Size(526, 20)
        Me.msknmCredor_000.TabIndex = 0
        '
        'msknmCredor_001
        '
        Me.msknmCredor_001.Caption = "Nome de Fantasia:"
        Me.msknmCredor_001.ConsiderNullAsZero = False
        Me.msknmCredor_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknmCredor_001.KeyPreview = True
        Me.msknmCredor_001.Location = New System.Drawing.Point(3, 77)
        Me.msknmCredor_001.MaxLength = 100
        Me.msknmCredor_001.Name = "msknmCredor_001"
        Me.msknmCredor_001.RejectedCharacters = "@"
        Me.msknmCredor_001.Scrollbars = SUControls.SUMaskScrollbars.ScrollText
        Me.msknmCredor_001.Size = New System.Drawing.Size(586, 20)
        Me.msknmCredor_001.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "C"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Consulta"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(614, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'AVISO
        '
        Me.AVISO.BackColor = System.Drawing.SystemColors.Control
        Me.AVISO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AVISO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AVISO.Location = New System.Drawing.Point(236, 100)
        Me.AVISO.Name = "AVISO"
        Me.AVISO.Size = New System.Drawing.Size(369, 29)
        Me.AVISO.TabIndex = 7
        Me.AVISO.Text = "NÃO ADICIONAR FRAMES OU PANELS A TELA, ELES DÃO PROBLEMA EM TELAS CHAMADAS COM vb" & _
            "Modal"
        Me.AVISO.Visible = False
        '
        'lblTipoCredor
        '
        Me.lblTipoCredor.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoCredor.BackStyle = 0
        Me.lblTipoCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoCredor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoCredor.Location = New System.Drawing.Point(12, 136)
        Me.lblTipoCredor.Name = "lblTipoCredor"
        Me.lblTipoCredor.Size = New System.Drawing.Size(83, 13)
        Me.lblTipoCredor.TabIndex = 6
        Me.lblTipoCredor.Text = "Tipo de Credor:"
        Me.lblTipoCredor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmArgPesqCredor
        '
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(614, 170)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cbotpFornecedor)
        Me.Controls.Add(Me.msknrDocumento)
        Me.Controls.Add(Me.chkInteriorPalavras)
        Me.Controls.Add(Me.msknmCredor_000)
        Me.Controls.Add(Me.msknmCredor_001)
        Me.Controls.Add(Me.AVISO)
        Me.Controls.Add(Me.lblTipoCredor)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(106, 97)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmArgPesqCredor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Argumentos de Pesquisa"
        CType(Me.msknrDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknmCredor_000, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknmCredor_001, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cbotpFornecedor As SUControls.SUComboBox
    Public WithEvents msknrDocumento As SUControls.SUMask
    Public WithEvents chkInteriorPalavras As SUControls.SUCheckBox
    Public WithEvents msknmCredor_000 As SUControls.SUMask
    Public WithEvents msknmCredor_001 As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents AVISO As SUControls.SULabel
    Public WithEvents lblTipoCredor As SUControls.SULabel
End Class
