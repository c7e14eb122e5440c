<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmNrParcelasDivida
    Inherits SUControls.SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNrParcelasDivida))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdUG = New SUControls.SUMask()
        Me.mskCdUnidadeGestora = New SUControls.SUMask()
        Me.mskcdDivida = New SUControls.SUMask()
        Me.mskCdFornecedor = New SUControls.SUMask()
        Me.mskCdContaDebito = New SUControls.SUMask()
        Me.mskCdContaCredito = New SUControls.SUMask()
        Me.mskNrParcelas = New SUControls.SUMask()
        Me.mskVlSaldoContaDebito = New SUControls.SUMask()
        Me.mskvlSaldoContaCredito = New SUControls.SUMask()
        Me.lblNaturezaSaldoDebito = New SUControls.SULabel()
        Me.lblNaturezaSaldoCredito = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdUnidadeGestora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDivida, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFornecedor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdContaDebito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdContaCredito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrParcelas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskVlSaldoContaDebito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskvlSaldoContaCredito, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(654, 39)
        Me.sbbButtonBar.TabIndex = 0
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton2.Visible = True
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Unidade Gestora:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdUG.DescriptionLength = 40
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.HelpContextID = 1
        Me.mskcdUG.Location = New System.Drawing.Point(0, 0)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.MaxLength = 4
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.smHorizontal
        Me.mskcdUG.Size = New System.Drawing.Size(597, 19)
        Me.mskcdUG.TabIndex = 1
        Me.mskcdUG.Text = ""
        '
        'mskCdUnidadeGestora
        '
        Me.mskCdUnidadeGestora.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskCdUnidadeGestora.Caption = "Unidade Gestora:"
        Me.mskCdUnidadeGestora.ConsiderNullAsZero = False
        Me.mskCdUnidadeGestora.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdUnidadeGestora.DescriptionLength = 40
        Me.mskCdUnidadeGestora.Enabled = False
        Me.mskCdUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUnidadeGestora.HelpContextID = 1
        Me.mskCdUnidadeGestora.Location = New System.Drawing.Point(55, 40)
        Me.mskCdUnidadeGestora.Mask = "0000"
        Me.mskCdUnidadeGestora.MaxLength = 4
        Me.mskCdUnidadeGestora.Name = "mskCdUnidadeGestora"
        Me.mskCdUnidadeGestora.Scrollbars = SUControls.SUMaskScrollbars.smHorizontal
        Me.mskCdUnidadeGestora.Size = New System.Drawing.Size(575, 19)
        Me.mskCdUnidadeGestora.TabIndex = 2
        Me.mskCdUnidadeGestora.Text = ""
        '
        'mskcdDivida
        '
        Me.mskcdDivida.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskcdDivida.Caption = "Código da Dívida:"
        Me.mskcdDivida.ConsiderNullAsZero = False
        Me.mskcdDivida.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdDivida.Enabled = False
        Me.mskcdDivida.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDivida.Location = New System.Drawing.Point(52, 65)
        Me.mskcdDivida.Mask = "0000"
        Me.mskcdDivida.MaxLength = 4
        Me.mskcdDivida.Name = "mskcdDivida"
        Me.mskcdDivida.Scrollbars = SUControls.SUMaskScrollbars.smHorizontal
        Me.mskcdDivida.Size = New System.Drawing.Size(131, 19)
        Me.mskcdDivida.TabIndex = 3
        Me.mskcdDivida.Text = ""
        '
        'mskCdFornecedor
        '
        Me.mskCdFornecedor.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskCdFornecedor.Caption = "Credor:"
        Me.mskCdFornecedor.ConsiderNullAsZero = False
        Me.mskCdFornecedor.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdFornecedor.DescriptionLength = 30
        Me.mskCdFornecedor.Enabled = False
        Me.mskCdFornecedor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFornecedor.Location = New System.Drawing.Point(105, 89)
        Me.mskCdFornecedor.Mask = "#####"
        Me.mskCdFornecedor.MaxLength = 5
        Me.mskCdFornecedor.Name = "mskCdFornecedor"
        Me.mskCdFornecedor.Scrollbars = SUControls.SUMaskScrollbars.smHorizontal
        Me.mskCdFornecedor.Size = New System.Drawing.Size(425, 19)
        Me.mskCdFornecedor.TabIndex = 4
        Me.mskCdFornecedor.Text = ""
        '
        'mskCdContaDebito
        '
        Me.mskCdContaDebito.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskCdContaDebito.Caption = "Conta Débito:"
        Me.mskCdContaDebito.ConsiderNullAsZero = False
        Me.mskCdContaDebito.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdContaDebito.DescriptionLength = 30
        Me.mskCdContaDebito.Enabled = False
        Me.mskCdContaDebito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdContaDebito.Location = New System.Drawing.Point(74, 112)
        Me.mskCdContaDebito.Mask = "#####"
        Me.mskCdContaDebito.MaxLength = 5
        Me.mskCdContaDebito.Name = "mskCdContaDebito"
        Me.mskCdContaDebito.Scrollbars = SUControls.SUMaskScrollbars.smHorizontal
        Me.mskCdContaDebito.Size = New System.Drawing.Size(457, 19)
        Me.mskCdContaDebito.TabIndex = 5
        Me.mskCdContaDebito.Text = ""
        '
        'mskCdContaCredito
        '
        Me.mskCdContaCredito.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskCdContaCredito.Caption = "Conta Crédito:"
        Me.mskCdContaCredito.ConsiderNullAsZero = False
        Me.mskCdContaCredito.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdContaCredito.DescriptionLength = 30
        Me.mskCdContaCredito.Enabled = False
        Me.mskCdContaCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdContaCredito.Location = New System.Drawing.Point(76, 160)
        Me.mskCdContaCredito.Mask = "#####"
        Me.mskCdContaCredito.MaxLength = 5
        Me.mskCdContaCredito.Name = "mskCdContaCredito"
        Me.mskCdContaCredito.Scrollbars = SUControls.SUMaskScrollbars.smHorizontal
        Me.mskCdContaCredito.Size = New System.Drawing.Size(457, 19)
        Me.mskCdContaCredito.TabIndex = 6
        Me.mskCdContaCredito.Text = ""
        '
        'mskNrParcelas
        '
        Me.mskNrParcelas.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskNrParcelas.Caption = "Quantidade Parcelas a baixar:"
        Me.mskNrParcelas.ConsiderNullAsZero = False
        Me.mskNrParcelas.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskNrParcelas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrParcelas.Location = New System.Drawing.Point(2, 208)
        Me.mskNrParcelas.Mask = "0000"
        Me.mskNrParcelas.MaxLength = 4
        Me.mskNrParcelas.Name = "mskNrParcelas"
        Me.mskNrParcelas.Scrollbars = SUControls.SUMaskScrollbars.smHorizontal
        Me.mskNrParcelas.Size = New System.Drawing.Size(187, 19)
        Me.mskNrParcelas.TabIndex = 7
        Me.mskNrParcelas.Text = ""
        '
        'mskVlSaldoContaDebito
        '
        Me.mskVlSaldoContaDebito.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskVlSaldoContaDebito.Caption = "Saldo Conta Débito:"
        Me.mskVlSaldoContaDebito.ConsiderNullAsZero = False
        Me.mskVlSaldoContaDebito.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskVlSaldoContaDebito.Enabled = False
        Me.mskVlSaldoContaDebito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVlSaldoContaDebito.Location = New System.Drawing.Point(47, 136)
        Me.mskVlSaldoContaDebito.Mask = "###########0,00"
        Me.mskVlSaldoContaDebito.Name = "mskVlSaldoContaDebito"
        Me.mskVlSaldoContaDebito.Size = New System.Drawing.Size(220, 19)
        Me.mskVlSaldoContaDebito.TabIndex = 8
        Me.mskVlSaldoContaDebito.Tag = "N 13,2"
        Me.mskVlSaldoContaDebito.Text = ""
        Me.mskVlSaldoContaDebito.ThousandDelimiter = True
        '
        'mskvlSaldoContaCredito
        '
        Me.mskvlSaldoContaCredito.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskvlSaldoContaCredito.Caption = "Saldo Conta Crédito:"
        Me.mskvlSaldoContaCredito.ConsiderNullAsZero = False
        Me.mskvlSaldoContaCredito.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskvlSaldoContaCredito.Enabled = False
        Me.mskvlSaldoContaCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlSaldoContaCredito.Location = New System.Drawing.Point(45, 184)
        Me.mskvlSaldoContaCredito.Mask = "###########0,00"
        Me.mskvlSaldoContaCredito.Name = "mskvlSaldoContaCredito"
        Me.mskvlSaldoContaCredito.Size = New System.Drawing.Size(220, 19)
        Me.mskvlSaldoContaCredito.TabIndex = 9
        Me.mskvlSaldoContaCredito.Tag = "N 13,2"
        Me.mskvlSaldoContaCredito.Text = ""
        Me.mskvlSaldoContaCredito.ThousandDelimiter = True
        '
        'lblNaturezaSaldoDebito
        '
        Me.lblNaturezaSaldoDebito.AutoSize = False
        Me.lblNaturezaSaldoDebito.BackColor = System.Drawing.SystemColors.Control
        Me.lblNaturezaSaldoDebito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNaturezaSaldoDebito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNaturezaSaldoDebito.Location = New System.Drawing.Point(230, 139)
        Me.lblNaturezaSaldoDebito.Name = "lblNaturezaSaldoDebito"
        Me.lblNaturezaSaldoDebito.Size = New System.Drawing.Size(9, 17)
        Me.lblNaturezaSaldoDebito.TabIndex = 11
        Me.lblNaturezaSaldoDebito.Text = "D"
        Me.lblNaturezaSaldoDebito.Visible = False
        '
        'lblNaturezaSaldoCredito
        '
        Me.lblNaturezaSaldoCredito.AutoSize = False
        Me.lblNaturezaSaldoCredito.BackColor = System.Drawing.SystemColors.Control
        Me.lblNaturezaSaldoCredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNaturezaSaldoCredito.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNaturezaSaldoCredito.Location = New System.Drawing.Point(230, 187)
        Me.lblNaturezaSaldoCredito.Name = "lblNaturezaSaldoCredito"
        Me.lblNaturezaSaldoCredito.Size = New System.Drawing.Size(9, 17)
        Me.lblNaturezaSaldoCredito.TabIndex = 10
        Me.lblNaturezaSaldoCredito.Text = "C"
        Me.lblNaturezaSaldoCredito.Visible = False
        '
        'frmNrParcelasDivida
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(654, 235)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(195, 165)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmNrParcelasDivida"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Parcelas do Movimento da Dívida Fundada - Amortização"
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.mskCdUnidadeGestora)
        Me.Controls.Add(Me.mskcdDivida)
        Me.Controls.Add(Me.mskCdFornecedor)
        Me.Controls.Add(Me.mskCdContaDebito)
        Me.Controls.Add(Me.mskCdContaCredito)
        Me.Controls.Add(Me.mskNrParcelas)
        Me.Controls.Add(Me.mskVlSaldoContaDebito)
        Me.Controls.Add(Me.mskvlSaldoContaCredito)
        Me.Controls.Add(Me.lblNaturezaSaldoDebito)
        Me.Controls.Add(Me.lblNaturezaSaldoCredito)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdUnidadeGestora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDivida, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFornecedor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdContaDebito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdContaCredito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrParcelas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskVlSaldoContaDebito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskvlSaldoContaCredito, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents mskCdUnidadeGestora As SUControls.SUMask
    Public WithEvents mskcdDivida As SUControls.SUMask
    Public WithEvents mskCdFornecedor As SUControls.SUMask
    Public WithEvents mskCdContaDebito As SUControls.SUMask
    Public WithEvents mskCdContaCredito As SUControls.SUMask
    Public WithEvents mskNrParcelas As SUControls.SUMask
    Public WithEvents mskVlSaldoContaDebito As SUControls.SUMask
    Public WithEvents mskvlSaldoContaCredito As SUControls.SUMask
    Public WithEvents lblNaturezaSaldoDebito As SUControls.SULabel
    Public WithEvents lblNaturezaSaldoCredito As SUControls.SULabel
End Class
