<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPECronogramaDesembolso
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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblAplicacao = New SUControls.SULabel()
        Me.lblFonteRecurso = New SUControls.SULabel()
        Me.lblDespesa = New SUControls.SULabel()
        Me.mskNumMesesRateio = New SUControls.SUMask()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.trgCronograma = New SUControls.SUGrid()
        Me.mskVlDespesa = New SUControls.SUMask()
        Me.mskVlTotal = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumMesesRateio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.trgCronograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskVlDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskVlTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.AutoSize = True
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(583, 34)
        Me.sbbButtonBar.TabIndex = 7
        '
        'lblAplicacao
        '
        Me.lblAplicacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAplicacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAplicacao.Location = New System.Drawing.Point(300, 37)
        Me.lblAplicacao.Name = "lblAplicacao"
        Me.lblAplicacao.Size = New System.Drawing.Size(127, 17)
        Me.lblAplicacao.TabIndex = 18
        Me.lblAplicacao.Text = "Aplicação: 999999999"
        Me.lblAplicacao.Visible = False
        '
        'lblFonteRecurso
        '
        Me.lblFonteRecurso.BackColor = System.Drawing.SystemColors.Control
        Me.lblFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFonteRecurso.Location = New System.Drawing.Point(128, 37)
        Me.lblFonteRecurso.Name = "lblFonteRecurso"
        Me.lblFonteRecurso.Size = New System.Drawing.Size(166, 17)
        Me.lblFonteRecurso.TabIndex = 17
        Me.lblFonteRecurso.Text = "Fonte de Recurso: 999999999"
        Me.lblFonteRecurso.Visible = False
        '
        'lblDespesa
        '
        Me.lblDespesa.BackColor = System.Drawing.SystemColors.Control
        Me.lblDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDespesa.Location = New System.Drawing.Point(12, 37)
        Me.lblDespesa.Name = "lblDespesa"
        Me.lblDespesa.Size = New System.Drawing.Size(110, 17)
        Me.lblDespesa.TabIndex = 16
        Me.lblDespesa.Text = "Despesa: 99999"
        Me.lblDespesa.Visible = False
        '
        'mskNumMesesRateio
        '
        Me.mskNumMesesRateio.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskNumMesesRateio.Caption = "Número de Meses para Rateio:"
        Me.mskNumMesesRateio.ConsiderNullAsZero = False
        Me.mskNumMesesRateio.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskNumMesesRateio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumMesesRateio.HelpContextID = 3
        Me.mskNumMesesRateio.KeyPreview = True
        Me.mskNumMesesRateio.Location = New System.Drawing.Point(12, 57)
        Me.mskNumMesesRateio.Mask = "##"
        Me.mskNumMesesRateio.Name = "mskNumMesesRateio"
        Me.mskNumMesesRateio.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskNumMesesRateio.Size = New System.Drawing.Size(186, 20)
        Me.mskNumMesesRateio.TabIndex = 19
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.trgCronograma)
        Me.Panel1.Location = New System.Drawing.Point(12, 84)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(559, 234)
        Me.Panel1.TabIndex = 20
        '
        'trgCronograma
        '
        Me.trgCronograma.AutoRedraw = True
        Me.trgCronograma.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trgCronograma.Editable = True
        Me.trgCronograma.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgCronograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgCronograma.HelpContextID = 520
        Me.trgCronograma.KeyPreview = True
        SUGridColumn12.Header = "Mês"
        SUGridColumn12.Length = 10
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.suNoScrollBar
        SUGridColumn12.VListStyle = 0
        SUGridColumn12.Width = 5
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.suRightJustify
        SUGridColumn13.Header = "Disponível no Mês"
        SUGridColumn13.HeaderAlign = SUControls.SUGridAlignment.suRightJustify
        SUGridColumn13.Length = 0
        SUGridColumn13.Mask = "###,###,###,##0.00"
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.suNoScrollBar
        SUGridColumn13.VListStyle = 0
        SUGridColumn13.Width = 20
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.suRightJustify
        SUGridColumn14.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn14.Header = "Disponível até o Mês"
        SUGridColumn14.HeaderAlign = SUControls.SUGridAlignment.suRightJustify
        SUGridColumn14.Length = 0
        SUGridColumn14.Mask = "###,###,###,##0.00"
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.suNoScrollBar
        SUGridColumn14.VListStyle = 0
        SUGridColumn14.Width = 22
        SUGridColumn14.ZeroIsValid = False
        SUGridColumn15.Alignment = SUControls.SUGridAlignment.suRightJustify
        SUGridColumn15.DataType = SUControls.SUGridColumnDataType.suNumeric
        SUGridColumn15.Editable = True
        SUGridColumn15.Header = "Valor Estimado por Mês"
        SUGridColumn15.HeaderAlign = SUControls.SUGridAlignment.suRightJustify
        SUGridColumn15.Length = 0
        SUGridColumn15.Mask = "###,###,###,##0.00"
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.suNoScrollBar
        SUGridColumn15.VListStyle = 0
        SUGridColumn15.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn12)
        SUGridLayout2.Columns.Add(SUGridColumn13)
        SUGridLayout2.Columns.Add(SUGridColumn14)
        SUGridLayout2.Columns.Add(SUGridColumn15)
        Me.trgCronograma.Layouts.Add(SUGridLayout2)
        Me.trgCronograma.LineInsertType = SUControls.SUGridLineInsertType.suAlwaysAtTop
        Me.trgCronograma.Location = New System.Drawing.Point(0, 0)
        Me.trgCronograma.Name = "trgCronograma"
        Me.trgCronograma.RemoveEmptyRowOnExit = True
        Me.trgCronograma.Size = New System.Drawing.Size(559, 234)
        Me.trgCronograma.TabIndex = 20
        '
        'mskVlDespesa
        '
        Me.mskVlDespesa.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskVlDespesa.Caption = "Valor Despesa:"
        Me.mskVlDespesa.ConsiderNullAsZero = False
        Me.mskVlDespesa.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskVlDespesa.Enabled = False
        Me.mskVlDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVlDespesa.HelpContextID = 3
        Me.mskVlDespesa.KeyPreview = True
        Me.mskVlDespesa.Location = New System.Drawing.Point(393, 57)
        Me.mskVlDespesa.Mask = "##########0,00"
        Me.mskVlDespesa.Name = "mskVlDespesa"
        Me.mskVlDespesa.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskVlDespesa.Size = New System.Drawing.Size(178, 20)
        Me.mskVlDespesa.TabIndex = 26
        Me.mskVlDespesa.ThousandDelimiter = True
        '
        'mskVlTotal
        '
        Me.mskVlTotal.Alignment = SUControls.SUMaskAlignment.suLeftJustify
        Me.mskVlTotal.Caption = "Valor Total:"
        Me.mskVlTotal.ConsiderNullAsZero = False
        Me.mskVlTotal.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskVlTotal.Enabled = False
        Me.mskVlTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVlTotal.HelpContextID = 3
        Me.mskVlTotal.KeyPreview = True
        Me.mskVlTotal.Location = New System.Drawing.Point(409, 324)
        Me.mskVlTotal.Mask = "##########0,00"
        Me.mskVlTotal.Name = "mskVlTotal"
        Me.mskVlTotal.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskVlTotal.Size = New System.Drawing.Size(162, 20)
        Me.mskVlTotal.TabIndex = 27
        Me.mskVlTotal.ThousandDelimiter = True
        '
        'frmPECronogramaDesembolso
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(583, 357)
        Me.Controls.Add(Me.mskVlTotal)
        Me.Controls.Add(Me.mskVlDespesa)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.mskNumMesesRateio)
        Me.Controls.Add(Me.lblAplicacao)
        Me.Controls.Add(Me.lblFonteRecurso)
        Me.Controls.Add(Me.lblDespesa)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.MaxButton = False
        Me.Name = "frmPECronogramaDesembolso"
        Me.Text = "Cronograma de Desembolso"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumMesesRateio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.trgCronograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskVlDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskVlTotal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblAplicacao As SUControls.SULabel
    Public WithEvents lblFonteRecurso As SUControls.SULabel
    Public WithEvents lblDespesa As SUControls.SULabel
    Public WithEvents mskNumMesesRateio As SUControls.SUMask
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents trgCronograma As SUControls.SUGrid
    Public WithEvents mskVlDespesa As SUControls.SUMask
    Public WithEvents mskVlTotal As SUControls.SUMask
End Class
