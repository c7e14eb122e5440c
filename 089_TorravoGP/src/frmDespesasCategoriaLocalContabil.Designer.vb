Partial Class frmDespesasCategoriaLocalContabil
    Inherits Torravo.GP.frmBase

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDespesasCategoriaLocalContabil))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.btnCategoria2 = New SUControls.SUFocusButton()
        Me.mskcdReferencia = New SUControls.SUMask()
        Me.Picture1 = New SUControls.SUPictureBox()
        Me.tgrDespesa = New SUControls.SUGrid()
        Me.ocxFocusButton1 = New SUControls.SUFocusButton()
        Me.lstLotaCB = New SUControls.SUListBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdVerba = New SUControls.SUMask()
        Me.msknrAnoExercicio = New SUControls.SUMask()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.mskcdCategoria = New SUControls.SUMask()
        Me.lblDescVerba = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.lblTipoDespesa = New SUControls.SULabel()
        CType(Me.mskcdReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture1.SuspendLayout()
        CType(Me.tgrDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrAnoExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCategoria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCategoria2
        '
        Me.btnCategoria2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnCategoria2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCategoria2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCategoria2.Image = CType(resources.GetObject("btnCategoria2.Image"), System.Drawing.Image)
        Me.btnCategoria2.Location = New System.Drawing.Point(243, 62)
        Me.btnCategoria2.Name = "btnCategoria2"
        Me.btnCategoria2.Picture = CType(resources.GetObject("btnCategoria2.Picture"), System.Drawing.Image)
        Me.btnCategoria2.Size = New System.Drawing.Size(17, 19)
        Me.btnCategoria2.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnCategoria2.TabIndex = 12
        Me.btnCategoria2.TabStop = False
        Me.btnCategoria2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnCategoria2, "Consulta de verba")
        Me.btnCategoria2.UseVisualStyleBackColor = False
        '
        'mskcdReferencia
        '
        Me.mskcdReferencia.Alignment = SUControls.SUMaskAlignment.muaLeft
        Me.mskcdReferencia.Caption = "Referência:"
        Me.mskcdReferencia.ConsiderNullAsZero = False
        Me.mskcdReferencia.DataType = SUControls.SUMaskDataType.muString
        Me.mskcdReferencia.DescriptionLength = 30
        Me.mskcdReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdReferencia.KeyPreview = True
        Me.mskcdReferencia.Location = New System.Drawing.Point(98, 106)
        Me.mskcdReferencia.Mask = "###0"
        Me.mskcdReferencia.Name = "mskcdReferencia"
        Me.mskcdReferencia.Size = New System.Drawing.Size(453, 20)
        Me.mskcdReferencia.TabIndex = 3
        '
        'Picture1
        '
        Me.Picture1.AutoRedraw = True
        Me.Picture1.BackColor = System.Drawing.SystemColors.Control
        Me.Picture1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
        Me.Picture1.Controls.Add(Me.tgrDespesa)
        Me.Picture1.Controls.Add(Me.ocxFocusButton1)
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.Control
        Me.Picture1.Location = New System.Drawing.Point(342, 396)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(507, 77)
        Me.Picture1.TabIndex = 7
        Me.Picture1.Visible = False
        '
        'tgrDespesa
        '
        Me.tgrDespesa.AutoRedraw = True
        Me.tgrDespesa.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrDespesa.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.muesNone
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Despesa"
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.muesNone
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Fonte de Rec."
        SuGridColumn3.Mask = "&&&&&"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.muesNone
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Unidade Gestora"
        SuGridColumn4.Mask = "&&&&&"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.muesNone
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Cod. de Aplicação"
        SuGridColumn5.Mask = "&&&&&"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.muesNone
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 17
        SuGridColumn5.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        Me.tgrDespesa.Layouts.Add(SuGridLayout1)
        Me.tgrDespesa.Location = New System.Drawing.Point(8, 16)
        Me.tgrDespesa.Name = "tgrDespesa"
        Me.tgrDespesa.Size = New System.Drawing.Size(493, 52)
        Me.tgrDespesa.TabIndex = 8
        Me.tgrDespesa.UserLayout = False
        '
        'ocxFocusButton1
        '
        Me.ocxFocusButton1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ocxFocusButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ocxFocusButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFocusButton1.Image = CType(resources.GetObject("ocxFocusButton1.Image"), System.Drawing.Image)
        Me.ocxFocusButton1.Location = New System.Drawing.Point(478, -4)
        Me.ocxFocusButton1.Name = "ocxFocusButton1"
        Me.ocxFocusButton1.Picture = CType(resources.GetObject("ocxFocusButton1.Picture"), System.Drawing.Image)
        Me.ocxFocusButton1.Size = New System.Drawing.Size(23, 25)
        Me.ocxFocusButton1.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ocxFocusButton1.TabIndex = 9
        Me.ocxFocusButton1.TabStop = False
        Me.ocxFocusButton1.Text = "ocxFocusButton1"
        Me.ocxFocusButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ocxFocusButton1.UseVisualStyleBackColor = False
        '
        'lstLotaCB
        '
        Me.lstLotaCB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLotaCB.Location = New System.Drawing.Point(8, 384)
        Me.lstLotaCB.Name = "lstLotaCB"
        Me.lstLotaCB.Size = New System.Drawing.Size(947, 108)
        Me.lstLotaCB.TabIndex = 5
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.HelpContextID = 378000
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1009, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'mskcdVerba
        '
        Me.mskcdVerba.Alignment = SUControls.SUMaskAlignment.muaLeft
        Me.mskcdVerba.Caption = "Verba:"
        Me.mskcdVerba.ConsiderNullAsZero = False
        Me.mskcdVerba.DataType = SUControls.SUMaskDataType.muString
        Me.mskcdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba.HelpButton = True
        Me.mskcdVerba.HelpContextID = 378000
        Me.mskcdVerba.KeyPreview = True
        Me.mskcdVerba.Location = New System.Drawing.Point(122, 62)
        Me.mskcdVerba.Mask = "###0"
        Me.mskcdVerba.Name = "mskcdVerba"
        Me.mskcdVerba.Scrollbars = SUControls.SUMaskScrollbars.scbNone
        Me.mskcdVerba.Size = New System.Drawing.Size(119, 20)
        Me.mskcdVerba.TabIndex = 1
        '
        'msknrAnoExercicio
        '
        Me.msknrAnoExercicio.Caption = "Mês e Ano do Exercício:"
        Me.msknrAnoExercicio.ConsiderNullAsZero = False
        Me.msknrAnoExercicio.DataType = SUControls.SUMaskDataType.muDate
        Me.msknrAnoExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrAnoExercicio.HelpButton = True
        Me.msknrAnoExercicio.HelpContextID = 378000
        Me.msknrAnoExercicio.KeyPreview = True
        Me.msknrAnoExercicio.Location = New System.Drawing.Point(34, 40)
        Me.msknrAnoExercicio.Mask = "MM/YYYY"
        Me.msknrAnoExercicio.Name = "msknrAnoExercicio"
        Me.msknrAnoExercicio.Scrollbars = SUControls.SUMaskScrollbars.scbNone
        Me.msknrAnoExercicio.Size = New System.Drawing.Size(198, 20)
        Me.msknrAnoExercicio.TabIndex = 0
        Me.msknrAnoExercicio.Version = SUControls.SUMaskButton.dbDate
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.HelpContextID = 378000
        Me.tgrnrCampo.KeyPreview = True
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.muhaLeft
        SuGridColumn6.Header = "Local Contábil"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.muhaLeft
        SuGridColumn6.HelpContextID = 370003
        SuGridColumn6.LeaveIfEmpty = True
        SuGridColumn6.LeaveIfZero = True
        SuGridColumn6.Length = 0
        SuGridColumn6.Required = True
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.muesNone
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 55
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.muhaRight
        SuGridColumn7.Header = "Orçamento"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.muhaRight
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.muesNone
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.muhaRight
        SuGridColumn8.DataType = SUControls.SUGridColumnDataType.muDecimal
        SuGridColumn8.Editable = True
        SuGridColumn8.Header = "Informado"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.muhaRight
        SuGridColumn8.Length = 0
        SuGridColumn8.Mask = "####0"
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.muesNone
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn11.Header = "Unidade Gestora"
        SuGridColumn11.Mask = "&&&&&"
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.muesNone
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn14.DataType = SUControls.SUGridColumnDataType.muDecimal
        SuGridColumn14.Header = "D"
        SuGridColumn14.Length = 0
        SuGridColumn14.Mask = "####"
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.muesNone
        SuGridColumn14.Visible = False
        SuGridColumn14.VListStyle = 0
        SuGridColumn14.Width = 1
        SuGridColumn14.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn6)
        SuGridLayout2.Columns.Add(SuGridColumn7)
        SuGridLayout2.Columns.Add(SuGridColumn8)
        SuGridLayout2.Columns.Add(SuGridColumn11)
        SuGridLayout2.Columns.Add(SuGridColumn14)
        Me.tgrnrCampo.Layouts.Add(SuGridLayout2)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.muinBefore
        Me.tgrnrCampo.Location = New System.Drawing.Point(10, 144)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.Size = New System.Drawing.Size(943, 232)
        Me.tgrnrCampo.Sorted = True
        Me.tgrnrCampo.TabIndex = 4
        Me.tgrnrCampo.Tag = "0"
        '
        'mskcdCategoria
        '
        Me.mskcdCategoria.Caption = "Categoria Econômica:"
        Me.mskcdCategoria.ConsiderNullAsZero = False
        Me.mskcdCategoria.DataType = SUControls.SUMaskDataType.muString
        Me.mskcdCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCategoria.HelpContextID = 378000
        Me.mskcdCategoria.KeyPreview = True
        Me.mskcdCategoria.Location = New System.Drawing.Point(50, 84)
        Me.mskcdCategoria.Mask = "0"
        Me.mskcdCategoria.Name = "mskcdCategoria"
        Me.mskcdCategoria.Scrollbars = SUControls.SUMaskScrollbars.scbNone
        Me.mskcdCategoria.Size = New System.Drawing.Size(228, 20)
        Me.mskcdCategoria.TabIndex = 2
        '
        'lblDescVerba
        '
        Me.lblDescVerba.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescVerba.Location = New System.Drawing.Point(267, 64)
        Me.lblDescVerba.Name = "lblDescVerba"
        Me.lblDescVerba.Size = New System.Drawing.Size(553, 16)
        Me.lblDescVerba.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Menu
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(343, 130)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(193, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "|                        Despesa                        |"
        '
        'lblTipoDespesa
        '
        Me.lblTipoDespesa.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoDespesa.Location = New System.Drawing.Point(632, 124)
        Me.lblTipoDespesa.Name = "lblTipoDespesa"
        Me.lblTipoDespesa.Size = New System.Drawing.Size(267, 19)
        Me.lblTipoDespesa.TabIndex = 10
        Me.lblTipoDespesa.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmDespesasCategoriaLocalContabil
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1009, 518)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.btnCategoria2)
        Me.Controls.Add(Me.mskcdReferencia)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.lstLotaCB)
        Me.Controls.Add(Me.mskcdVerba)
        Me.Controls.Add(Me.msknrAnoExercicio)
        Me.Controls.Add(Me.tgrnrCampo)
        Me.Controls.Add(Me.mskcdCategoria)
        Me.Controls.Add(Me.lblDescVerba)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblTipoDespesa)
        Me.HelpContextID = 743000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(85, 122)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDespesasCategoriaLocalContabil"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Despesas por Categoria e Local Contábil"
        CType(Me.mskcdReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture1.ResumeLayout(False)
        CType(Me.tgrDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrAnoExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCategoria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents btnCategoria2 As SUControls.SUFocusButton
    Public WithEvents mskcdReferencia As SUControls.SUMask
    Public WithEvents Picture1 As SUControls.SUPictureBox
    Public WithEvents tgrDespesa As SUControls.SUGrid
    Public WithEvents ocxFocusButton1 As SUControls.SUFocusButton
    Public WithEvents lstLotaCB As SUControls.SUListBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdVerba As SUControls.SUMask
    Public WithEvents msknrAnoExercicio As SUControls.SUMask
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents mskcdCategoria As SUControls.SUMask
    Public WithEvents lblDescVerba As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblTipoDespesa As SUControls.SULabel
End Class
