<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreencherTodosItemAtestado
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreencherTodosItemAtestado))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskItemEdital = New SUControls.SUMask()
        Me.mskPercLicitado = New SUControls.SUMask()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.mskQuantidade = New SUControls.SUMask()
        Me.rbInformado = New System.Windows.Forms.RadioButton()
        Me.rbCalculado = New System.Windows.Forms.RadioButton()
        Me.SuImage2 = New SUControls.SUImage()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskItemEdital, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPercLicitado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.mskQuantidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SuImage2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.AutoSize = True
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "C"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Concluir"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(551, 34)
        Me.sbbButtonBar.TabIndex = 1
        '
        'mskItemEdital
        '
        Me.mskItemEdital.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskItemEdital.Caption = "Item do Edital:"
        Me.mskItemEdital.ConsiderNullAsZero = False
        Me.mskItemEdital.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskItemEdital.KeyPreview = True
        Me.mskItemEdital.Location = New System.Drawing.Point(88, 42)
        Me.mskItemEdital.MaxLength = 20
        Me.mskItemEdital.Name = "mskItemEdital"
        Me.mskItemEdital.Size = New System.Drawing.Size(222, 20)
        Me.mskItemEdital.TabIndex = 58
        '
        'mskPercLicitado
        '
        Me.mskPercLicitado.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskPercLicitado.Caption = "Percentual do Objeto Licitado:"
        Me.mskPercLicitado.ConsiderNullAsZero = False
        Me.mskPercLicitado.DataType = SUControls.SUMaskDataType.Decimal_Positivo
        Me.mskPercLicitado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPercLicitado.KeyPreview = True
        Me.mskPercLicitado.Location = New System.Drawing.Point(12, 68)
        Me.mskPercLicitado.Mask = "##0,00"
        Me.mskPercLicitado.Name = "mskPercLicitado"
        Me.mskPercLicitado.Size = New System.Drawing.Size(195, 20)
        Me.mskPercLicitado.TabIndex = 59
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.SuImage2)
        Me.GroupBox1.Controls.Add(Me.mskQuantidade)
        Me.GroupBox1.Controls.Add(Me.rbInformado)
        Me.GroupBox1.Controls.Add(Me.rbCalculado)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 108)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(527, 73)
        Me.GroupBox1.TabIndex = 60
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Quantidade do Item"
        '
        'mskQuantidade
        '
        Me.mskQuantidade.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskQuantidade.Caption = "Quantidade:"
        Me.mskQuantidade.ConsiderNullAsZero = False
        Me.mskQuantidade.DataType = SUControls.SUMaskDataType.Decimal_Positivo
        Me.mskQuantidade.Enabled = False
        Me.mskQuantidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskQuantidade.KeyPreview = True
        Me.mskQuantidade.Location = New System.Drawing.Point(331, 28)
        Me.mskQuantidade.Mask = "############0,00"
        Me.mskQuantidade.Name = "mskQuantidade"
        Me.mskQuantidade.Size = New System.Drawing.Size(181, 20)
        Me.mskQuantidade.TabIndex = 60
        '
        'rbInformado
        '
        Me.rbInformado.AutoSize = True
        Me.rbInformado.Location = New System.Drawing.Point(253, 31)
        Me.rbInformado.Name = "rbInformado"
        Me.rbInformado.Size = New System.Drawing.Size(72, 17)
        Me.rbInformado.TabIndex = 1
        Me.rbInformado.Text = "Informado"
        Me.rbInformado.UseVisualStyleBackColor = True
        '
        'rbCalculado
        '
        Me.rbCalculado.AutoSize = True
        Me.rbCalculado.Checked = True
        Me.rbCalculado.Location = New System.Drawing.Point(25, 31)
        Me.rbCalculado.Name = "rbCalculado"
        Me.rbCalculado.Size = New System.Drawing.Size(175, 17)
        Me.rbCalculado.TabIndex = 0
        Me.rbCalculado.TabStop = True
        Me.rbCalculado.Text = "Calculado a partir do percentual"
        Me.rbCalculado.UseVisualStyleBackColor = True
        '
        'SuImage2
        '
        Me.SuImage2.Image = CType(resources.GetObject("SuImage2.Image"), System.Drawing.Image)
        Me.SuImage2.Location = New System.Drawing.Point(198, 33)
        Me.SuImage2.Name = "SuImage2"
        Me.SuImage2.Size = New System.Drawing.Size(14, 14)
        Me.SuImage2.TabIndex = 61
        Me.SuImage2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.SuImage2, resources.GetString("SuImage2.ToolTip"))
        '
        'frmPreencherTodosItemAtestado
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(551, 195)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.mskPercLicitado)
        Me.Controls.Add(Me.mskItemEdital)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Name = "frmPreencherTodosItemAtestado"
        Me.Text = "Preencher todos os itens do Atestado de Desempenho"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskItemEdital, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPercLicitado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.mskQuantidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SuImage2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskItemEdital As SUControls.SUMask
    Public WithEvents mskPercLicitado As SUControls.SUMask
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents mskQuantidade As SUControls.SUMask
    Friend WithEvents rbInformado As System.Windows.Forms.RadioButton
    Friend WithEvents rbCalculado As System.Windows.Forms.RadioButton
    Friend WithEvents SuImage2 As SUControls.SUImage
End Class
