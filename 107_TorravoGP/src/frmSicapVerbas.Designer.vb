Partial Class frmSicapVerbas
	Inherits frmBase
#Region "Código gerado pelo Windows Form Designer"
	'**************************************************************************************************
	'* ATENÇÃO: O PROCEDIMENTO ABAIXO É NECESSÁRIO PARA O WINDOWS FORM DESIGNER.
	'* NÃO ALTERE USANDO O EDITOR DE CÓDIGO.
	'**************************************************************************************************
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()

      Me.components = New System.ComponentModel.Container
      Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
      Dim GridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
      Dim GridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout
      Dim GridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout
      Dim GridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem23 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem24 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem27 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem28 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem29 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout
      Dim GridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem30 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem31 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem32 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem33 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem34 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem35 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem36 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridLayout6 As SUControls.SUGridLayout = New SUControls.SUGridLayout
      Dim GridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem37 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem38 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem39 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem40 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem41 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem42 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem43 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridLayout7 As SUControls.SUGridLayout = New SUControls.SUGridLayout
      Dim GridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem44 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem45 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem46 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem47 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn27 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem48 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridColumn28 As SUControls.SUGridColumn = New SUControls.SUGridColumn
      Dim GridVListItem49 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim GridVListItem50 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
      Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
      Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
      Me.picTabs = New SUControls.SUTab
      Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage
      Me.picRemuneracao = New SUControls.SUPictureBox
      Me.Frame1 = New SUControls.SUFrame
      Me.tgrSalario = New SUControls.SUGrid
      Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage
      Me.picBeneficio = New SUControls.SUPictureBox
      Me.frmEmpAgrupadas = New SUControls.SUFrame
      Me.TgrEncargos = New SUControls.SUGrid
      Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage
      Me.picPessoal = New SUControls.SUPictureBox
      Me.Frame2 = New SUControls.SUFrame
      Me.tgrContribuicao = New SUControls.SUGrid
      Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage
      Me.picPatronal = New SUControls.SUPictureBox
      Me.Frame3 = New SUControls.SUFrame
      Me.tgrBaseCalculo = New SUControls.SUGrid
      Me.picTabs_TabPage4 = New System.Windows.Forms.TabPage
      Me.picBasePatronal = New SUControls.SUPictureBox
      Me.Frame4 = New SUControls.SUFrame
      Me.tgrBaseEncargos = New SUControls.SUGrid
      Me.picTabs_TabPage5 = New System.Windows.Forms.TabPage
      Me.picDevolucaoPreviServPens = New SUControls.SUPictureBox
      Me.Frame5 = New SUControls.SUFrame
      Me.trgDevContServPens = New SUControls.SUGrid
      Me.picTabs_TabPage6 = New System.Windows.Forms.TabPage
      Me.picDifContrib = New SUControls.SUPictureBox
      Me.Frame6 = New SUControls.SUFrame
      Me.trgDifContrib = New SUControls.SUGrid
      Me.sbbButtonBar = New SUControls.SUButtonBar
      CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.picTabs.SuspendLayout()
      Me.picTabs_TabPage0.SuspendLayout()
      CType(Me.picRemuneracao, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.picRemuneracao.SuspendLayout()
      Me.Frame1.SuspendLayout()
      CType(Me.tgrSalario, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.picTabs_TabPage1.SuspendLayout()
      CType(Me.picBeneficio, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.picBeneficio.SuspendLayout()
      Me.frmEmpAgrupadas.SuspendLayout()
      CType(Me.TgrEncargos, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.picTabs_TabPage2.SuspendLayout()
      CType(Me.picPessoal, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.picPessoal.SuspendLayout()
      Me.Frame2.SuspendLayout()
      CType(Me.tgrContribuicao, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.picTabs_TabPage3.SuspendLayout()
      CType(Me.picPatronal, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.picPatronal.SuspendLayout()
      Me.Frame3.SuspendLayout()
      CType(Me.tgrBaseCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.picTabs_TabPage4.SuspendLayout()
      CType(Me.picBasePatronal, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.picBasePatronal.SuspendLayout()
      Me.Frame4.SuspendLayout()
      CType(Me.tgrBaseEncargos, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.picTabs_TabPage5.SuspendLayout()
      CType(Me.picDevolucaoPreviServPens, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.picDevolucaoPreviServPens.SuspendLayout()
      Me.Frame5.SuspendLayout()
      CType(Me.trgDevContServPens, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.picTabs_TabPage6.SuspendLayout()
      CType(Me.picDifContrib, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.picDifContrib.SuspendLayout()
      Me.Frame6.SuspendLayout()
      CType(Me.trgDifContrib, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'picTabs
      '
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
      Me.picTabs.Size = New System.Drawing.Size(649, 301)
      Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
      Me.picTabs.Tab = 0
      Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
      Me.picTabs.TabIndex = 1
      Me.picTabs.TabMaxWidth = 0
      Me.picTabs.TabStop = False
      '
      'picTabs_TabPage0
      '
      Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
      Me.picTabs_TabPage0.Controls.Add(Me.picRemuneracao)
      Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
      Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
      Me.picTabs_TabPage0.Size = New System.Drawing.Size(641, 273)
      Me.picTabs_TabPage0.TabIndex = 0
      Me.picTabs_TabPage0.Text = "Remuneração"
      '
      'picRemuneracao
      '
      Me.picRemuneracao.BackColor = System.Drawing.SystemColors.Control
      Me.picRemuneracao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
      Me.picRemuneracao.Controls.Add(Me.Frame1)
      Me.picRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.picRemuneracao.ForeColor = System.Drawing.SystemColors.Control
      Me.picRemuneracao.HelpContextID = 235410
      Me.picRemuneracao.Location = New System.Drawing.Point(4, 4)
      Me.picRemuneracao.Name = "picRemuneracao"
      Me.picRemuneracao.ScaleHeight = 4257.888!
      Me.picRemuneracao.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
      Me.picRemuneracao.ScaleWidth = 8670.525!
      Me.picRemuneracao.Size = New System.Drawing.Size(574, 266)
      Me.picRemuneracao.TabIndex = 2
      Me.picRemuneracao.TabStop = False
      '
      'Frame1
      '
      Me.Frame1.BackColor = System.Drawing.SystemColors.Control
      Me.Frame1.Controls.Add(Me.tgrSalario)
      Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
      Me.Frame1.Location = New System.Drawing.Point(5, 10)
      Me.Frame1.Name = "Frame1"
      Me.Frame1.Size = New System.Drawing.Size(565, 251)
      Me.Frame1.TabIndex = 3
      Me.Frame1.TabStop = False
      Me.Frame1.Text = "Verbas de Remuneração"
      '
      'tgrSalario
      '
      Me.tgrSalario.AutoRedraw = True
      Me.tgrSalario.Editable = True
      Me.tgrSalario.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
      Me.tgrSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.tgrSalario.HelpContextID = 204000
      Me.tgrSalario.KeyPreview = True
      GridColumn1.Alignment = SUControls.SUGridAlignment.CenterCenter
      GridColumn1.DataType = SUControls.SUGridColumnDataType.CharacterMask
      GridColumn1.Editable = True
      GridColumn1.Field = "cdVerba"
      GridColumn1.Header = "Verba"
      GridColumn1.LeaveIfEmpty = True
      GridColumn1.LeaveIfZero = True
      GridColumn1.Length = 4
      GridColumn1.Mask = "####"
      GridColumn1.Required = True
      GridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem1.Data = "N"
      GridVListItem1.Text = "A"
      GridVListItem2.Data = "O"
      GridVListItem2.Text = "O"
      GridVListItem3.Data = "S"
      GridVListItem3.Text = "S"
      GridColumn1.VList.Add(GridVListItem1)
      GridColumn1.VList.Add(GridVListItem2)
      GridColumn1.VList.Add(GridVListItem3)
      GridColumn1.VListDefault = 1
      GridColumn1.VListStyle = 0
      GridColumn1.Width = 12
      GridColumn1.ZeroIsValid = False
      GridColumn2.Alignment = SUControls.SUGridAlignment.LeftCenter
      GridColumn2.Field = "dsVerba"
      GridColumn2.Header = "Descrição"
      GridColumn2.Length = 0
      GridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem4.Data = "A"
      GridVListItem4.Text = "A"
      GridColumn2.VList.Add(GridVListItem4)
      GridColumn2.VListDefault = 1
      GridColumn2.VListStyle = 0
      GridColumn2.Width = 41
      GridColumn2.ZeroIsValid = False
      GridColumn3.Editable = True
      GridColumn3.Header = "(+/-)"
      GridColumn3.HeaderAlign = SUControls.SUGridAlignment.LeftCenter
      GridColumn3.Length = 1
      GridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem5.Data = "A"
      GridVListItem5.Text = "A"
      GridColumn3.VList.Add(GridVListItem5)
      GridColumn3.VListDefault = 1
      GridColumn3.VListStyle = 0
      GridColumn3.Width = 5
      GridColumn3.ZeroIsValid = False
      GridColumn4.Editable = True
      GridColumn4.Header = "Valor Mensal/Integral"
      GridColumn4.Length = 0
      GridColumn4.Required = True
      GridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem6.Data = "A"
      GridVListItem6.Text = "A"
      GridVListItem7.Data = "O"
      GridVListItem7.Text = "O"
      GridColumn4.VList.Add(GridVListItem6)
      GridColumn4.VList.Add(GridVListItem7)
      GridColumn4.VListDefault = 1
      GridColumn4.VListStyle = 0
      GridColumn4.Width = 26
      GridColumn4.ZeroIsValid = False
      GridLayout1.Columns.Add(GridColumn1)
      GridLayout1.Columns.Add(GridColumn2)
      GridLayout1.Columns.Add(GridColumn3)
      GridLayout1.Columns.Add(GridColumn4)
      Me.tgrSalario.Layouts.Add(GridLayout1)
      Me.tgrSalario.LineInsertType = SUControls.SUGridLineInsertType.BelowCurrent
      Me.tgrSalario.Location = New System.Drawing.Point(15, 20)
      Me.tgrSalario.Name = "tgrSalario"
      Me.tgrSalario.Size = New System.Drawing.Size(533, 214)
      Me.tgrSalario.TabIndex = 4
      '
      'picTabs_TabPage1
      '
      Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
      Me.picTabs_TabPage1.Controls.Add(Me.picBeneficio)
      Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
      Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
      Me.picTabs_TabPage1.Size = New System.Drawing.Size(641, 273)
      Me.picTabs_TabPage1.TabIndex = 1
      Me.picTabs_TabPage1.Text = "picBeneficio"
      '
      'picBeneficio
      '
      Me.picBeneficio.BackColor = System.Drawing.SystemColors.Control
      Me.picBeneficio.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
      Me.picBeneficio.Controls.Add(Me.frmEmpAgrupadas)
      Me.picBeneficio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.picBeneficio.ForeColor = System.Drawing.SystemColors.Control
      Me.picBeneficio.HelpContextID = 235400
      Me.picBeneficio.Location = New System.Drawing.Point(4, 4)
      Me.picBeneficio.Name = "picBeneficio"
      Me.picBeneficio.ScaleHeight = 4257.887!
      Me.picBeneficio.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
      Me.picBeneficio.ScaleWidth = 8670.525!
      Me.picBeneficio.Size = New System.Drawing.Size(574, 266)
      Me.picBeneficio.TabIndex = 5
      Me.picBeneficio.TabStop = False
      '
      'frmEmpAgrupadas
      '
      Me.frmEmpAgrupadas.BackColor = System.Drawing.SystemColors.Control
      Me.frmEmpAgrupadas.Controls.Add(Me.TgrEncargos)
      Me.frmEmpAgrupadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.frmEmpAgrupadas.ForeColor = System.Drawing.SystemColors.ControlText
      Me.frmEmpAgrupadas.Location = New System.Drawing.Point(5, 8)
      Me.frmEmpAgrupadas.Name = "frmEmpAgrupadas"
      Me.frmEmpAgrupadas.Size = New System.Drawing.Size(565, 251)
      Me.frmEmpAgrupadas.TabIndex = 6
      Me.frmEmpAgrupadas.TabStop = False
      Me.frmEmpAgrupadas.Text = "Verbas Encargos"
      '
      'TgrEncargos
      '
      Me.TgrEncargos.AutoRedraw = True
      Me.TgrEncargos.Editable = True
      Me.TgrEncargos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
      Me.TgrEncargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.TgrEncargos.HelpContextID = 204000
      Me.TgrEncargos.KeyPreview = True
      GridColumn5.Alignment = SUControls.SUGridAlignment.CenterCenter
      GridColumn5.DataType = SUControls.SUGridColumnDataType.CharacterMask
      GridColumn5.Editable = True
      GridColumn5.Field = "cdVerba"
      GridColumn5.Header = "Verba"
      GridColumn5.LeaveIfEmpty = True
      GridColumn5.LeaveIfZero = True
      GridColumn5.Length = 4
      GridColumn5.Mask = "####"
      GridColumn5.Required = True
      GridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem8.Data = "N"
      GridVListItem8.Text = "A"
      GridVListItem9.Data = "O"
      GridVListItem9.Text = "O"
      GridVListItem10.Data = "S"
      GridVListItem10.Text = "S"
      GridColumn5.VList.Add(GridVListItem8)
      GridColumn5.VList.Add(GridVListItem9)
      GridColumn5.VList.Add(GridVListItem10)
      GridColumn5.VListDefault = 1
      GridColumn5.VListStyle = 0
      GridColumn5.Width = 12
      GridColumn5.ZeroIsValid = False
      GridColumn6.Alignment = SUControls.SUGridAlignment.LeftCenter
      GridColumn6.Field = "dsVerba"
      GridColumn6.Header = "Descrição"
      GridColumn6.Length = 0
      GridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem11.Data = "A"
      GridVListItem11.Text = "A"
      GridColumn6.VList.Add(GridVListItem11)
      GridColumn6.VListDefault = 1
      GridColumn6.VListStyle = 0
      GridColumn6.Width = 41
      GridColumn6.ZeroIsValid = False
      GridColumn7.Editable = True
      GridColumn7.Header = "(+/-)"
      GridColumn7.HeaderAlign = SUControls.SUGridAlignment.LeftCenter
      GridColumn7.Length = 1
      GridColumn7.Required = True
      GridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem12.Data = "A"
      GridVListItem12.Text = "A"
      GridVListItem13.Data = "O"
      GridVListItem13.Text = "O"
      GridColumn7.VList.Add(GridVListItem12)
      GridColumn7.VList.Add(GridVListItem13)
      GridColumn7.VListDefault = 1
      GridColumn7.VListStyle = 0
      GridColumn7.Width = 5
      GridColumn7.ZeroIsValid = False
      GridColumn8.Editable = True
      GridColumn8.Header = "Valor Mensal/Integral"
      GridColumn8.Length = 0
      GridColumn8.Required = True
      GridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem14.Data = "A"
      GridVListItem14.Text = "O"
      GridVListItem15.Data = "O"
      GridVListItem15.Text = "O"
      GridColumn8.VList.Add(GridVListItem14)
      GridColumn8.VList.Add(GridVListItem15)
      GridColumn8.VListDefault = 1
      GridColumn8.VListStyle = 0
      GridColumn8.Width = 26
      GridColumn8.ZeroIsValid = False
      GridLayout2.Columns.Add(GridColumn5)
      GridLayout2.Columns.Add(GridColumn6)
      GridLayout2.Columns.Add(GridColumn7)
      GridLayout2.Columns.Add(GridColumn8)
      Me.TgrEncargos.Layouts.Add(GridLayout2)
      Me.TgrEncargos.LineInsertType = SUControls.SUGridLineInsertType.BelowCurrent
      Me.TgrEncargos.Location = New System.Drawing.Point(15, 20)
      Me.TgrEncargos.Name = "TgrEncargos"
      Me.TgrEncargos.RemoveEmptyRowOnExit = True
      Me.TgrEncargos.Size = New System.Drawing.Size(533, 232)
      Me.TgrEncargos.TabIndex = 7
      '
      'picTabs_TabPage2
      '
      Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
      Me.picTabs_TabPage2.Controls.Add(Me.picPessoal)
      Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
      Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
      Me.picTabs_TabPage2.Size = New System.Drawing.Size(641, 273)
      Me.picTabs_TabPage2.TabIndex = 2
      Me.picTabs_TabPage2.Text = "picPessoal"
      '
      'picPessoal
      '
      Me.picPessoal.BackColor = System.Drawing.SystemColors.Control
      Me.picPessoal.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
      Me.picPessoal.Controls.Add(Me.Frame2)
      Me.picPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.picPessoal.ForeColor = System.Drawing.SystemColors.Control
      Me.picPessoal.HelpContextID = 235420
      Me.picPessoal.Location = New System.Drawing.Point(4, 4)
      Me.picPessoal.Name = "picPessoal"
      Me.picPessoal.ScaleHeight = 4257.888!
      Me.picPessoal.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
      Me.picPessoal.ScaleWidth = 8670.525!
      Me.picPessoal.Size = New System.Drawing.Size(574, 266)
      Me.picPessoal.TabIndex = 8
      Me.picPessoal.TabStop = False
      '
      'Frame2
      '
      Me.Frame2.BackColor = System.Drawing.SystemColors.Control
      Me.Frame2.Controls.Add(Me.tgrContribuicao)
      Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
      Me.Frame2.Location = New System.Drawing.Point(5, 8)
      Me.Frame2.Name = "Frame2"
      Me.Frame2.Size = New System.Drawing.Size(565, 251)
      Me.Frame2.TabIndex = 9
      Me.Frame2.TabStop = False
      Me.Frame2.Text = "Verbas Contribuição"
      '
      'tgrContribuicao
      '
      Me.tgrContribuicao.AutoRedraw = True
      Me.tgrContribuicao.Editable = True
      Me.tgrContribuicao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
      Me.tgrContribuicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.tgrContribuicao.HelpContextID = 204000
      Me.tgrContribuicao.KeyPreview = True
      GridColumn9.Alignment = SUControls.SUGridAlignment.CenterCenter
      GridColumn9.DataType = SUControls.SUGridColumnDataType.CharacterMask
      GridColumn9.Editable = True
      GridColumn9.Field = "cdVerba"
      GridColumn9.Header = "Verba"
      GridColumn9.LeaveIfEmpty = True
      GridColumn9.LeaveIfZero = True
      GridColumn9.Length = 4
      GridColumn9.Mask = "####"
      GridColumn9.Required = True
      GridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem16.Data = "N"
      GridVListItem16.Text = "A"
      GridVListItem17.Data = "O"
      GridVListItem17.Text = "O"
      GridVListItem18.Data = "S"
      GridVListItem18.Text = "S"
      GridColumn9.VList.Add(GridVListItem16)
      GridColumn9.VList.Add(GridVListItem17)
      GridColumn9.VList.Add(GridVListItem18)
      GridColumn9.VListDefault = 1
      GridColumn9.VListStyle = 0
      GridColumn9.Width = 12
      GridColumn9.ZeroIsValid = False
      GridColumn10.Alignment = SUControls.SUGridAlignment.LeftCenter
      GridColumn10.Field = "dsVerba"
      GridColumn10.Header = "Descrição"
      GridColumn10.Length = 0
      GridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem19.Data = "A"
      GridVListItem19.Text = "A"
      GridColumn10.VList.Add(GridVListItem19)
      GridColumn10.VListDefault = 1
      GridColumn10.VListStyle = 0
      GridColumn10.Width = 41
      GridColumn10.ZeroIsValid = False
      GridColumn11.Editable = True
      GridColumn11.Header = "(+/-)"
      GridColumn11.HeaderAlign = SUControls.SUGridAlignment.LeftCenter
      GridColumn11.Length = 1
      GridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem20.Data = "A"
      GridVListItem20.Text = "A"
      GridColumn11.VList.Add(GridVListItem20)
      GridColumn11.VListDefault = 1
      GridColumn11.VListStyle = 0
      GridColumn11.Width = 5
      GridColumn11.ZeroIsValid = False
      GridColumn12.Editable = True
      GridColumn12.Header = "Valor Mensal/Integral"
      GridColumn12.Length = 0
      GridColumn12.Required = True
      GridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem21.Data = "A"
      GridVListItem21.Text = "A"
      GridVListItem22.Data = "O"
      GridVListItem22.Text = "O"
      GridColumn12.VList.Add(GridVListItem21)
      GridColumn12.VList.Add(GridVListItem22)
      GridColumn12.VListDefault = 1
      GridColumn12.VListStyle = 0
      GridColumn12.Width = 26
      GridColumn12.ZeroIsValid = False
      GridLayout3.Columns.Add(GridColumn9)
      GridLayout3.Columns.Add(GridColumn10)
      GridLayout3.Columns.Add(GridColumn11)
      GridLayout3.Columns.Add(GridColumn12)
      Me.tgrContribuicao.Layouts.Add(GridLayout3)
      Me.tgrContribuicao.LineInsertType = SUControls.SUGridLineInsertType.BelowCurrent
      Me.tgrContribuicao.Location = New System.Drawing.Point(15, 20)
      Me.tgrContribuicao.Name = "tgrContribuicao"
      Me.tgrContribuicao.RemoveEmptyRowOnExit = True
      Me.tgrContribuicao.Size = New System.Drawing.Size(533, 232)
      Me.tgrContribuicao.TabIndex = 10
      '
      'picTabs_TabPage3
      '
      Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
      Me.picTabs_TabPage3.Controls.Add(Me.picPatronal)
      Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
      Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
      Me.picTabs_TabPage3.Size = New System.Drawing.Size(641, 273)
      Me.picTabs_TabPage3.TabIndex = 3
      Me.picTabs_TabPage3.Text = "picPatronal"
      '
      'picPatronal
      '
      Me.picPatronal.BackColor = System.Drawing.SystemColors.Control
      Me.picPatronal.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
      Me.picPatronal.Controls.Add(Me.Frame3)
      Me.picPatronal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.picPatronal.ForeColor = System.Drawing.SystemColors.Control
      Me.picPatronal.HelpContextID = 235430
      Me.picPatronal.Location = New System.Drawing.Point(4, 4)
      Me.picPatronal.Name = "picPatronal"
      Me.picPatronal.ScaleHeight = 4257.888!
      Me.picPatronal.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
      Me.picPatronal.ScaleWidth = 8670.525!
      Me.picPatronal.Size = New System.Drawing.Size(574, 266)
      Me.picPatronal.TabIndex = 11
      Me.picPatronal.TabStop = False
      '
      'Frame3
      '
      Me.Frame3.BackColor = System.Drawing.SystemColors.Control
      Me.Frame3.Controls.Add(Me.tgrBaseCalculo)
      Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
      Me.Frame3.Location = New System.Drawing.Point(5, 10)
      Me.Frame3.Name = "Frame3"
      Me.Frame3.Size = New System.Drawing.Size(565, 251)
      Me.Frame3.TabIndex = 12
      Me.Frame3.TabStop = False
      Me.Frame3.Text = "Verbas Base Cálculo"
      '
      'tgrBaseCalculo
      '
      Me.tgrBaseCalculo.AutoRedraw = True
      Me.tgrBaseCalculo.Editable = True
      Me.tgrBaseCalculo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
      Me.tgrBaseCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.tgrBaseCalculo.HelpContextID = 204000
      Me.tgrBaseCalculo.KeyPreview = True
      GridColumn13.Alignment = SUControls.SUGridAlignment.CenterCenter
      GridColumn13.DataType = SUControls.SUGridColumnDataType.CharacterMask
      GridColumn13.Editable = True
      GridColumn13.Field = "cdVerba"
      GridColumn13.Header = "Verba"
      GridColumn13.LeaveIfEmpty = True
      GridColumn13.LeaveIfZero = True
      GridColumn13.Length = 4
      GridColumn13.Mask = "####"
      GridColumn13.Required = True
      GridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem23.Data = "N"
      GridVListItem23.Text = "A"
      GridVListItem24.Data = "O"
      GridVListItem24.Text = "O"
      GridVListItem25.Data = "S"
      GridVListItem25.Text = "S"
      GridColumn13.VList.Add(GridVListItem23)
      GridColumn13.VList.Add(GridVListItem24)
      GridColumn13.VList.Add(GridVListItem25)
      GridColumn13.VListDefault = 1
      GridColumn13.VListStyle = 0
      GridColumn13.Width = 12
      GridColumn13.ZeroIsValid = False
      GridColumn14.Alignment = SUControls.SUGridAlignment.LeftCenter
      GridColumn14.Field = "dsVerba"
      GridColumn14.Header = "Descrição"
      GridColumn14.Length = 0
      GridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem26.Data = "A"
      GridVListItem26.Text = "A"
      GridColumn14.VList.Add(GridVListItem26)
      GridColumn14.VListDefault = 1
      GridColumn14.VListStyle = 0
      GridColumn14.Width = 41
      GridColumn14.ZeroIsValid = False
      GridColumn15.Editable = True
      GridColumn15.Header = "(+/-)"
      GridColumn15.HeaderAlign = SUControls.SUGridAlignment.LeftCenter
      GridColumn15.Length = 1
      GridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem27.Data = "A"
      GridVListItem27.Text = "A"
      GridColumn15.VList.Add(GridVListItem27)
      GridColumn15.VListDefault = 1
      GridColumn15.VListStyle = 0
      GridColumn15.Width = 5
      GridColumn15.ZeroIsValid = False
      GridColumn16.Editable = True
      GridColumn16.Header = "Valor Mensal/Integral"
      GridColumn16.Length = 0
      GridColumn16.Required = True
      GridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem28.Data = "A"
      GridVListItem28.Text = "A"
      GridVListItem29.Data = "O"
      GridVListItem29.Text = "O"
      GridColumn16.VList.Add(GridVListItem28)
      GridColumn16.VList.Add(GridVListItem29)
      GridColumn16.VListDefault = 1
      GridColumn16.VListStyle = 0
      GridColumn16.Width = 26
      GridColumn16.ZeroIsValid = False
      GridLayout4.Columns.Add(GridColumn13)
      GridLayout4.Columns.Add(GridColumn14)
      GridLayout4.Columns.Add(GridColumn15)
      GridLayout4.Columns.Add(GridColumn16)
      Me.tgrBaseCalculo.Layouts.Add(GridLayout4)
      Me.tgrBaseCalculo.LineInsertType = SUControls.SUGridLineInsertType.BelowCurrent
      Me.tgrBaseCalculo.Location = New System.Drawing.Point(15, 20)
      Me.tgrBaseCalculo.Name = "tgrBaseCalculo"
      Me.tgrBaseCalculo.RemoveEmptyRowOnExit = True
      Me.tgrBaseCalculo.Size = New System.Drawing.Size(533, 232)
      Me.tgrBaseCalculo.TabIndex = 13
      '
      'picTabs_TabPage4
      '
      Me.picTabs_TabPage4.BackColor = System.Drawing.SystemColors.Control
      Me.picTabs_TabPage4.Controls.Add(Me.picBasePatronal)
      Me.picTabs_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.picTabs_TabPage4.Location = New System.Drawing.Point(4, 24)
      Me.picTabs_TabPage4.Name = "picTabs_TabPage4"
      Me.picTabs_TabPage4.Size = New System.Drawing.Size(641, 273)
      Me.picTabs_TabPage4.TabIndex = 4
      Me.picTabs_TabPage4.Text = "picBasePatronal"
      '
      'picBasePatronal
      '
      Me.picBasePatronal.BackColor = System.Drawing.SystemColors.Control
      Me.picBasePatronal.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
      Me.picBasePatronal.Controls.Add(Me.Frame4)
      Me.picBasePatronal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.picBasePatronal.ForeColor = System.Drawing.SystemColors.Control
      Me.picBasePatronal.HelpContextID = 235430
      Me.picBasePatronal.Location = New System.Drawing.Point(4, 4)
      Me.picBasePatronal.Name = "picBasePatronal"
      Me.picBasePatronal.ScaleHeight = 4257.888!
      Me.picBasePatronal.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
      Me.picBasePatronal.ScaleWidth = 8670.525!
      Me.picBasePatronal.Size = New System.Drawing.Size(574, 266)
      Me.picBasePatronal.TabIndex = 14
      Me.picBasePatronal.TabStop = False
      '
      'Frame4
      '
      Me.Frame4.BackColor = System.Drawing.SystemColors.Control
      Me.Frame4.Controls.Add(Me.tgrBaseEncargos)
      Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
      Me.Frame4.Location = New System.Drawing.Point(5, 10)
      Me.Frame4.Name = "Frame4"
      Me.Frame4.Size = New System.Drawing.Size(565, 251)
      Me.Frame4.TabIndex = 15
      Me.Frame4.TabStop = False
      Me.Frame4.Text = "Base Encargos"
      '
      'tgrBaseEncargos
      '
      Me.tgrBaseEncargos.AutoRedraw = True
      Me.tgrBaseEncargos.Editable = True
      Me.tgrBaseEncargos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
      Me.tgrBaseEncargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.tgrBaseEncargos.HelpContextID = 204000
      Me.tgrBaseEncargos.KeyPreview = True
      GridColumn17.Alignment = SUControls.SUGridAlignment.CenterCenter
      GridColumn17.DataType = SUControls.SUGridColumnDataType.CharacterMask
      GridColumn17.Editable = True
      GridColumn17.Field = "cdVerba"
      GridColumn17.Header = "Verba"
      GridColumn17.LeaveIfEmpty = True
      GridColumn17.LeaveIfZero = True
      GridColumn17.Length = 4
      GridColumn17.Mask = "####"
      GridColumn17.Required = True
      GridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem30.Data = "N"
      GridVListItem30.Text = "A"
      GridVListItem31.Data = "O"
      GridVListItem31.Text = "O"
      GridVListItem32.Data = "S"
      GridVListItem32.Text = "S"
      GridColumn17.VList.Add(GridVListItem30)
      GridColumn17.VList.Add(GridVListItem31)
      GridColumn17.VList.Add(GridVListItem32)
      GridColumn17.VListDefault = 1
      GridColumn17.VListStyle = 0
      GridColumn17.Width = 12
      GridColumn17.ZeroIsValid = False
      GridColumn18.Alignment = SUControls.SUGridAlignment.LeftCenter
      GridColumn18.Field = "dsVerba"
      GridColumn18.Header = "Descrição"
      GridColumn18.Length = 0
      GridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem33.Data = "A"
      GridVListItem33.Text = "A"
      GridColumn18.VList.Add(GridVListItem33)
      GridColumn18.VListDefault = 1
      GridColumn18.VListStyle = 0
      GridColumn18.Width = 41
      GridColumn18.ZeroIsValid = False
      GridColumn19.Editable = True
      GridColumn19.Header = "(+/-)"
      GridColumn19.HeaderAlign = SUControls.SUGridAlignment.LeftCenter
      GridColumn19.Length = 1
      GridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem34.Data = "A"
      GridVListItem34.Text = "A"
      GridColumn19.VList.Add(GridVListItem34)
      GridColumn19.VListDefault = 1
      GridColumn19.VListStyle = 0
      GridColumn19.Width = 5
      GridColumn19.ZeroIsValid = False
      GridColumn20.Editable = True
      GridColumn20.Header = "Valor Mensal/Integral"
      GridColumn20.Length = 0
      GridColumn20.Required = True
      GridColumn20.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem35.Data = "A"
      GridVListItem35.Text = "A"
      GridVListItem36.Data = "O"
      GridVListItem36.Text = "O"
      GridColumn20.VList.Add(GridVListItem35)
      GridColumn20.VList.Add(GridVListItem36)
      GridColumn20.VListDefault = 1
      GridColumn20.VListStyle = 0
      GridColumn20.Width = 26
      GridColumn20.ZeroIsValid = False
      GridLayout5.Columns.Add(GridColumn17)
      GridLayout5.Columns.Add(GridColumn18)
      GridLayout5.Columns.Add(GridColumn19)
      GridLayout5.Columns.Add(GridColumn20)
      Me.tgrBaseEncargos.Layouts.Add(GridLayout5)
      Me.tgrBaseEncargos.LineInsertType = SUControls.SUGridLineInsertType.BelowCurrent
      Me.tgrBaseEncargos.Location = New System.Drawing.Point(15, 20)
      Me.tgrBaseEncargos.Name = "tgrBaseEncargos"
      Me.tgrBaseEncargos.RemoveEmptyRowOnExit = True
      Me.tgrBaseEncargos.Size = New System.Drawing.Size(533, 232)
      Me.tgrBaseEncargos.TabIndex = 16
      '
      'picTabs_TabPage5
      '
      Me.picTabs_TabPage5.BackColor = System.Drawing.SystemColors.Control
      Me.picTabs_TabPage5.Controls.Add(Me.picDevolucaoPreviServPens)
      Me.picTabs_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.picTabs_TabPage5.Location = New System.Drawing.Point(4, 24)
      Me.picTabs_TabPage5.Name = "picTabs_TabPage5"
      Me.picTabs_TabPage5.Size = New System.Drawing.Size(641, 273)
      Me.picTabs_TabPage5.TabIndex = 5
      Me.picTabs_TabPage5.Text = "picDevolucaoPreviServPens"
      '
      'picDevolucaoPreviServPens
      '
      Me.picDevolucaoPreviServPens.BackColor = System.Drawing.SystemColors.Control
      Me.picDevolucaoPreviServPens.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
      Me.picDevolucaoPreviServPens.Controls.Add(Me.Frame5)
      Me.picDevolucaoPreviServPens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.picDevolucaoPreviServPens.ForeColor = System.Drawing.SystemColors.Control
      Me.picDevolucaoPreviServPens.HelpContextID = 235430
      Me.picDevolucaoPreviServPens.Location = New System.Drawing.Point(4, 4)
      Me.picDevolucaoPreviServPens.Name = "picDevolucaoPreviServPens"
      Me.picDevolucaoPreviServPens.ScaleHeight = 4257.888!
      Me.picDevolucaoPreviServPens.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
      Me.picDevolucaoPreviServPens.ScaleWidth = 8670.525!
      Me.picDevolucaoPreviServPens.Size = New System.Drawing.Size(574, 266)
      Me.picDevolucaoPreviServPens.TabIndex = 17
      Me.picDevolucaoPreviServPens.TabStop = False
      '
      'Frame5
      '
      Me.Frame5.BackColor = System.Drawing.SystemColors.Control
      Me.Frame5.Controls.Add(Me.trgDevContServPens)
      Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
      Me.Frame5.Location = New System.Drawing.Point(5, 8)
      Me.Frame5.Name = "Frame5"
      Me.Frame5.Size = New System.Drawing.Size(565, 251)
      Me.Frame5.TabIndex = 18
      Me.Frame5.TabStop = False
      Me.Frame5.Text = "Valor da Devolução da Contribuição"
      '
      'trgDevContServPens
      '
      Me.trgDevContServPens.AutoRedraw = True
      Me.trgDevContServPens.Editable = True
      Me.trgDevContServPens.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
      Me.trgDevContServPens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.trgDevContServPens.HelpContextID = 204000
      Me.trgDevContServPens.KeyPreview = True
      GridColumn21.Alignment = SUControls.SUGridAlignment.CenterCenter
      GridColumn21.DataType = SUControls.SUGridColumnDataType.CharacterMask
      GridColumn21.Editable = True
      GridColumn21.Field = "cdVerba"
      GridColumn21.Header = "Verba"
      GridColumn21.LeaveIfEmpty = True
      GridColumn21.LeaveIfZero = True
      GridColumn21.Length = 4
      GridColumn21.Mask = "####"
      GridColumn21.Required = True
      GridColumn21.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem37.Data = "N"
      GridVListItem37.Text = "A"
      GridVListItem38.Data = "O"
      GridVListItem38.Text = "O"
      GridVListItem39.Data = "S"
      GridVListItem39.Text = "S"
      GridColumn21.VList.Add(GridVListItem37)
      GridColumn21.VList.Add(GridVListItem38)
      GridColumn21.VList.Add(GridVListItem39)
      GridColumn21.VListDefault = 1
      GridColumn21.VListStyle = 0
      GridColumn21.Width = 12
      GridColumn21.ZeroIsValid = False
      GridColumn22.Alignment = SUControls.SUGridAlignment.LeftCenter
      GridColumn22.Field = "dsVerba"
      GridColumn22.Header = "Descrição"
      GridColumn22.Length = 0
      GridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem40.Data = "A"
      GridVListItem40.Text = "A"
      GridColumn22.VList.Add(GridVListItem40)
      GridColumn22.VListDefault = 1
      GridColumn22.VListStyle = 0
      GridColumn22.Width = 41
      GridColumn22.ZeroIsValid = False
      GridColumn23.Editable = True
      GridColumn23.Header = "(+/-)"
      GridColumn23.HeaderAlign = SUControls.SUGridAlignment.LeftCenter
      GridColumn23.Length = 1
      GridColumn23.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem41.Data = "A"
      GridVListItem41.Text = "A"
      GridColumn23.VList.Add(GridVListItem41)
      GridColumn23.VListDefault = 1
      GridColumn23.VListStyle = 0
      GridColumn23.Width = 5
      GridColumn23.ZeroIsValid = False
      GridColumn24.Editable = True
      GridColumn24.Header = "Valor Mensal/Integral"
      GridColumn24.Length = 0
      GridColumn24.Required = True
      GridColumn24.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem42.Data = "A"
      GridVListItem42.Text = "A"
      GridVListItem43.Data = "O"
      GridVListItem43.Text = "O"
      GridColumn24.VList.Add(GridVListItem42)
      GridColumn24.VList.Add(GridVListItem43)
      GridColumn24.VListDefault = 1
      GridColumn24.VListStyle = 0
      GridColumn24.Width = 26
      GridColumn24.ZeroIsValid = False
      GridLayout6.Columns.Add(GridColumn21)
      GridLayout6.Columns.Add(GridColumn22)
      GridLayout6.Columns.Add(GridColumn23)
      GridLayout6.Columns.Add(GridColumn24)
      Me.trgDevContServPens.Layouts.Add(GridLayout6)
      Me.trgDevContServPens.LineInsertType = SUControls.SUGridLineInsertType.BelowCurrent
      Me.trgDevContServPens.Location = New System.Drawing.Point(15, 24)
      Me.trgDevContServPens.Name = "trgDevContServPens"
      Me.trgDevContServPens.RemoveEmptyRowOnExit = True
      Me.trgDevContServPens.Size = New System.Drawing.Size(533, 232)
      Me.trgDevContServPens.TabIndex = 19
      '
      'picTabs_TabPage6
      '
      Me.picTabs_TabPage6.BackColor = System.Drawing.SystemColors.Control
      Me.picTabs_TabPage6.Controls.Add(Me.picDifContrib)
      Me.picTabs_TabPage6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.picTabs_TabPage6.Location = New System.Drawing.Point(4, 24)
      Me.picTabs_TabPage6.Name = "picTabs_TabPage6"
      Me.picTabs_TabPage6.Size = New System.Drawing.Size(641, 273)
      Me.picTabs_TabPage6.TabIndex = 6
      Me.picTabs_TabPage6.Text = "picDifContrib"
      '
      'picDifContrib
      '
      Me.picDifContrib.BackColor = System.Drawing.SystemColors.Control
      Me.picDifContrib.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
      Me.picDifContrib.Controls.Add(Me.Frame6)
      Me.picDifContrib.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.picDifContrib.ForeColor = System.Drawing.SystemColors.Control
      Me.picDifContrib.HelpContextID = 235430
      Me.picDifContrib.Location = New System.Drawing.Point(4, 4)
      Me.picDifContrib.Name = "picDifContrib"
      Me.picDifContrib.ScaleHeight = 4257.888!
      Me.picDifContrib.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
      Me.picDifContrib.ScaleWidth = 8670.525!
      Me.picDifContrib.Size = New System.Drawing.Size(574, 266)
      Me.picDifContrib.TabIndex = 20
      Me.picDifContrib.TabStop = False
      '
      'Frame6
      '
      Me.Frame6.BackColor = System.Drawing.SystemColors.Control
      Me.Frame6.Controls.Add(Me.trgDifContrib)
      Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
      Me.Frame6.Location = New System.Drawing.Point(5, 8)
      Me.Frame6.Name = "Frame6"
      Me.Frame6.Size = New System.Drawing.Size(565, 251)
      Me.Frame6.TabIndex = 21
      Me.Frame6.TabStop = False
      Me.Frame6.Text = "Valor da Diferença de Contribuição"
      '
      'trgDifContrib
      '
      Me.trgDifContrib.AutoRedraw = True
      Me.trgDifContrib.Editable = True
      Me.trgDifContrib.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
      Me.trgDifContrib.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.trgDifContrib.HelpContextID = 204000
      Me.trgDifContrib.KeyPreview = True
      GridColumn25.Alignment = SUControls.SUGridAlignment.CenterCenter
      GridColumn25.DataType = SUControls.SUGridColumnDataType.CharacterMask
      GridColumn25.Editable = True
      GridColumn25.Field = "cdVerba"
      GridColumn25.Header = "Verba"
      GridColumn25.LeaveIfEmpty = True
      GridColumn25.LeaveIfZero = True
      GridColumn25.Length = 4
      GridColumn25.Mask = "####"
      GridColumn25.Required = True
      GridColumn25.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem44.Data = "N"
      GridVListItem44.Text = "A"
      GridVListItem45.Data = "O"
      GridVListItem45.Text = "O"
      GridVListItem46.Data = "S"
      GridVListItem46.Text = "S"
      GridColumn25.VList.Add(GridVListItem44)
      GridColumn25.VList.Add(GridVListItem45)
      GridColumn25.VList.Add(GridVListItem46)
      GridColumn25.VListDefault = 1
      GridColumn25.VListStyle = 0
      GridColumn25.Width = 12
      GridColumn25.ZeroIsValid = False
      GridColumn26.Alignment = SUControls.SUGridAlignment.LeftCenter
      GridColumn26.Field = "dsVerba"
      GridColumn26.Header = "Descrição"
      GridColumn26.Length = 0
      GridColumn26.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem47.Data = "A"
      GridVListItem47.Text = "A"
      GridColumn26.VList.Add(GridVListItem47)
      GridColumn26.VListDefault = 1
      GridColumn26.VListStyle = 0
      GridColumn26.Width = 41
      GridColumn26.ZeroIsValid = False
      GridColumn27.Editable = True
      GridColumn27.Header = "(+/-)"
      GridColumn27.HeaderAlign = SUControls.SUGridAlignment.LeftCenter
      GridColumn27.Length = 1
      GridColumn27.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem48.Data = "A"
      GridVListItem48.Text = "A"
      GridColumn27.VList.Add(GridVListItem48)
      GridColumn27.VListDefault = 1
      GridColumn27.VListStyle = 0
      GridColumn27.Width = 5
      GridColumn27.ZeroIsValid = False
      GridColumn28.Editable = True
      GridColumn28.Header = "Valor Mensal/Integral"
      GridColumn28.Length = 0
      GridColumn28.Required = True
      GridColumn28.Scrollbar = SUControls.SUGridScrollBar.None
      GridVListItem49.Data = "A"
      GridVListItem49.Text = "A"
      GridVListItem50.Data = "O"
      GridVListItem50.Text = "O"
      GridColumn28.VList.Add(GridVListItem49)
      GridColumn28.VList.Add(GridVListItem50)
      GridColumn28.VListDefault = 1
      GridColumn28.VListStyle = 0
      GridColumn28.Width = 26
      GridColumn28.ZeroIsValid = False
      GridLayout7.Columns.Add(GridColumn25)
      GridLayout7.Columns.Add(GridColumn26)
      GridLayout7.Columns.Add(GridColumn27)
      GridLayout7.Columns.Add(GridColumn28)
      Me.trgDifContrib.Layouts.Add(GridLayout7)
      Me.trgDifContrib.LineInsertType = SUControls.SUGridLineInsertType.BelowCurrent
      Me.trgDifContrib.Location = New System.Drawing.Point(15, 24)
      Me.trgDifContrib.Name = "trgDifContrib"
      Me.trgDifContrib.RemoveEmptyRowOnExit = True
      Me.trgDifContrib.Size = New System.Drawing.Size(533, 232)
      Me.trgDifContrib.TabIndex = 22
      '
      'sbbButtonBar
      '
      Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
      Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
      SUButtonBarButton1.AccessKey = "G"
      SUButtonBarButton1.Default = True
      SUButtonBarButton1.Enabled = False
      SUButtonBarButton1.Text = "Grava"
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
      Me.sbbButtonBar.Size = New System.Drawing.Size(662, 39)
      Me.sbbButtonBar.TabIndex = 0
      '
      'frmSicapVerbas
      '
      Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
      Me.CancelButton = Me.sbbButtonBar
      Me.ClientSize = New System.Drawing.Size(662, 345)
      Me.Controls.Add(Me.sbbButtonBar)
      Me.Controls.Add(Me.picTabs)
      Me.HelpContextID = 235000
      Me.KeyPreview = True
      Me.Location = New System.Drawing.Point(27, 147)
      Me.MaxButton = False
      Me.MDIChild = True
      Me.Name = "frmSicapVerbas"
      Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
      Me.Text = "Verbas"
      CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
      Me.picTabs.ResumeLayout(False)
      Me.picTabs_TabPage0.ResumeLayout(False)
      CType(Me.picRemuneracao, System.ComponentModel.ISupportInitialize).EndInit()
      Me.picRemuneracao.ResumeLayout(False)
      Me.Frame1.ResumeLayout(False)
      CType(Me.tgrSalario, System.ComponentModel.ISupportInitialize).EndInit()
      Me.picTabs_TabPage1.ResumeLayout(False)
      CType(Me.picBeneficio, System.ComponentModel.ISupportInitialize).EndInit()
      Me.picBeneficio.ResumeLayout(False)
      Me.frmEmpAgrupadas.ResumeLayout(False)
      CType(Me.TgrEncargos, System.ComponentModel.ISupportInitialize).EndInit()
      Me.picTabs_TabPage2.ResumeLayout(False)
      CType(Me.picPessoal, System.ComponentModel.ISupportInitialize).EndInit()
      Me.picPessoal.ResumeLayout(False)
      Me.Frame2.ResumeLayout(False)
      CType(Me.tgrContribuicao, System.ComponentModel.ISupportInitialize).EndInit()
      Me.picTabs_TabPage3.ResumeLayout(False)
      CType(Me.picPatronal, System.ComponentModel.ISupportInitialize).EndInit()
      Me.picPatronal.ResumeLayout(False)
      Me.Frame3.ResumeLayout(False)
      CType(Me.tgrBaseCalculo, System.ComponentModel.ISupportInitialize).EndInit()
      Me.picTabs_TabPage4.ResumeLayout(False)
      CType(Me.picBasePatronal, System.ComponentModel.ISupportInitialize).EndInit()
      Me.picBasePatronal.ResumeLayout(False)
      Me.Frame4.ResumeLayout(False)
      CType(Me.tgrBaseEncargos, System.ComponentModel.ISupportInitialize).EndInit()
      Me.picTabs_TabPage5.ResumeLayout(False)
      CType(Me.picDevolucaoPreviServPens, System.ComponentModel.ISupportInitialize).EndInit()
      Me.picDevolucaoPreviServPens.ResumeLayout(False)
      Me.Frame5.ResumeLayout(False)
      CType(Me.trgDevContServPens, System.ComponentModel.ISupportInitialize).EndInit()
      Me.picTabs_TabPage6.ResumeLayout(False)
      CType(Me.picDifContrib, System.ComponentModel.ISupportInitialize).EndInit()
      Me.picDifContrib.ResumeLayout(False)
      Me.Frame6.ResumeLayout(False)
      CType(Me.trgDifContrib, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

   End Sub
#End Region
End Class
