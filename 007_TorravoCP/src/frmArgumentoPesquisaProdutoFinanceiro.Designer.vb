<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArgumentoPesquisaProdutoFinanceiro
    Inherits SUControls.SUForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskCdBanco = New SUControls.SUMask()
        Me.mskCdAgencia = New SUControls.SUMask()
        Me.cboTipo = New SUControls.SUComboBox()
        Me.lblTipo = New SUControls.SULabel()
        Me.mskcdContaCorrente = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdContaCorrente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "C"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(502, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'mskCdBanco
        '
        Me.mskCdBanco.Alignment = SUControls.SUMaskAlignment.[Single]
        Me.mskCdBanco.Caption = "Banco:"
        Me.mskCdBanco.ConsiderNullAsZero = False
        Me.mskCdBanco.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskCdBanco.DescriptionLength = 25
        Me.mskCdBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdBanco.HelpButton = True
        Me.mskCdBanco.KeyPreview = True
        Me.mskCdBanco.Location = New System.Drawing.Point(52, 72)
        Me.mskCdBanco.Mask = "####"
        Me.mskCdBanco.Name = "mskCdBanco"
        Me.mskCdBanco.Size = New System.Drawing.Size(390, 20)
        Me.mskCdBanco.TabIndex = 1
        '
        'mskCdAgencia
        '
        Me.mskCdAgencia.Alignment = SUControls.SUMaskAlignment.[Single]
        Me.mskCdAgencia.Caption = "Agência:"
        Me.mskCdAgencia.ConsiderNullAsZero = False
        Me.mskCdAgencia.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskCdAgencia.DescriptionLength = 25
        Me.mskCdAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdAgencia.HelpButton = True
        Me.mskCdAgencia.KeyPreview = True
        Me.mskCdAgencia.Location = New System.Drawing.Point(44, 98)
        Me.mskCdAgencia.Mask = "####"
        Me.mskCdAgencia.Name = "mskCdAgencia"
        Me.mskCdAgencia.Size = New System.Drawing.Size(398, 20)
        Me.mskCdAgencia.TabIndex = 2
        '
        'cboTipo
        '
        Me.cboTipo.AutoCompleteCustomSource.AddRange(New String() {"Tipo"})
        Me.cboTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipo.Location = New System.Drawing.Point(96, 45)
        Me.cboTipo.Name = "cboTipo"
        Me.cboTipo.Size = New System.Drawing.Size(346, 21)
        Me.cboTipo.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipo.TabIndex = 0
        '
        'lblTipo
        '
        Me.lblTipo.AutoSize = True
        Me.lblTipo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipo.BackStyle = Global.VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipo.Location = New System.Drawing.Point(59, 48)
        Me.lblTipo.Name = "lblTipo"
        Me.lblTipo.Size = New System.Drawing.Size(31, 13)
        Me.lblTipo.TabIndex = 14
        Me.lblTipo.Text = "Tipo:"
        Me.lblTipo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mskcdContaCorrente
        '
        Me.mskcdContaCorrente.Alignment = SUControls.SUMaskAlignment.[Single]
        Me.mskcdContaCorrente.Caption = "Conta Bancária:"
        Me.mskcdContaCorrente.ConsiderNullAsZero = False
        Me.mskcdContaCorrente.ConsiderNumberAsString = True
        Me.mskcdContaCorrente.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskcdContaCorrente.DescriptionLength = 25
        Me.mskcdContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdContaCorrente.HelpButton = True
        Me.mskcdContaCorrente.HelpContextID = 10
        Me.mskcdContaCorrente.KeyPreview = True
        Me.mskcdContaCorrente.Location = New System.Drawing.Point(12, 124)
        Me.mskcdContaCorrente.Mask = "############"
        Me.mskcdContaCorrente.Name = "mskcdContaCorrente"
        Me.mskcdContaCorrente.Size = New System.Drawing.Size(476, 20)
        Me.mskcdContaCorrente.TabIndex = 15
        '
        'frmArgumentoPesquisaProdutoFinanceiro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(502, 153)
        Me.Controls.Add(Me.mskcdContaCorrente)
        Me.Controls.Add(Me.cboTipo)
        Me.Controls.Add(Me.lblTipo)
        Me.Controls.Add(Me.mskCdAgencia)
        Me.Controls.Add(Me.mskCdBanco)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.Name = "frmArgumentoPesquisaProdutoFinanceiro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Argumentos de Pesquisa"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdBanco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdContaCorrente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCdBanco As SUControls.SUMask
    Public WithEvents mskCdAgencia As SUControls.SUMask
    Public WithEvents cboTipo As SUControls.SUComboBox
    Public WithEvents lblTipo As SUControls.SULabel
    Public WithEvents mskcdContaCorrente As SUControls.SUMask
End Class
