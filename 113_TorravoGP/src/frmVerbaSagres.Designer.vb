<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVerbaSagres
    Inherits Torravo.GP.frmBase

    'Form overrides dispose to clean up the component list.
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
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container
Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout
Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout
Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
Dim SUGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout
Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
Dim SUGridLayout6 As SUControls.SUGridLayout = New SUControls.SUGridLayout
Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
Dim SUGridLayout7 As SUControls.SUGridLayout = New SUControls.SUGridLayout
Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
Dim SUGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
Dim SUGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
Dim SUGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
Me.picTabs = New SUControls.SUTab
Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage
Me.tgrVencimentoBase = New SUControls.SUGrid
Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage
Me.tgrSubsidio = New SUControls.SUGrid
Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage
Me.tgrProventosMedia = New SUControls.SUGrid
Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage
Me.tgrComplementoPagamentoPiso = New SUControls.SUGrid
Me.picTabs_TabPage4 = New System.Windows.Forms.TabPage
Me.trgDescontoPrevidenciario = New SUControls.SUGrid
Me.picTabs_TabPage5 = New System.Windows.Forms.TabPage
Me.trgBasePrevidencia = New SUControls.SUGrid
Me.picTabs_TabPage6 = New System.Windows.Forms.TabPage
Me.trgBaseIRRF = New SUControls.SUGrid
Me.sbbButtonBar = New SUControls.SUButtonBar
Me.SuTabAssist1 = New SUControls.SUTabAssist
Me.SuTabAssist2 = New SUControls.SUTabAssist
Me.SuTabAssist3 = New SUControls.SUTabAssist
Me.SuTabAssist4 = New SUControls.SUTabAssist
Me.SuTabAssist5 = New SUControls.SUTabAssist
Me.SuTabAssist6 = New SUControls.SUTabAssist
CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
Me.picTabs.SuspendLayout()
Me.picTabs_TabPage0.SuspendLayout()
CType(Me.tgrVencimentoBase, System.ComponentModel.ISupportInitialize).BeginInit()
Me.picTabs_TabPage1.SuspendLayout()
CType(Me.tgrSubsidio, System.ComponentModel.ISupportInitialize).BeginInit()
Me.picTabs_TabPage2.SuspendLayout()
CType(Me.tgrProventosMedia, System.ComponentModel.ISupportInitialize).BeginInit()
Me.picTabs_TabPage3.SuspendLayout()
CType(Me.tgrComplementoPagamentoPiso, System.ComponentModel.ISupportInitialize).BeginInit()
Me.picTabs_TabPage4.SuspendLayout()
CType(Me.trgDescontoPrevidenciario, System.ComponentModel.ISupportInitialize).BeginInit()
Me.picTabs_TabPage5.SuspendLayout()
CType(Me.trgBasePrevidencia, System.ComponentModel.ISupportInitialize).BeginInit()
Me.picTabs_TabPage6.SuspendLayout()
CType(Me.trgBaseIRRF, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'picTabs
'
Me.picTabs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
Me.picTabs.Controls.Add(Me.picTabs_TabPage3)
Me.picTabs.Controls.Add(Me.picTabs_TabPage4)
Me.picTabs.Controls.Add(Me.picTabs_TabPage5)
Me.picTabs.Controls.Add(Me.picTabs_TabPage6)
Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
Me.picTabs.Location = New System.Drawing.Point(8, 40)
Me.picTabs.Multiline = True
Me.picTabs.Name = "picTabs"
Me.picTabs.SelectedIndex = 0
Me.picTabs.ShowToolTips = True
Me.picTabs.Size = New System.Drawing.Size(938, 333)
Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
Me.picTabs.Tab = CType(0, Short)
Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
Me.picTabs.TabIndex = 8
Me.picTabs.TabMaxWidth = 0
Me.picTabs.TabStop = False
'
'picTabs_TabPage0
'
Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
Me.picTabs_TabPage0.Controls.Add(Me.SuTabAssist1)
Me.picTabs_TabPage0.Controls.Add(Me.tgrVencimentoBase)
Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
Me.picTabs_TabPage0.Size = New System.Drawing.Size(930, 305)
Me.picTabs_TabPage0.TabIndex = 0
Me.picTabs_TabPage0.Text = "Vencimento Base/Soldo"
'
'tgrVencimentoBase
'
Me.tgrVencimentoBase.AutoRedraw = True
Me.tgrVencimentoBase.Dock = System.Windows.Forms.DockStyle.Fill
Me.tgrVencimentoBase.Editable = True
Me.tgrVencimentoBase.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
Me.tgrVencimentoBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.tgrVencimentoBase.HorzScrollBar = SUControls.SUGridScrollBar.Never
Me.tgrVencimentoBase.KeyPreview = True
SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
SUGridColumn1.Editable = True
SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
SUGridColumn1.LeaveIfEmpty = True
SUGridColumn1.LeaveIfZero = True
SUGridColumn1.Length = 8
SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Never
SUGridColumn1.ValidateWithClick = True
SUGridVListItem5.Data = "Integral"
SUGridVListItem5.Text = "A"
SUGridVListItem6.Data = "Mensal"
SUGridVListItem6.Text = "O"
SUGridColumn1.VList.Add(SUGridVListItem5)
SUGridColumn1.VList.Add(SUGridVListItem6)
SUGridColumn1.VListDefault = 1
SUGridColumn1.VListStyle = 1
SUGridColumn1.VListType = SUControls.SUGridVListType.List
SUGridColumn1.Width = 18
SUGridColumn1.ZeroIsValid = False
SUGridLayout1.Columns.Add(SUGridColumn1)
Me.tgrVencimentoBase.Layouts.Add(SUGridLayout1)
Me.tgrVencimentoBase.LineInsertType = SUControls.SUGridLineInsertType.OnEndOfGrid
Me.tgrVencimentoBase.Location = New System.Drawing.Point(0, 0)
Me.tgrVencimentoBase.Name = "tgrVencimentoBase"
Me.tgrVencimentoBase.RemoveEmptyRowOnExit = True
Me.tgrVencimentoBase.Size = New System.Drawing.Size(930, 305)
Me.tgrVencimentoBase.TabIndex = 1
'
'picTabs_TabPage1
'
Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
Me.picTabs_TabPage1.Controls.Add(Me.SuTabAssist2)
Me.picTabs_TabPage1.Controls.Add(Me.tgrSubsidio)
Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
Me.picTabs_TabPage1.Size = New System.Drawing.Size(930, 295)
Me.picTabs_TabPage1.TabIndex = 1
Me.picTabs_TabPage1.Text = "Subsídio"
'
'tgrSubsidio
'
Me.tgrSubsidio.AutoRedraw = True
Me.tgrSubsidio.Dock = System.Windows.Forms.DockStyle.Fill
Me.tgrSubsidio.Editable = True
Me.tgrSubsidio.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
Me.tgrSubsidio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.tgrSubsidio.HorzScrollBar = SUControls.SUGridScrollBar.Never
Me.tgrSubsidio.InsertEmptyRowOnEnter = True
Me.tgrSubsidio.KeyPreview = True
SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
SUGridColumn2.Editable = True
SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
SUGridColumn2.LeaveIfEmpty = True
SUGridColumn2.LeaveIfZero = True
SUGridColumn2.Length = 8
SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Never
SUGridColumn2.ValidateWithClick = True
SUGridVListItem7.Data = "Integral"
SUGridVListItem7.Text = "A"
SUGridVListItem8.Data = "Mensal"
SUGridVListItem8.Text = "O"
SUGridColumn2.VList.Add(SUGridVListItem7)
SUGridColumn2.VList.Add(SUGridVListItem8)
SUGridColumn2.VListDefault = 1
SUGridColumn2.VListStyle = 1
SUGridColumn2.VListType = SUControls.SUGridVListType.List
SUGridColumn2.Width = 18
SUGridColumn2.ZeroIsValid = False
SUGridLayout2.Columns.Add(SUGridColumn2)
Me.tgrSubsidio.Layouts.Add(SUGridLayout2)
Me.tgrSubsidio.LineInsertType = SUControls.SUGridLineInsertType.OnEndOfGrid
Me.tgrSubsidio.Location = New System.Drawing.Point(0, 0)
Me.tgrSubsidio.Name = "tgrSubsidio"
Me.tgrSubsidio.RemoveEmptyRowOnExit = True
Me.tgrSubsidio.Size = New System.Drawing.Size(930, 295)
Me.tgrSubsidio.TabIndex = 2
'
'picTabs_TabPage2
'
Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
Me.picTabs_TabPage2.Controls.Add(Me.SuTabAssist3)
Me.picTabs_TabPage2.Controls.Add(Me.tgrProventosMedia)
Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
Me.picTabs_TabPage2.Size = New System.Drawing.Size(930, 295)
Me.picTabs_TabPage2.TabIndex = 2
Me.picTabs_TabPage2.Text = "Proventos pela Média das Remunerações"
'
'tgrProventosMedia
'
Me.tgrProventosMedia.AutoRedraw = True
Me.tgrProventosMedia.Dock = System.Windows.Forms.DockStyle.Fill
Me.tgrProventosMedia.Editable = True
Me.tgrProventosMedia.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
Me.tgrProventosMedia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.tgrProventosMedia.HorzScrollBar = SUControls.SUGridScrollBar.Never
Me.tgrProventosMedia.InsertEmptyRowOnEnter = True
Me.tgrProventosMedia.KeyPreview = True
SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
SUGridColumn3.Editable = True
SUGridColumn3.Header = "Valor Mensal/Integral"
SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
SUGridColumn3.LeaveIfEmpty = True
SUGridColumn3.LeaveIfZero = True
SUGridColumn3.Length = 8
SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Never
SUGridColumn3.ValidateWithClick = True
SUGridVListItem9.Data = "Integral"
SUGridVListItem9.Text = "A"
SUGridVListItem10.Data = "Mensal"
SUGridVListItem10.Text = "O"
SUGridColumn3.VList.Add(SUGridVListItem9)
SUGridColumn3.VList.Add(SUGridVListItem10)
SUGridColumn3.VListDefault = 1
SUGridColumn3.VListStyle = 1
SUGridColumn3.VListType = SUControls.SUGridVListType.List
SUGridColumn3.Width = 20
SUGridColumn3.ZeroIsValid = False
SUGridLayout3.Columns.Add(SUGridColumn3)
Me.tgrProventosMedia.Layouts.Add(SUGridLayout3)
Me.tgrProventosMedia.LineInsertType = SUControls.SUGridLineInsertType.OnEndOfGrid
Me.tgrProventosMedia.Location = New System.Drawing.Point(0, 0)
Me.tgrProventosMedia.Name = "tgrProventosMedia"
Me.tgrProventosMedia.RemoveEmptyRowOnExit = True
Me.tgrProventosMedia.Size = New System.Drawing.Size(930, 295)
Me.tgrProventosMedia.TabIndex = 3
'
'picTabs_TabPage3
'
Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
Me.picTabs_TabPage3.Controls.Add(Me.SuTabAssist4)
Me.picTabs_TabPage3.Controls.Add(Me.tgrComplementoPagamentoPiso)
Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
Me.picTabs_TabPage3.Size = New System.Drawing.Size(930, 295)
Me.picTabs_TabPage3.TabIndex = 3
Me.picTabs_TabPage3.Text = "Complemento para Pagamento de Piso"
'
'tgrComplementoPagamentoPiso
'
Me.tgrComplementoPagamentoPiso.AutoRedraw = True
Me.tgrComplementoPagamentoPiso.Dock = System.Windows.Forms.DockStyle.Fill
Me.tgrComplementoPagamentoPiso.Editable = True
Me.tgrComplementoPagamentoPiso.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
Me.tgrComplementoPagamentoPiso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.tgrComplementoPagamentoPiso.HorzScrollBar = SUControls.SUGridScrollBar.Never
Me.tgrComplementoPagamentoPiso.InsertEmptyRowOnEnter = True
Me.tgrComplementoPagamentoPiso.KeyPreview = True
SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
SUGridColumn4.Editable = True
SUGridColumn4.Header = "Valor Mensal/Integral"
SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
SUGridColumn4.LeaveIfEmpty = True
SUGridColumn4.LeaveIfZero = True
SUGridColumn4.Length = 8
SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Never
SUGridColumn4.ValidateWithClick = True
SUGridVListItem11.Data = "Integral"
SUGridVListItem11.Text = "A"
SUGridVListItem12.Data = "Mensal"
SUGridVListItem12.Text = "O"
SUGridColumn4.VList.Add(SUGridVListItem11)
SUGridColumn4.VList.Add(SUGridVListItem12)
SUGridColumn4.VListDefault = 1
SUGridColumn4.VListStyle = 1
SUGridColumn4.VListType = SUControls.SUGridVListType.List
SUGridColumn4.Width = 20
SUGridColumn4.ZeroIsValid = False
SUGridLayout4.Columns.Add(SUGridColumn4)
Me.tgrComplementoPagamentoPiso.Layouts.Add(SUGridLayout4)
Me.tgrComplementoPagamentoPiso.LineInsertType = SUControls.SUGridLineInsertType.OnEndOfGrid
Me.tgrComplementoPagamentoPiso.Location = New System.Drawing.Point(0, 0)
Me.tgrComplementoPagamentoPiso.Name = "tgrComplementoPagamentoPiso"
Me.tgrComplementoPagamentoPiso.RemoveEmptyRowOnExit = True
Me.tgrComplementoPagamentoPiso.Size = New System.Drawing.Size(930, 295)
Me.tgrComplementoPagamentoPiso.TabIndex = 4
'
'picTabs_TabPage4
'
Me.picTabs_TabPage4.BackColor = System.Drawing.SystemColors.Control
Me.picTabs_TabPage4.Controls.Add(Me.SuTabAssist5)
Me.picTabs_TabPage4.Controls.Add(Me.trgDescontoPrevidenciario)
Me.picTabs_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.picTabs_TabPage4.Location = New System.Drawing.Point(4, 24)
Me.picTabs_TabPage4.Name = "picTabs_TabPage4"
Me.picTabs_TabPage4.Size = New System.Drawing.Size(930, 295)
Me.picTabs_TabPage4.TabIndex = 4
Me.picTabs_TabPage4.Text = "Desconto Previdenciário"
'
'trgDescontoPrevidenciario
'
Me.trgDescontoPrevidenciario.AutoRedraw = True
Me.trgDescontoPrevidenciario.Dock = System.Windows.Forms.DockStyle.Fill
Me.trgDescontoPrevidenciario.Editable = True
Me.trgDescontoPrevidenciario.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
Me.trgDescontoPrevidenciario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.trgDescontoPrevidenciario.HorzScrollBar = SUControls.SUGridScrollBar.Never
Me.trgDescontoPrevidenciario.InsertEmptyRowOnEnter = True
Me.trgDescontoPrevidenciario.KeyPreview = True
SUGridColumn5.Alignment = SUControls.SUGridAlignment.Left
SUGridColumn5.Editable = True
SUGridColumn5.Header = "Valor Mensal/Integral"
SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
SUGridColumn5.LeaveIfEmpty = True
SUGridColumn5.LeaveIfZero = True
SUGridColumn5.Length = 8
SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.Never
SUGridColumn5.ValidateWithClick = True
SUGridVListItem13.Data = "Integral"
SUGridVListItem13.Text = "A"
SUGridVListItem14.Data = "Mensal"
SUGridVListItem14.Text = "O"
SUGridColumn5.VList.Add(SUGridVListItem13)
SUGridColumn5.VList.Add(SUGridVListItem14)
SUGridColumn5.VListDefault = 1
SUGridColumn5.VListStyle = 1
SUGridColumn5.VListType = SUControls.SUGridVListType.List
SUGridColumn5.Width = 20
SUGridColumn5.ZeroIsValid = False
SUGridLayout5.Columns.Add(SUGridColumn5)
Me.trgDescontoPrevidenciario.Layouts.Add(SUGridLayout5)
Me.trgDescontoPrevidenciario.LineInsertType = SUControls.SUGridLineInsertType.OnEndOfGrid
Me.trgDescontoPrevidenciario.Location = New System.Drawing.Point(0, 0)
Me.trgDescontoPrevidenciario.Name = "trgDescontoPrevidenciario"
Me.trgDescontoPrevidenciario.RemoveEmptyRowOnExit = True
Me.trgDescontoPrevidenciario.Size = New System.Drawing.Size(930, 295)
Me.trgDescontoPrevidenciario.TabIndex = 5
'
'picTabs_TabPage5
'
Me.picTabs_TabPage5.BackColor = System.Drawing.SystemColors.Control
Me.picTabs_TabPage5.Controls.Add(Me.SuTabAssist6)
Me.picTabs_TabPage5.Controls.Add(Me.trgBasePrevidencia)
Me.picTabs_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.picTabs_TabPage5.Location = New System.Drawing.Point(4, 24)
Me.picTabs_TabPage5.Name = "picTabs_TabPage5"
Me.picTabs_TabPage5.Size = New System.Drawing.Size(930, 295)
Me.picTabs_TabPage5.TabIndex = 5
Me.picTabs_TabPage5.Text = "Base de Previdência"
'
'trgBasePrevidencia
'
Me.trgBasePrevidencia.AutoRedraw = True
Me.trgBasePrevidencia.Dock = System.Windows.Forms.DockStyle.Fill
Me.trgBasePrevidencia.Editable = True
Me.trgBasePrevidencia.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
Me.trgBasePrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.trgBasePrevidencia.HorzScrollBar = SUControls.SUGridScrollBar.Never
Me.trgBasePrevidencia.InsertEmptyRowOnEnter = True
Me.trgBasePrevidencia.KeyPreview = True
SUGridColumn6.Alignment = SUControls.SUGridAlignment.Left
SUGridColumn6.Editable = True
SUGridColumn6.Header = "Valor Mensal/Integral"
SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
SUGridColumn6.LeaveIfEmpty = True
SUGridColumn6.LeaveIfZero = True
SUGridColumn6.Length = 8
SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.Never
SUGridColumn6.ValidateWithClick = True
SUGridVListItem15.Data = "Integral"
SUGridVListItem15.Text = "A"
SUGridVListItem16.Data = "Mensal"
SUGridVListItem16.Text = "O"
SUGridColumn6.VList.Add(SUGridVListItem15)
SUGridColumn6.VList.Add(SUGridVListItem16)
SUGridColumn6.VListDefault = 1
SUGridColumn6.VListStyle = 1
SUGridColumn6.VListType = SUControls.SUGridVListType.List
SUGridColumn6.Width = 20
SUGridColumn6.ZeroIsValid = False
SUGridLayout6.Columns.Add(SUGridColumn6)
Me.trgBasePrevidencia.Layouts.Add(SUGridLayout6)
Me.trgBasePrevidencia.LineInsertType = SUControls.SUGridLineInsertType.OnEndOfGrid
Me.trgBasePrevidencia.Location = New System.Drawing.Point(0, 0)
Me.trgBasePrevidencia.Name = "trgBasePrevidencia"
Me.trgBasePrevidencia.RemoveEmptyRowOnExit = True
Me.trgBasePrevidencia.Size = New System.Drawing.Size(930, 295)
Me.trgBasePrevidencia.TabIndex = 6
'
'picTabs_TabPage6
'
Me.picTabs_TabPage6.BackColor = System.Drawing.SystemColors.Control
Me.picTabs_TabPage6.Controls.Add(Me.trgBaseIRRF)
Me.picTabs_TabPage6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.picTabs_TabPage6.Location = New System.Drawing.Point(4, 24)
Me.picTabs_TabPage6.Name = "picTabs_TabPage6"
Me.picTabs_TabPage6.Size = New System.Drawing.Size(930, 295)
Me.picTabs_TabPage6.TabIndex = 6
Me.picTabs_TabPage6.Text = "Base de IRRF"
'
'trgBaseIRRF
'
Me.trgBaseIRRF.AutoRedraw = True
Me.trgBaseIRRF.Dock = System.Windows.Forms.DockStyle.Fill
Me.trgBaseIRRF.Editable = True
Me.trgBaseIRRF.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
Me.trgBaseIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.trgBaseIRRF.HorzScrollBar = SUControls.SUGridScrollBar.Never
Me.trgBaseIRRF.KeyPreview = True
SUGridColumn7.Alignment = SUControls.SUGridAlignment.Center
SUGridColumn7.DataType = SUControls.SUGridColumnDataType.Integer
SUGridColumn7.Editable = True
SUGridColumn7.Field = "cdVerba"
SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Center
SUGridColumn7.LeaveIfEmpty = True
SUGridColumn7.LeaveIfZero = True
SUGridColumn7.Length = 0
SUGridColumn7.Mask = "####"
SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.Never
SUGridColumn7.ValidateWithClick = True
SUGridVListItem17.Data = "N"
SUGridVListItem17.Text = "A"
SUGridVListItem18.Data = "O"
SUGridVListItem18.Text = "O"
SUGridVListItem19.Data = "S"
SUGridVListItem19.Text = "S"
SUGridColumn7.VList.Add(SUGridVListItem17)
SUGridColumn7.VList.Add(SUGridVListItem18)
SUGridColumn7.VList.Add(SUGridVListItem19)
SUGridColumn7.VListDefault = 1
SUGridColumn7.VListStyle = 0
SUGridColumn7.Width = 12
SUGridColumn7.ZeroIsValid = False
SUGridLayout7.Columns.Add(SUGridColumn7)
Me.trgBaseIRRF.Layouts.Add(SUGridLayout7)
Me.trgBaseIRRF.LineInsertType = SUControls.SUGridLineInsertType.OnEndOfGrid
Me.trgBaseIRRF.Location = New System.Drawing.Point(0, 0)
Me.trgBaseIRRF.Name = "trgBaseIRRF"
Me.trgBaseIRRF.RemoveEmptyRowOnExit = True
Me.trgBaseIRRF.Size = New System.Drawing.Size(930, 295)
Me.trgBaseIRRF.TabIndex = 7
'
'sbbButtonBar
'
Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
SUButtonBarButton1.AccessKey = "G"
SUButtonBarButton1.Default = True
SUButtonBarButton1.Text = "Grava"
SUButtonBarButton2.AccessKey = "E"
SUButtonBarButton2.CausesValidation = False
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
Me.sbbButtonBar.Size = New System.Drawing.Size(953, 39)
Me.sbbButtonBar.TabIndex = 0
'
'SuTabAssist1
'
Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
Me.SuTabAssist1.Location = New System.Drawing.Point(844, 260)
Me.SuTabAssist1.Name = "SuTabAssist1"
Me.SuTabAssist1.Size = New System.Drawing.Size(57, 13)
Me.SuTabAssist1.TabIndex = 2
Me.SuTabAssist1.TabObject = "picTabs"
Me.SuTabAssist1.TabPage = CType(0, Short)
'
'SuTabAssist2
'
Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
Me.SuTabAssist2.Location = New System.Drawing.Point(852, 264)
Me.SuTabAssist2.Name = "SuTabAssist2"
Me.SuTabAssist2.Size = New System.Drawing.Size(57, 13)
Me.SuTabAssist2.TabIndex = 3
Me.SuTabAssist2.TabObject = "picTabs"
Me.SuTabAssist2.TabPage = CType(1, Short)
'
'SuTabAssist3
'
Me.SuTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
Me.SuTabAssist3.Location = New System.Drawing.Point(859, 269)
Me.SuTabAssist3.Name = "SuTabAssist3"
Me.SuTabAssist3.Size = New System.Drawing.Size(57, 13)
Me.SuTabAssist3.TabIndex = 4
Me.SuTabAssist3.TabObject = "picTabs"
Me.SuTabAssist3.TabPage = CType(2, Short)
'
'SuTabAssist4
'
Me.SuTabAssist4.BackColor = System.Drawing.SystemColors.ControlDark
Me.SuTabAssist4.Location = New System.Drawing.Point(858, 270)
Me.SuTabAssist4.Name = "SuTabAssist4"
Me.SuTabAssist4.Size = New System.Drawing.Size(57, 13)
Me.SuTabAssist4.TabIndex = 5
Me.SuTabAssist4.TabObject = "picTabs"
Me.SuTabAssist4.TabPage = CType(3, Short)
'
'SuTabAssist5
'
Me.SuTabAssist5.BackColor = System.Drawing.SystemColors.ControlDark
Me.SuTabAssist5.Location = New System.Drawing.Point(858, 268)
Me.SuTabAssist5.Name = "SuTabAssist5"
Me.SuTabAssist5.Size = New System.Drawing.Size(57, 13)
Me.SuTabAssist5.TabIndex = 6
Me.SuTabAssist5.TabObject = "picTabs"
Me.SuTabAssist5.TabPage = CType(4, Short)
'
'SuTabAssist6
'
Me.SuTabAssist6.BackColor = System.Drawing.SystemColors.ControlDark
Me.SuTabAssist6.Location = New System.Drawing.Point(854, 268)
Me.SuTabAssist6.Name = "SuTabAssist6"
Me.SuTabAssist6.Size = New System.Drawing.Size(57, 13)
Me.SuTabAssist6.TabIndex = 7
Me.SuTabAssist6.TabObject = "picTabs"
Me.SuTabAssist6.TabPage = CType(5, Short)
'
'frmVerbaSagres
'
Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
Me.CancelButton = Me.sbbButtonBar
Me.ClientSize = New System.Drawing.Size(953, 380)
Me.Controls.Add(Me.sbbButtonBar)
Me.Controls.Add(Me.picTabs)
Me.HelpContextID = 235000
Me.KeyPreview = True
Me.Location = New System.Drawing.Point(116, 64)
Me.MaxButton = False
Me.MDIChild = True
Me.Name = "frmVerbaSagres"
Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
Me.Text = "Verbas"
CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
Me.picTabs.ResumeLayout(False)
Me.picTabs_TabPage0.ResumeLayout(False)
CType(Me.tgrVencimentoBase, System.ComponentModel.ISupportInitialize).EndInit()
Me.picTabs_TabPage1.ResumeLayout(False)
CType(Me.tgrSubsidio, System.ComponentModel.ISupportInitialize).EndInit()
Me.picTabs_TabPage2.ResumeLayout(False)
CType(Me.tgrProventosMedia, System.ComponentModel.ISupportInitialize).EndInit()
Me.picTabs_TabPage3.ResumeLayout(False)
CType(Me.tgrComplementoPagamentoPiso, System.ComponentModel.ISupportInitialize).EndInit()
Me.picTabs_TabPage4.ResumeLayout(False)
CType(Me.trgDescontoPrevidenciario, System.ComponentModel.ISupportInitialize).EndInit()
Me.picTabs_TabPage5.ResumeLayout(False)
CType(Me.trgBasePrevidencia, System.ComponentModel.ISupportInitialize).EndInit()
Me.picTabs_TabPage6.ResumeLayout(False)
CType(Me.trgBaseIRRF, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)

End Sub
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents tgrVencimentoBase As SUControls.SUGrid
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents tgrSubsidio As SUControls.SUGrid
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents tgrProventosMedia As SUControls.SUGrid
    Public WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents tgrComplementoPagamentoPiso As SUControls.SUGrid
    Public WithEvents picTabs_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents trgDescontoPrevidenciario As SUControls.SUGrid
    Public WithEvents picTabs_TabPage5 As System.Windows.Forms.TabPage
    Public WithEvents trgBasePrevidencia As SUControls.SUGrid
    Public WithEvents picTabs_TabPage6 As System.Windows.Forms.TabPage
    Public WithEvents trgBaseIRRF As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist3 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist4 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist5 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist6 As SUControls.SUTabAssist
End Class
