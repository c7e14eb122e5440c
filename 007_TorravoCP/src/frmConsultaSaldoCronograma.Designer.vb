<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaSaldoCronograma
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não use o editor de códigos para modificá-lo.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsultaSaldoCronograma))
        Me.mskcdUG = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.trgSelecao = New SUControls.SUGrid()
        Me.trgSaldo_Cronograma = New SUControls.SUGrid()
        Me.imgSaldoCronogramaDesembolso = New SUControls.SUImage()
        Me.picSaldo_Cronograma = New SUControls.SUPictureBox()
        Me.pnlSaldo_Cronograma = New SUControls.SULabel()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgSelecao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgSaldo_Cronograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgSaldoCronogramaDesembolso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSaldo_Cronograma, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picSaldo_Cronograma.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskcdUG.Caption = "Unidade Gestora:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskcdUG.DescriptionLength = 45
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(40, 60)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskcdUG.Size = New System.Drawing.Size(649, 20)
        Me.mskcdUG.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(758, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Posição Até:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.KeyPreview = True
        Me.mskdtFinal.Location = New System.Drawing.Point(64, 39)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtFinal.Size = New System.Drawing.Size(167, 20)
        Me.mskdtFinal.TabIndex = 0
        Me.mskdtFinal.Version = CType(1, SUControls.SUMaskButton)
        '
        'trgSelecao
        '
        Me.trgSelecao.AutoRedraw = True
        Me.trgSelecao.Editable = True
        Me.trgSelecao.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSelecao.Header = "Filtros"
        Me.trgSelecao.HorzScrollBar = SUControls.SUGridScrollBar.suGridScrollBarNone
        Me.trgSelecao.InsertEmptyRowOnEnter = True
        Me.trgSelecao.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Campos"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suGridScrollBarNone
        SUGridColumn1.Sign = True
        SUGridColumn1.ValidateWithClick = True
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.suVListStyleSimple
        SUGridColumn1.Width = 25
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.suGridAlignLeftTop
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.suGridNumeric
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Conteúdos "
        SUGridColumn2.HelpButton = True
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = True
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "00000000000000000"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suGridScrollBarNone
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyle.suVListStyleSimple
        SUGridColumn2.Width = 18
        SUGridColumn2.ZeroIsValid = True
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.suGridAlignLeftTop
        SUGridColumn3.Header = "Descrição "
        SUGridColumn3.Length = 0
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suGridScrollBarNone
        SUGridColumn3.Sign = True
        SUGridColumn3.VListStyle = SUControls.SUGridVListStyle.suVListStyleSimple
        SUGridColumn3.Width = 77
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.NumberFormat = SUControls.SUGridNumberFormat.suGridNumberFormatUS
        Me.trgSelecao.Layouts.Add(SUGridLayout1)
        Me.trgSelecao.LineInsertType = SUControls.SUGridLineInsertType.suGridLineInsertTypeAddGetList
        Me.trgSelecao.Location = New System.Drawing.Point(8, 84)
        Me.trgSelecao.Name = "trgSelecao"
        Me.trgSelecao.Size = New System.Drawing.Size(744, 103)
        Me.trgSelecao.TabIndex = 2
        Me.trgSelecao.UserLayout = False
        '
        'trgSaldo_Cronograma
        '
        Me.trgSaldo_Cronograma.AutoRedraw = True
        Me.trgSaldo_Cronograma.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgSaldo_Cronograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSaldo_Cronograma.KeyPreview = True
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.suGridAlignLeftTop
        SUGridColumn4.FetchAttributes = True
        SUGridColumn4.Header = "Saldos da Despesa"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.suGridScrollBarNone
        SUGridColumn4.ToolTipType = SUControls.SUGridToolTipType.suGridToolTipDynamic
        SUGridColumn4.VListStyle = SUControls.SUGridVListStyle.suVListStyleSimple
        SUGridColumn4.Width = 51
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.suGridAlignRightTop
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.suGridNumeric
        SUGridColumn5.FetchAttributes = True
        SUGridColumn5.Header = "Até o Período"
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "#,###,###,###,##0.00 "
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.suGridScrollBarNone
        SUGridColumn5.ToolTipType = SUControls.SUGridToolTipType.suGridToolTipDynamic
        SUGridColumn5.VListStyle = SUControls.SUGridVListStyle.suVListStyleSimple
        SUGridColumn5.Width = 30
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.suGridAlignRightTop
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.suGridNumeric
        SUGridColumn6.Editable = True
        SUGridColumn6.FetchAttributes = True
        SUGridColumn6.Header = "No Ano"
        SUGridColumn6.Length = 0
        SUGridColumn6.Mask = "#,###,###,###,##0.00 "
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.suGridScrollBarNone
        SUGridColumn6.ToolTipType = SUControls.SUGridToolTipType.suGridToolTipDynamic
        SUGridColumn6.VListStyle = SUControls.SUGridVListStyle.suVListStyleSimple
        SUGridColumn6.Width = 30
        SUGridColumn6.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn4)
        SUGridLayout2.Columns.Add(SUGridColumn5)
        SUGridLayout2.Columns.Add(SUGridColumn6)
        Me.trgSaldo_Cronograma.Layouts.Add(SUGridLayout2)
        Me.trgSaldo_Cronograma.LineInsertType = SUControls.SUGridLineInsertType.suGridLineInsertTypeAddGetList
        Me.trgSaldo_Cronograma.Location = New System.Drawing.Point(8, 189)
        Me.trgSaldo_Cronograma.Name = "trgSaldo_Cronograma"
        Me.trgSaldo_Cronograma.RemoveEmptyRowOnExit = True
        Me.trgSaldo_Cronograma.Size = New System.Drawing.Size(744, 342)
        Me.trgSaldo_Cronograma.TabIndex = 4
        Me.trgSaldo_Cronograma.TabStop = False
        Me.trgSaldo_Cronograma.UserLayout = False
        '
        'imgSaldoCronogramaDesembolso
        '
        Me.imgSaldoCronogramaDesembolso.Image = CType(resources.GetObject("imgSaldoCronogramaDesembolso.Image"), System.Drawing.Image)
        Me.imgSaldoCronogramaDesembolso.Location = New System.Drawing.Point(695, 61)
        Me.imgSaldoCronogramaDesembolso.Name = "imgSaldoCronogramaDesembolso"
        Me.imgSaldoCronogramaDesembolso.Size = New System.Drawing.Size(17, 17)
        Me.imgSaldoCronogramaDesembolso.TabIndex = 6
        Me.imgSaldoCronogramaDesembolso.TabStop = False
        '
        'picSaldo_Cronograma
        '
        Me.picSaldo_Cronograma.BackColor = System.Drawing.SystemColors.Control
        Me.picSaldo_Cronograma.BorderStyle = CType(0, VBLibrary.VB6BorderStyleConstants)
        Me.picSaldo_Cronograma.Controls.Add(Me.pnlSaldo_Cronograma)
        Me.picSaldo_Cronograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picSaldo_Cronograma.ForeColor = System.Drawing.SystemColors.Control
        Me.picSaldo_Cronograma.Location = New System.Drawing.Point(439, 347)
        Me.picSaldo_Cronograma.Name = "picSaldo_Cronograma"
        Me.picSaldo_Cronograma.Size = New System.Drawing.Size(273, 41)
        Me.picSaldo_Cronograma.TabIndex = 172
        Me.picSaldo_Cronograma.TabStop = False
        Me.picSaldo_Cronograma.Visible = False
        '
        'pnlSaldo_Cronograma
        '
        Me.pnlSaldo_Cronograma.AutoSize = True
        Me.pnlSaldo_Cronograma.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlSaldo_Cronograma.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlSaldo_Cronograma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlSaldo_Cronograma.Location = New System.Drawing.Point(0, 0)
        Me.pnlSaldo_Cronograma.Name = "pnlSaldo_Cronograma"
        Me.pnlSaldo_Cronograma.Size = New System.Drawing.Size(140, 14)
        Me.pnlSaldo_Cronograma.TabIndex = 29
        Me.pnlSaldo_Cronograma.Text = "pnlSaldo_Cronograma"
        '
        'frmConsultaSaldoCronograma
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(758, 543)
        Me.Controls.Add(Me.picSaldo_Cronograma)
        Me.Controls.Add(Me.imgSaldoCronogramaDesembolso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.mskdtFinal)
        Me.Controls.Add(Me.trgSelecao)
        Me.Controls.Add(Me.trgSaldo_Cronograma)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(269, 99)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmConsultaSaldoCronograma"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Saldo do Cronograma de Desembolso"
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgSelecao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgSaldo_Cronograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgSaldoCronogramaDesembolso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSaldo_Cronograma, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picSaldo_Cronograma.ResumeLayout(False)
        Me.picSaldo_Cronograma.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents trgSelecao As SUControls.SUGrid
    Public WithEvents trgSaldo_Cronograma As SUControls.SUGrid
    Friend WithEvents imgSaldoCronogramaDesembolso As SUControls.SUImage
    Public WithEvents picSaldo_Cronograma As SUControls.SUPictureBox
    Public WithEvents pnlSaldo_Cronograma As SUControls.SULabel
End Class
