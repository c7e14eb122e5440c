<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDORVOLIXLocalTrabalhoUnidadeOrcamentaria
    Inherits Global.Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim UnidadeOrcamentaria As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsCaminho = New SUControls.SUMask()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.mskDtArquivoSeq = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsCaminho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtArquivoSeq, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        UnidadeOrcamentaria.AccessKey = Global.Microsoft.VisualBasic.ChrW(71)
        UnidadeOrcamentaria.Default = True
        UnidadeOrcamentaria.Enabled = False
        UnidadeOrcamentaria.Text = "Grava"
        SUButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(69)
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(UnidadeOrcamentaria)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(737, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'txtdsCaminho
        '
        Me.txtdsCaminho.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtdsCaminho.Caption = "Localização do Arquivo:"
        Me.txtdsCaminho.ConsiderNullAsZero = False
        Me.txtdsCaminho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCaminho.HelpButton = True
        Me.txtdsCaminho.HelpContextID = 553000
        Me.txtdsCaminho.KeyPreview = True
        Me.txtdsCaminho.Location = New System.Drawing.Point(0, 35)
        Me.txtdsCaminho.MaxLength = 150
        Me.txtdsCaminho.Name = "txtdsCaminho"
        Me.txtdsCaminho.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.txtdsCaminho.Size = New System.Drawing.Size(682, 20)
        Me.txtdsCaminho.TabIndex = 5
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.BackColor = System.Drawing.Color.White
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.HelpContextID = 553900
        Me.tgrnrCampo.InsertEmptyRowOnEnter = True
        Me.tgrnrCampo.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.tgrnrLeft
        SUGridColumn1.Header = "Local de Trabalho"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.tgrnrLeft
        SUGridColumn1.HelpContextID = 706000
        SUGridColumn1.Length = 50
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.tgrnrNoScrollBar
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 53
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.tgrnrLONG
        SUGridColumn2.Header = "Funcionários"
        SUGridColumn2.Length = 6
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.tgrnrNoScrollBar
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 12
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.tgrnrLeft
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Código do Orgão e Unidade Orçamentária"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.tgrnrLeft
        SUGridColumn3.Length = 20
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.tgrnrNoScrollBar
        SUGridColumn3.VListStyle = 1
        SUGridColumn3.VListType = SUControls.SUGridVListType.tgrnrVListComp
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.tgrnrLeft
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Código do Orgão e Unidade Orçamentária"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.tgrnrLeft
        SUGridColumn4.HelpContextID = 706000
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.tgrnrNoScrollBar
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 10
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        Me.tgrnrCampo.Layouts.Add(SUGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.tgrnrInsertAfter
        Me.tgrnrCampo.Location = New System.Drawing.Point(4, 82)
        Me.tgrnrCampo.MarqueeStyle = SUControls.SUGridMarqueeStyle.tgrnrMarqueSPBGColor
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.Size = New System.Drawing.Size(729, 394)
        Me.tgrnrCampo.TabIndex = 6
        Me.tgrnrCampo.Tag = "0"
        '
        'lblFilter
        '
        Me.lblFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFilter.AutoSize = True
        Me.lblFilter.Location = New System.Drawing.Point(688, 39)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(48, 13)
        Me.lblFilter.TabIndex = 7
        Me.lblFilter.Text = "*08.SEQ"
        '
        'mskDtArquivoSeq
        '
        Me.mskDtArquivoSeq.Caption = "Última importação:"
        Me.mskDtArquivoSeq.ConsiderNullAsZero = False
        Me.mskDtArquivoSeq.DataType = SUControls.SUMaskDataType.tgrnrDT_DATE
        Me.mskDtArquivoSeq.Enabled = False
        Me.mskDtArquivoSeq.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtArquivoSeq.HelpContextID = 327090
        Me.mskDtArquivoSeq.KeyPreview = True
        Me.mskDtArquivoSeq.Location = New System.Drawing.Point(28, 57)
        Me.mskDtArquivoSeq.Mask = "DD/MM/YYYY"
        Me.mskDtArquivoSeq.Name = "mskDtArquivoSeq"
        Me.mskDtArquivoSeq.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskDtArquivoSeq.Size = New System.Drawing.Size(179, 20)
        Me.mskDtArquivoSeq.TabIndex = 17
        '
        'frmDORVOLIXLocalTrabalhoUnidadeOrcamentaria
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(737, 475)
        Me.Controls.Add(Me.mskDtArquivoSeq)
        Me.Controls.Add(Me.lblFilter)
        Me.Controls.Add(Me.tgrnrCampo)
        Me.Controls.Add(Me.txtdsCaminho)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.HelpContextID = 871000
        Me.MDIChild = True
        Me.Name = "frmDORVOLIXLocalTrabalhoUnidadeOrcamentaria"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Local de trabalho X Código da Unidade Orçamentária"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsCaminho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtArquivoSeq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsCaminho As SUControls.SUMask
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Friend WithEvents lblFilter As System.Windows.Forms.Label
    Public WithEvents mskDtArquivoSeq As SUControls.SUMask
End Class
