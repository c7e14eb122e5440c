Partial Friend Class frmSiprevVerbas
    Inherits frmBase
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem10 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem23 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem24 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem27 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem28 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem29 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem30 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem31 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem32 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem33 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem34 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout6 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem35 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem36 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem37 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem38 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem39 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn27 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem40 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem41 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout7 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn28 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem42 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem43 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem44 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn29 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem45 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn30 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem46 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn31 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem47 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem48 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout8 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn32 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout9 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn33 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem49 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem50 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem51 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn34 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem52 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn35 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem53 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn36 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem54 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem55 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout10 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn37 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem56 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem57 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem58 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn38 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem59 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn39 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem60 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn40 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem61 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem62 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout11 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn41 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem63 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem64 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem65 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn42 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem66 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn43 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem67 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn44 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem68 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem69 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout12 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn45 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem70 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem71 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem72 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn46 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem73 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn47 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem74 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn48 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem75 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem76 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout13 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn49 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem77 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem78 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem79 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn50 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem80 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn51 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem81 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn52 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem82 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem83 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picRemuneracao = New SUControls.SUPictureBox()
        Me.Frame1 = New SUControls.SUFrame()
        Me.tgrRemuneracao = New SUControls.SUGrid()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picBeneficio = New SUControls.SUPictureBox()
        Me.frmEmpAgrupadas = New SUControls.SUFrame()
        Me.TgrBeneficio = New SUControls.SUGrid()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.picPessoal = New SUControls.SUPictureBox()
        Me.Frame2 = New SUControls.SUFrame()
        Me.tgrPessoal = New SUControls.SUGrid()
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage()
        Me.picPatronal = New SUControls.SUPictureBox()
        Me.Frame3 = New SUControls.SUFrame()
        Me.tgrPatronal = New SUControls.SUGrid()
        Me.picTabs_TabPage4 = New System.Windows.Forms.TabPage()
        Me.picBasePatronal = New SUControls.SUPictureBox()
        Me.Frame4 = New SUControls.SUFrame()
        Me.tgrBasePatronal = New SUControls.SUGrid()
        Me.picTabs_TabPage5 = New System.Windows.Forms.TabPage()
        Me.picDevolucaoPreviServPens = New SUControls.SUPictureBox()
        Me.Frame5 = New SUControls.SUFrame()
        Me.trgDevContServPens = New SUControls.SUGrid()
        Me.picTabs_TabPage6 = New System.Windows.Forms.TabPage()
        Me.picDifContrib = New SUControls.SUPictureBox()
        Me.Frame6 = New SUControls.SUFrame()
        Me.trgDifContrib = New SUControls.SUGrid()
        Me.picTabs_TabPage7 = New System.Windows.Forms.TabPage()
        Me.picBaseCalculo = New SUControls.SUPictureBox()
        Me.Frame7 = New SUControls.SUFrame()
        Me.trgBaseCalculo = New SUControls.SUGrid()
        Me.picTabs_TabPage8 = New System.Windows.Forms.TabPage()
        Me.picDecimoTerceiro = New SUControls.SUPictureBox()
        Me.Frame8 = New SUControls.SUFrame()
        Me.trgDecimoTerceiro = New SUControls.SUGrid()
        Me.picTabs_TabPage9 = New System.Windows.Forms.TabPage()
        Me.picRemBruta = New SUControls.SUPictureBox()
        Me.Frame9 = New SUControls.SUFrame()
        Me.trgRemBruta = New SUControls.SUGrid()
        Me.picTabs_TabPage10 = New System.Windows.Forms.TabPage()
        Me.picRemCargo = New SUControls.SUPictureBox()
        Me.Frame10 = New SUControls.SUFrame()
        Me.trgRemCargo = New SUControls.SUGrid()
        Me.picTabs_TabPage11 = New System.Windows.Forms.TabPage()
        Me.picRemContr = New SUControls.SUPictureBox()
        Me.Frame11 = New SUControls.SUFrame()
        Me.trgRemContr = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picRemuneracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picRemuneracao.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.tgrRemuneracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picBeneficio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBeneficio.SuspendLayout()
        Me.frmEmpAgrupadas.SuspendLayout()
        CType(Me.TgrBeneficio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.picPessoal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPessoal.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.tgrPessoal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage3.SuspendLayout()
        CType(Me.picPatronal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPatronal.SuspendLayout()
        Me.Frame3.SuspendLayout()
        CType(Me.tgrPatronal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage4.SuspendLayout()
        CType(Me.picBasePatronal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBasePatronal.SuspendLayout()
        Me.Frame4.SuspendLayout()
        CType(Me.tgrBasePatronal, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.picTabs_TabPage7.SuspendLayout()
        CType(Me.picBaseCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBaseCalculo.SuspendLayout()
        Me.Frame7.SuspendLayout()
        CType(Me.trgBaseCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage8.SuspendLayout()
        CType(Me.picDecimoTerceiro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picDecimoTerceiro.SuspendLayout()
        Me.Frame8.SuspendLayout()
        CType(Me.trgDecimoTerceiro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage9.SuspendLayout()
        CType(Me.picRemBruta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picRemBruta.SuspendLayout()
        Me.Frame9.SuspendLayout()
        CType(Me.trgRemBruta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage10.SuspendLayout()
        CType(Me.picRemCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picRemCargo.SuspendLayout()
        Me.Frame10.SuspendLayout()
        CType(Me.trgRemCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage11.SuspendLayout()
        CType(Me.picRemContr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picRemContr.SuspendLayout()
        Me.Frame11.SuspendLayout()
        CType(Me.trgRemContr, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.picTabs.Controls.Add(Me.picTabs_TabPage7)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage8)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage9)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage10)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage11)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(0, 36)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(999, 306)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = 0
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 5
        Me.picTabs.TabMaxWidth = 0.0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picRemuneracao)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(991, 278)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Remuneração"
        '
        'picRemuneracao
        '
        Me.picRemuneracao.BackColor = System.Drawing.SystemColors.Control
        Me.picRemuneracao.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picRemuneracao.Controls.Add(Me.Frame1)
        Me.picRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picRemuneracao.ForeColor = System.Drawing.SystemColors.Control
        Me.picRemuneracao.Location = New System.Drawing.Point(4, 4)
        Me.picRemuneracao.Name = "picRemuneracao"
        Me.picRemuneracao.ScaleHeight = 4354.163!
        Me.picRemuneracao.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picRemuneracao.ScaleWidth = 10226.48!
        Me.picRemuneracao.Size = New System.Drawing.Size(683, 278)
        Me.picRemuneracao.TabIndex = 15
        Me.picRemuneracao.TabStop = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.tgrRemuneracao)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 8)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(662, 251)
        Me.Frame1.TabIndex = 16
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Verbas de Remuneração/Proventos/Pensão"
        '
        'tgrRemuneracao
        '
        Me.tgrRemuneracao.AutoRedraw = True
        Me.tgrRemuneracao.Editable = True
        Me.tgrRemuneracao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrRemuneracao.HorzScrollBar = SUControls.SUGridScrollBar.vtNone
        Me.tgrRemuneracao.KeyPreview = True
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.vtAlignCenter
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.vtInteger
        SUGridColumn2.Editable = True
        SUGridColumn2.Field = "cdVerba"
        SUGridColumn2.Header = "Verba"
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = True
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "####"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridColumn2.ValidateWithClick = True
        SUGridVListItem6.Data = "N"
        SUGridVListItem6.Text = "A"
        SUGridVListItem7.Data = "O"
        SUGridVListItem7.Text = "O"
        SUGridVListItem8.Data = "S"
        SUGridVListItem8.Text = "S"
        SUGridColumn2.VList.Add(SUGridVListItem6)
        SUGridColumn2.VList.Add(SUGridVListItem7)
        SUGridColumn2.VList.Add(SUGridVListItem8)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn2.Width = 12
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn9.Field = "dsVerba"
        SUGridColumn9.Header = "Descrição"
        SUGridColumn9.Length = 0
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem9.Data = "A"
        SUGridVListItem9.Text = "A"
        SUGridColumn9.VList.Add(SUGridVListItem9)
        SUGridColumn9.VListDefault = 1
        SUGridColumn9.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn9.Width = 41
        SUGridColumn9.ZeroIsValid = False
        SUGridColumn10.Editable = True
        SUGridColumn10.Header = "(+/-)"
        SUGridColumn10.HeaderAlign = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn10.Length = 1
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem10.Data = "A"
        SUGridVListItem10.Text = "A"
        SUGridColumn10.VList.Add(SUGridVListItem10)
        SUGridColumn10.VListDefault = 1
        SUGridColumn10.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn10.Width = 5
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Editable = True
        SUGridColumn11.Header = "Valor Mensal/Integral"
        SUGridColumn11.Length = 8
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem11.Data = "Integral"
        SUGridVListItem11.Text = "A"
        SUGridVListItem12.Data = "Mensal"
        SUGridVListItem12.Text = "O"
        SUGridColumn11.VList.Add(SUGridVListItem11)
        SUGridColumn11.VList.Add(SUGridVListItem12)
        SUGridColumn11.VListDefault = 1
        SUGridColumn11.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleTextList
        SUGridColumn11.VListType = SUControls.SUGridVListType.vtVListTypeText
        SUGridColumn11.Width = 26
        SUGridColumn11.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn2)
        SUGridLayout2.Columns.Add(SUGridColumn9)
        SUGridLayout2.Columns.Add(SUGridColumn10)
        SUGridLayout2.Columns.Add(SUGridColumn11)
        Me.tgrRemuneracao.Layouts.Add(SUGridLayout2)
        Me.tgrRemuneracao.LineInsertType = SUControls.SUGridLineInsertType.vtLineInsertWithinGroup
        Me.tgrRemuneracao.Location = New System.Drawing.Point(16, 20)
        Me.tgrRemuneracao.Name = "tgrRemuneracao"
        Me.tgrRemuneracao.RemoveEmptyRowOnExit = True
        Me.tgrRemuneracao.Size = New System.Drawing.Size(627, 214)
        Me.tgrRemuneracao.TabIndex = 17
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picBeneficio)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(991, 278)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Fins Beneficiários"
        '
        'picBeneficio
        '
        Me.picBeneficio.BackColor = System.Drawing.SystemColors.Control
        Me.picBeneficio.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picBeneficio.Controls.Add(Me.frmEmpAgrupadas)
        Me.picBeneficio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBeneficio.ForeColor = System.Drawing.SystemColors.Control
        Me.picBeneficio.Location = New System.Drawing.Point(4, 4)
        Me.picBeneficio.Name = "picBeneficio"
        Me.picBeneficio.ScaleHeight = 4354.162!
        Me.picBeneficio.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picBeneficio.ScaleWidth = 10226.48!
        Me.picBeneficio.Size = New System.Drawing.Size(683, 278)
        Me.picBeneficio.TabIndex = 18
        Me.picBeneficio.TabStop = False
        '
        'frmEmpAgrupadas
        '
        Me.frmEmpAgrupadas.BackColor = System.Drawing.SystemColors.Control
        Me.frmEmpAgrupadas.Controls.Add(Me.TgrBeneficio)
        Me.frmEmpAgrupadas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmEmpAgrupadas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmEmpAgrupadas.Location = New System.Drawing.Point(8, 8)
        Me.frmEmpAgrupadas.Name = "frmEmpAgrupadas"
        Me.frmEmpAgrupadas.Size = New System.Drawing.Size(662, 251)
        Me.frmEmpAgrupadas.TabIndex = 19
        Me.frmEmpAgrupadas.TabStop = False
        Me.frmEmpAgrupadas.Text = "Verbas de Remuneração para Fins Beneficiários"
        '
        'TgrBeneficio
        '
        Me.TgrBeneficio.AutoRedraw = True
        Me.TgrBeneficio.Editable = True
        Me.TgrBeneficio.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TgrBeneficio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TgrBeneficio.HorzScrollBar = SUControls.SUGridScrollBar.vtNone
        Me.TgrBeneficio.KeyPreview = True
        SUGridColumn12.Alignment = SUControls.SUGridAlignment.vtAlignCenter
        SUGridColumn12.DataType = SUControls.SUGridColumnDataType.vtInteger
        SUGridColumn12.Editable = True
        SUGridColumn12.Field = "cdVerba"
        SUGridColumn12.Header = "Verba"
        SUGridColumn12.LeaveIfEmpty = True
        SUGridColumn12.LeaveIfZero = True
        SUGridColumn12.Length = 0
        SUGridColumn12.Mask = "####"
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem13.Data = "N"
        SUGridVListItem13.Text = "A"
        SUGridVListItem14.Data = "O"
        SUGridVListItem14.Text = "O"
        SUGridVListItem15.Data = "S"
        SUGridVListItem15.Text = "S"
        SUGridColumn12.VList.Add(SUGridVListItem13)
        SUGridColumn12.VList.Add(SUGridVListItem14)
        SUGridColumn12.VList.Add(SUGridVListItem15)
        SUGridColumn12.VListDefault = 1
        SUGridColumn12.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn12.Width = 12
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn13.Field = "dsVerba"
        SUGridColumn13.Header = "Descrição"
        SUGridColumn13.Length = 0
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem16.Data = "A"
        SUGridVListItem16.Text = "A"
        SUGridColumn13.VList.Add(SUGridVListItem16)
        SUGridColumn13.VListDefault = 1
        SUGridColumn13.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn13.Width = 41
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.Editable = True
        SUGridColumn14.Header = "(+/-)"
        SUGridColumn14.HeaderAlign = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn14.Length = 1
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem17.Data = "A"
        SUGridVListItem17.Text = "A"
        SUGridVListItem18.Data = "O"
        SUGridVListItem18.Text = "O"
        SUGridColumn14.VList.Add(SUGridVListItem17)
        SUGridColumn14.VList.Add(SUGridVListItem18)
        SUGridColumn14.VListDefault = 1
        SUGridColumn14.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn14.Width = 5
        SUGridColumn14.ZeroIsValid = False
        SUGridColumn15.Editable = True
        SUGridColumn15.Header = "Valor Mensal/Integral"
        SUGridColumn15.Length = 8
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem19.Data = "Integral"
        SUGridVListItem19.Text = "O"
        SUGridVListItem20.Data = "Mensal"
        SUGridVListItem20.Text = "O"
        SUGridColumn15.VList.Add(SUGridVListItem19)
        SUGridColumn15.VList.Add(SUGridVListItem20)
        SUGridColumn15.VListDefault = 1
        SUGridColumn15.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleTextList
        SUGridColumn15.VListType = SUControls.SUGridVListType.vtVListTypeText
        SUGridColumn15.Width = 26
        SUGridColumn15.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn12)
        SUGridLayout3.Columns.Add(SUGridColumn13)
        SUGridLayout3.Columns.Add(SUGridColumn14)
        SUGridLayout3.Columns.Add(SUGridColumn15)
        Me.TgrBeneficio.Layouts.Add(SUGridLayout3)
        Me.TgrBeneficio.LineInsertType = SUControls.SUGridLineInsertType.vtLineInsertWithinGroup
        Me.TgrBeneficio.Location = New System.Drawing.Point(16, 20)
        Me.TgrBeneficio.Name = "TgrBeneficio"
        Me.TgrBeneficio.RemoveEmptyRowOnExit = True
        Me.TgrBeneficio.Size = New System.Drawing.Size(627, 214)
        Me.TgrBeneficio.TabIndex = 20
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.picPessoal)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(991, 278)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Contr.Pessoal"
        '
        'picPessoal
        '
        Me.picPessoal.BackColor = System.Drawing.SystemColors.Control
        Me.picPessoal.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picPessoal.Controls.Add(Me.Frame2)
        Me.picPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPessoal.ForeColor = System.Drawing.SystemColors.Control
        Me.picPessoal.Location = New System.Drawing.Point(4, 4)
        Me.picPessoal.Name = "picPessoal"
        Me.picPessoal.ScaleHeight = 4354.163!
        Me.picPessoal.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picPessoal.ScaleWidth = 10226.48!
        Me.picPessoal.Size = New System.Drawing.Size(683, 278)
        Me.picPessoal.TabIndex = 12
        Me.picPessoal.TabStop = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.tgrPessoal)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(8, 8)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(662, 251)
        Me.Frame2.TabIndex = 13
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Verbas de Contribuição Pessoal"
        '
        'tgrPessoal
        '
        Me.tgrPessoal.AutoRedraw = True
        Me.tgrPessoal.Editable = True
        Me.tgrPessoal.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrPessoal.HorzScrollBar = SUControls.SUGridScrollBar.vtNone
        Me.tgrPessoal.KeyPreview = True
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.vtAlignCenter
        SUGridColumn16.DataType = SUControls.SUGridColumnDataType.vtInteger
        SUGridColumn16.Editable = True
        SUGridColumn16.Field = "cdVerba"
        SUGridColumn16.Header = "Verba"
        SUGridColumn16.LeaveIfEmpty = True
        SUGridColumn16.LeaveIfZero = True
        SUGridColumn16.Length = 0
        SUGridColumn16.Mask = "####"
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem21.Data = "N"
        SUGridVListItem21.Text = "A"
        SUGridVListItem22.Data = "O"
        SUGridVListItem22.Text = "O"
        SUGridVListItem23.Data = "S"
        SUGridVListItem23.Text = "S"
        SUGridColumn16.VList.Add(SUGridVListItem21)
        SUGridColumn16.VList.Add(SUGridVListItem22)
        SUGridColumn16.VList.Add(SUGridVListItem23)
        SUGridColumn16.VListDefault = 1
        SUGridColumn16.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn16.Width = 12
        SUGridColumn16.ZeroIsValid = False
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn17.Field = "dsVerba"
        SUGridColumn17.Header = "Descrição"
        SUGridColumn17.Length = 0
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem24.Data = "A"
        SUGridVListItem24.Text = "A"
        SUGridColumn17.VList.Add(SUGridVListItem24)
        SUGridColumn17.VListDefault = 1
        SUGridColumn17.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn17.Width = 41
        SUGridColumn17.ZeroIsValid = False
        SUGridColumn18.Editable = True
        SUGridColumn18.Header = "(+/-)"
        SUGridColumn18.HeaderAlign = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn18.Length = 1
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem25.Data = "A"
        SUGridVListItem25.Text = "A"
        SUGridColumn18.VList.Add(SUGridVListItem25)
        SUGridColumn18.VListDefault = 1
        SUGridColumn18.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn18.Width = 5
        SUGridColumn18.ZeroIsValid = False
        SUGridColumn19.Editable = True
        SUGridColumn19.Header = "Valor Mensal/Integral"
        SUGridColumn19.Length = 8
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem26.Data = "Integral"
        SUGridVListItem26.Text = "A"
        SUGridVListItem27.Data = "Mensal"
        SUGridVListItem27.Text = "O"
        SUGridColumn19.VList.Add(SUGridVListItem26)
        SUGridColumn19.VList.Add(SUGridVListItem27)
        SUGridColumn19.VListDefault = 1
        SUGridColumn19.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleTextList
        SUGridColumn19.VListType = SUControls.SUGridVListType.vtVListTypeText
        SUGridColumn19.Width = 26
        SUGridColumn19.ZeroIsValid = False
        SUGridLayout4.Columns.Add(SUGridColumn16)
        SUGridLayout4.Columns.Add(SUGridColumn17)
        SUGridLayout4.Columns.Add(SUGridColumn18)
        SUGridLayout4.Columns.Add(SUGridColumn19)
        Me.tgrPessoal.Layouts.Add(SUGridLayout4)
        Me.tgrPessoal.LineInsertType = SUControls.SUGridLineInsertType.vtLineInsertWithinGroup
        Me.tgrPessoal.Location = New System.Drawing.Point(16, 20)
        Me.tgrPessoal.Name = "tgrPessoal"
        Me.tgrPessoal.RemoveEmptyRowOnExit = True
        Me.tgrPessoal.Size = New System.Drawing.Size(627, 214)
        Me.tgrPessoal.TabIndex = 14
        '
        'picTabs_TabPage3
        '
        Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage3.Controls.Add(Me.picPatronal)
        Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Size = New System.Drawing.Size(991, 278)
        Me.picTabs_TabPage3.TabIndex = 3
        Me.picTabs_TabPage3.Text = "Contr.Patronal"
        '
        'picPatronal
        '
        Me.picPatronal.BackColor = System.Drawing.SystemColors.Control
        Me.picPatronal.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picPatronal.Controls.Add(Me.Frame3)
        Me.picPatronal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPatronal.ForeColor = System.Drawing.SystemColors.Control
        Me.picPatronal.Location = New System.Drawing.Point(4, 4)
        Me.picPatronal.Name = "picPatronal"
        Me.picPatronal.ScaleHeight = 4354.163!
        Me.picPatronal.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picPatronal.ScaleWidth = 10226.47!
        Me.picPatronal.Size = New System.Drawing.Size(683, 278)
        Me.picPatronal.TabIndex = 9
        Me.picPatronal.TabStop = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.tgrPatronal)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(8, 8)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(662, 251)
        Me.Frame3.TabIndex = 10
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Verbas de Contribuição Patronal"
        '
        'tgrPatronal
        '
        Me.tgrPatronal.AutoRedraw = True
        Me.tgrPatronal.Editable = True
        Me.tgrPatronal.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrPatronal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrPatronal.HorzScrollBar = SUControls.SUGridScrollBar.vtNone
        Me.tgrPatronal.KeyPreview = True
        SUGridColumn20.Alignment = SUControls.SUGridAlignment.vtAlignCenter
        SUGridColumn20.DataType = SUControls.SUGridColumnDataType.vtInteger
        SUGridColumn20.Editable = True
        SUGridColumn20.Field = "cdVerba"
        SUGridColumn20.Header = "Verba"
        SUGridColumn20.LeaveIfEmpty = True
        SUGridColumn20.LeaveIfZero = True
        SUGridColumn20.Length = 0
        SUGridColumn20.Mask = "####"
        SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem28.Data = "N"
        SUGridVListItem28.Text = "A"
        SUGridVListItem29.Data = "O"
        SUGridVListItem29.Text = "O"
        SUGridVListItem30.Data = "S"
        SUGridVListItem30.Text = "S"
        SUGridColumn20.VList.Add(SUGridVListItem28)
        SUGridColumn20.VList.Add(SUGridVListItem29)
        SUGridColumn20.VList.Add(SUGridVListItem30)
        SUGridColumn20.VListDefault = 1
        SUGridColumn20.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn20.Width = 12
        SUGridColumn20.ZeroIsValid = False
        SUGridColumn21.Alignment = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn21.Field = "dsVerba"
        SUGridColumn21.Header = "Descrição"
        SUGridColumn21.Length = 0
        SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem31.Data = "A"
        SUGridVListItem31.Text = "A"
        SUGridColumn21.VList.Add(SUGridVListItem31)
        SUGridColumn21.VListDefault = 1
        SUGridColumn21.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn21.Width = 41
        SUGridColumn21.ZeroIsValid = False
        SUGridColumn22.Editable = True
        SUGridColumn22.Header = "(+/-)"
        SUGridColumn22.HeaderAlign = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn22.Length = 1
        SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem32.Data = "A"
        SUGridVListItem32.Text = "A"
        SUGridColumn22.VList.Add(SUGridVListItem32)
        SUGridColumn22.VListDefault = 1
        SUGridColumn22.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn22.Width = 5
        SUGridColumn22.ZeroIsValid = False
        SUGridColumn23.Editable = True
        SUGridColumn23.Header = "Valor Mensal/Integral"
        SUGridColumn23.Length = 8
        SUGridColumn23.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem33.Data = "Integral"
        SUGridVListItem33.Text = "A"
        SUGridVListItem34.Data = "Mensal"
        SUGridVListItem34.Text = "O"
        SUGridColumn23.VList.Add(SUGridVListItem33)
        SUGridColumn23.VList.Add(SUGridVListItem34)
        SUGridColumn23.VListDefault = 1
        SUGridColumn23.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleTextList
        SUGridColumn23.VListType = SUControls.SUGridVListType.vtVListTypeText
        SUGridColumn23.Width = 26
        SUGridColumn23.ZeroIsValid = False
        SUGridLayout5.Columns.Add(SUGridColumn20)
        SUGridLayout5.Columns.Add(SUGridColumn21)
        SUGridLayout5.Columns.Add(SUGridColumn22)
        SUGridLayout5.Columns.Add(SUGridColumn23)
        Me.tgrPatronal.Layouts.Add(SUGridLayout5)
        Me.tgrPatronal.LineInsertType = SUControls.SUGridLineInsertType.vtLineInsertWithinGroup
        Me.tgrPatronal.Location = New System.Drawing.Point(16, 20)
        Me.tgrPatronal.Name = "tgrPatronal"
        Me.tgrPatronal.RemoveEmptyRowOnExit = True
        Me.tgrPatronal.Size = New System.Drawing.Size(627, 214)
        Me.tgrPatronal.TabIndex = 11
        '
        'picTabs_TabPage4
        '
        Me.picTabs_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage4.Controls.Add(Me.picBasePatronal)
        Me.picTabs_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage4.Name = "picTabs_TabPage4"
        Me.picTabs_TabPage4.Size = New System.Drawing.Size(991, 278)
        Me.picTabs_TabPage4.TabIndex = 4
        Me.picTabs_TabPage4.Text = "Base Patronal"
        '
        'picBasePatronal
        '
        Me.picBasePatronal.BackColor = System.Drawing.SystemColors.Control
        Me.picBasePatronal.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picBasePatronal.Controls.Add(Me.Frame4)
        Me.picBasePatronal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBasePatronal.ForeColor = System.Drawing.SystemColors.Control
        Me.picBasePatronal.Location = New System.Drawing.Point(4, 4)
        Me.picBasePatronal.Name = "picBasePatronal"
        Me.picBasePatronal.ScaleHeight = 4354.163!
        Me.picBasePatronal.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picBasePatronal.ScaleWidth = 10226.48!
        Me.picBasePatronal.Size = New System.Drawing.Size(683, 278)
        Me.picBasePatronal.TabIndex = 6
        Me.picBasePatronal.TabStop = False
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.tgrBasePatronal)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(8, 8)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(662, 251)
        Me.Frame4.TabIndex = 7
        Me.Frame4.TabStop = False
        Me.Frame4.Text = "Base de Contribuição Patronal"
        '
        'tgrBasePatronal
        '
        Me.tgrBasePatronal.AutoRedraw = True
        Me.tgrBasePatronal.Editable = True
        Me.tgrBasePatronal.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrBasePatronal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrBasePatronal.HorzScrollBar = SUControls.SUGridScrollBar.vtNone
        Me.tgrBasePatronal.KeyPreview = True
        SUGridColumn24.Alignment = SUControls.SUGridAlignment.vtAlignCenter
        SUGridColumn24.DataType = SUControls.SUGridColumnDataType.vtInteger
        SUGridColumn24.Editable = True
        SUGridColumn24.Field = "cdVerba"
        SUGridColumn24.Header = "Verba"
        SUGridColumn24.LeaveIfEmpty = True
        SUGridColumn24.LeaveIfZero = True
        SUGridColumn24.Length = 0
        SUGridColumn24.Mask = "####"
        SUGridColumn24.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridColumn24.ValidateWithClick = True
        SUGridVListItem35.Data = "N"
        SUGridVListItem35.Text = "A"
        SUGridVListItem36.Data = "O"
        SUGridVListItem36.Text = "O"
        SUGridVListItem37.Data = "S"
        SUGridVListItem37.Text = "S"
        SUGridColumn24.VList.Add(SUGridVListItem35)
        SUGridColumn24.VList.Add(SUGridVListItem36)
        SUGridColumn24.VList.Add(SUGridVListItem37)
        SUGridColumn24.VListDefault = 1
        SUGridColumn24.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn24.Width = 12
        SUGridColumn24.ZeroIsValid = False
        SUGridColumn25.Alignment = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn25.Field = "dsVerba"
        SUGridColumn25.Header = "Descrição"
        SUGridColumn25.Length = 0
        SUGridColumn25.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem38.Data = "A"
        SUGridVListItem38.Text = "A"
        SUGridColumn25.VList.Add(SUGridVListItem38)
        SUGridColumn25.VListDefault = 1
        SUGridColumn25.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn25.Width = 41
        SUGridColumn25.ZeroIsValid = False
        SUGridColumn26.Editable = True
        SUGridColumn26.Header = "(+/-)"
        SUGridColumn26.HeaderAlign = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn26.Length = 1
        SUGridColumn26.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem39.Data = "A"
        SUGridVListItem39.Text = "A"
        SUGridColumn26.VList.Add(SUGridVListItem39)
        SUGridColumn26.VListDefault = 1
        SUGridColumn26.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn26.Width = 5
        SUGridColumn26.ZeroIsValid = False
        SUGridColumn27.Editable = True
        SUGridColumn27.Header = "Valor Mensal/Integral"
        SUGridColumn27.Length = 8
        SUGridColumn27.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem40.Data = "Integral"
        SUGridVListItem40.Text = "A"
        SUGridVListItem41.Data = "Mensal"
        SUGridVListItem41.Text = "O"
        SUGridColumn27.VList.Add(SUGridVListItem40)
        SUGridColumn27.VList.Add(SUGridVListItem41)
        SUGridColumn27.VListDefault = 1
        SUGridColumn27.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleTextList
        SUGridColumn27.VListType = SUControls.SUGridVListType.vtVListTypeText
        SUGridColumn27.Width = 26
        SUGridColumn27.ZeroIsValid = False
        SUGridLayout6.Columns.Add(SUGridColumn24)
        SUGridLayout6.Columns.Add(SUGridColumn25)
        SUGridLayout6.Columns.Add(SUGridColumn26)
        SUGridLayout6.Columns.Add(SUGridColumn27)
        Me.tgrBasePatronal.Layouts.Add(SUGridLayout6)
        Me.tgrBasePatronal.LineInsertType = SUControls.SUGridLineInsertType.vtLineInsertWithinGroup
        Me.tgrBasePatronal.Location = New System.Drawing.Point(16, 20)
        Me.tgrBasePatronal.Name = "tgrBasePatronal"
        Me.tgrBasePatronal.RemoveEmptyRowOnExit = True
        Me.tgrBasePatronal.Size = New System.Drawing.Size(627, 214)
        Me.tgrBasePatronal.TabIndex = 8
        '
        'picTabs_TabPage5
        '
        Me.picTabs_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage5.Controls.Add(Me.picDevolucaoPreviServPens)
        Me.picTabs_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage5.Name = "picTabs_TabPage5"
        Me.picTabs_TabPage5.Size = New System.Drawing.Size(991, 278)
        Me.picTabs_TabPage5.TabIndex = 5
        Me.picTabs_TabPage5.Text = "Vlr. Dev.Contr."
        '
        'picDevolucaoPreviServPens
        '
        Me.picDevolucaoPreviServPens.BackColor = System.Drawing.SystemColors.Control
        Me.picDevolucaoPreviServPens.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picDevolucaoPreviServPens.Controls.Add(Me.Frame5)
        Me.picDevolucaoPreviServPens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDevolucaoPreviServPens.ForeColor = System.Drawing.SystemColors.Control
        Me.picDevolucaoPreviServPens.Location = New System.Drawing.Point(4, 4)
        Me.picDevolucaoPreviServPens.Name = "picDevolucaoPreviServPens"
        Me.picDevolucaoPreviServPens.ScaleHeight = 4354.163!
        Me.picDevolucaoPreviServPens.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picDevolucaoPreviServPens.ScaleWidth = 10226.48!
        Me.picDevolucaoPreviServPens.Size = New System.Drawing.Size(683, 278)
        Me.picDevolucaoPreviServPens.TabIndex = 21
        Me.picDevolucaoPreviServPens.TabStop = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.trgDevContServPens)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(8, 8)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(662, 251)
        Me.Frame5.TabIndex = 3
        Me.Frame5.TabStop = False
        Me.Frame5.Text = "Valor da Devolução da Contribuição"
        '
        'trgDevContServPens
        '
        Me.trgDevContServPens.AutoRedraw = True
        Me.trgDevContServPens.Editable = True
        Me.trgDevContServPens.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDevContServPens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDevContServPens.HorzScrollBar = SUControls.SUGridScrollBar.vtNone
        Me.trgDevContServPens.KeyPreview = True
        SUGridColumn28.Alignment = SUControls.SUGridAlignment.vtAlignCenter
        SUGridColumn28.DataType = SUControls.SUGridColumnDataType.vtInteger
        SUGridColumn28.Editable = True
        SUGridColumn28.Field = "cdVerba"
        SUGridColumn28.Header = "Verba"
        SUGridColumn28.LeaveIfEmpty = True
        SUGridColumn28.LeaveIfZero = True
        SUGridColumn28.Length = 0
        SUGridColumn28.Mask = "####"
        SUGridColumn28.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem42.Data = "N"
        SUGridVListItem42.Text = "A"
        SUGridVListItem43.Data = "O"
        SUGridVListItem43.Text = "O"
        SUGridVListItem44.Data = "S"
        SUGridVListItem44.Text = "S"
        SUGridColumn28.VList.Add(SUGridVListItem42)
        SUGridColumn28.VList.Add(SUGridVListItem43)
        SUGridColumn28.VList.Add(SUGridVListItem44)
        SUGridColumn28.VListDefault = 1
        SUGridColumn28.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn28.Width = 12
        SUGridColumn28.ZeroIsValid = False
        SUGridColumn29.Alignment = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn29.Field = "dsVerba"
        SUGridColumn29.Header = "Descrição"
        SUGridColumn29.Length = 0
        SUGridColumn29.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem45.Data = "A"
        SUGridVListItem45.Text = "A"
        SUGridColumn29.VList.Add(SUGridVListItem45)
        SUGridColumn29.VListDefault = 1
        SUGridColumn29.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn29.Width = 41
        SUGridColumn29.ZeroIsValid = False
        SUGridColumn30.Editable = True
        SUGridColumn30.Header = "(+/-)"
        SUGridColumn30.HeaderAlign = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn30.Length = 1
        SUGridColumn30.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem46.Data = "A"
        SUGridVListItem46.Text = "A"
        SUGridColumn30.VList.Add(SUGridVListItem46)
        SUGridColumn30.VListDefault = 1
        SUGridColumn30.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn30.Width = 5
        SUGridColumn30.ZeroIsValid = False
        SUGridColumn31.Editable = True
        SUGridColumn31.Header = "Valor Mensal/Integral"
        SUGridColumn31.Length = 8
        SUGridColumn31.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem47.Data = "Integral"
        SUGridVListItem47.Text = "A"
        SUGridVListItem48.Data = "Mensal"
        SUGridVListItem48.Text = "O"
        SUGridColumn31.VList.Add(SUGridVListItem47)
        SUGridColumn31.VList.Add(SUGridVListItem48)
        SUGridColumn31.VListDefault = 1
        SUGridColumn31.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleTextList
        SUGridColumn31.VListType = SUControls.SUGridVListType.vtVListTypeText
        SUGridColumn31.Width = 26
        SUGridColumn31.ZeroIsValid = False
        SUGridLayout7.Columns.Add(SUGridColumn28)
        SUGridLayout7.Columns.Add(SUGridColumn29)
        SUGridLayout7.Columns.Add(SUGridColumn30)
        SUGridLayout7.Columns.Add(SUGridColumn31)
        Me.trgDevContServPens.Layouts.Add(SUGridLayout7)
        Me.trgDevContServPens.LineInsertType = SUControls.SUGridLineInsertType.vtLineInsertWithinGroup
        Me.trgDevContServPens.Location = New System.Drawing.Point(16, 20)
        Me.trgDevContServPens.Name = "trgDevContServPens"
        Me.trgDevContServPens.RemoveEmptyRowOnExit = True
        Me.trgDevContServPens.Size = New System.Drawing.Size(627, 214)
        Me.trgDevContServPens.TabIndex = 3
        '
        'picTabs_TabPage6
        '
        Me.picTabs_TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage6.Controls.Add(Me.picDifContrib)
        Me.picTabs_TabPage6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage6.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage6.Name = "picTabs_TabPage6"
        Me.picTabs_TabPage6.Size = New System.Drawing.Size(991, 278)
        Me.picTabs_TabPage6.TabIndex = 6
        Me.picTabs_TabPage6.Text = "Vlr. Dif.Contr."
        '
        'picDifContrib
        '
        Me.picDifContrib.BackColor = System.Drawing.SystemColors.Control
        Me.picDifContrib.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picDifContrib.Controls.Add(Me.Frame6)
        Me.picDifContrib.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDifContrib.ForeColor = System.Drawing.SystemColors.Control
        Me.picDifContrib.Location = New System.Drawing.Point(0, 0)
        Me.picDifContrib.Name = "picDifContrib"
        Me.picDifContrib.ScaleHeight = 4385.945!
        Me.picDifContrib.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picDifContrib.ScaleWidth = 10256.6!
        Me.picDifContrib.Size = New System.Drawing.Size(150, 150)
        Me.picDifContrib.TabIndex = 0
        Me.picDifContrib.TabStop = False
        '
        'Frame6
        '
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.trgDifContrib)
        Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(0, 0)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(200, 100)
        Me.Frame6.TabIndex = 1
        Me.Frame6.TabStop = False
        Me.Frame6.Text = "Valor da Diferença de Contribuição"
        '
        'trgDifContrib
        '
        Me.trgDifContrib.AutoRedraw = True
        Me.trgDifContrib.Editable = True
        Me.trgDifContrib.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDifContrib.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDifContrib.HorzScrollBar = SUControls.SUGridScrollBar.vtNone
        Me.trgDifContrib.KeyPreview = True
        SUGridColumn32.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridColumn32.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn32.ZeroIsValid = False
        SUGridLayout8.Columns.Add(SUGridColumn32)
        Me.trgDifContrib.Layouts.Add(SUGridLayout8)
        Me.trgDifContrib.LineInsertType = SUControls.SUGridLineInsertType.vtLineInsertWithinGroup
        Me.trgDifContrib.Location = New System.Drawing.Point(0, 0)
        Me.trgDifContrib.Name = "trgDifContrib"
        Me.trgDifContrib.RemoveEmptyRowOnExit = True
        Me.trgDifContrib.Size = New System.Drawing.Size(353, 124)
        Me.trgDifContrib.TabIndex = 2
        '
        'picTabs_TabPage7
        '
        Me.picTabs_TabPage7.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage7.Controls.Add(Me.picBaseCalculo)
        Me.picTabs_TabPage7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage7.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage7.Name = "picTabs_TabPage7"
        Me.picTabs_TabPage7.Size = New System.Drawing.Size(991, 278)
        Me.picTabs_TabPage7.TabIndex = 7
        Me.picTabs_TabPage7.Text = "Base Cálculo"
        '
        'picBaseCalculo
        '
        Me.picBaseCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.picBaseCalculo.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picBaseCalculo.Controls.Add(Me.Frame7)
        Me.picBaseCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBaseCalculo.ForeColor = System.Drawing.SystemColors.Control
        Me.picBaseCalculo.Location = New System.Drawing.Point(4, 4)
        Me.picBaseCalculo.Name = "picBaseCalculo"
        Me.picBaseCalculo.ScaleHeight = 4354.163!
        Me.picBaseCalculo.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picBaseCalculo.ScaleWidth = 10226.48!
        Me.picBaseCalculo.Size = New System.Drawing.Size(683, 278)
        Me.picBaseCalculo.TabIndex = 23
        Me.picBaseCalculo.TabStop = False
        '
        'Frame7
        '
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.trgBaseCalculo)
        Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(8, 8)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Size = New System.Drawing.Size(662, 251)
        Me.Frame7.TabIndex = 24
        Me.Frame7.TabStop = False
        Me.Frame7.Text = "Base de Cálculo do Segurado"
        '
        'trgBaseCalculo
        '
        Me.trgBaseCalculo.AutoRedraw = True
        Me.trgBaseCalculo.Editable = True
        Me.trgBaseCalculo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgBaseCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgBaseCalculo.HorzScrollBar = SUControls.SUGridScrollBar.vtNone
        Me.trgBaseCalculo.KeyPreview = True
        SUGridColumn33.Alignment = SUControls.SUGridAlignment.vtAlignCenter
        SUGridColumn33.DataType = SUControls.SUGridColumnDataType.vtInteger
        SUGridColumn33.Editable = True
        SUGridColumn33.Field = "cdVerba"
        SUGridColumn33.Header = "Verba"
        SUGridColumn33.LeaveIfEmpty = True
        SUGridColumn33.LeaveIfZero = True
        SUGridColumn33.Length = 0
        SUGridColumn33.Mask = "####"
        SUGridColumn33.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem49.Data = "N"
        SUGridVListItem49.Text = "A"
        SUGridVListItem50.Data = "O"
        SUGridVListItem50.Text = "O"
        SUGridVListItem51.Data = "S"
        SUGridVListItem51.Text = "S"
        SUGridColumn33.VList.Add(SUGridVListItem49)
        SUGridColumn33.VList.Add(SUGridVListItem50)
        SUGridColumn33.VList.Add(SUGridVListItem51)
        SUGridColumn33.VListDefault = 1
        SUGridColumn33.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn33.Width = 12
        SUGridColumn33.ZeroIsValid = False
        SUGridColumn34.Alignment = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn34.Field = "dsVerba"
        SUGridColumn34.Header = "Descrição"
        SUGridColumn34.Length = 0
        SUGridColumn34.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem52.Data = "A"
        SUGridVListItem52.Text = "A"
        SUGridColumn34.VList.Add(SUGridVListItem52)
        SUGridColumn34.VListDefault = 1
        SUGridColumn34.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn34.Width = 41
        SUGridColumn34.ZeroIsValid = False
        SUGridColumn35.Editable = True
        SUGridColumn35.Header = "(+/-)"
        SUGridColumn35.HeaderAlign = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn35.Length = 1
        SUGridColumn35.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem53.Data = "A"
        SUGridVListItem53.Text = "A"
        SUGridColumn35.VList.Add(SUGridVListItem53)
        SUGridColumn35.VListDefault = 1
        SUGridColumn35.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn35.Width = 5
        SUGridColumn35.ZeroIsValid = False
        SUGridColumn36.Editable = True
        SUGridColumn36.Header = "Valor Mensal/Integral"
        SUGridColumn36.Length = 8
        SUGridColumn36.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem54.Data = "Integral"
        SUGridVListItem54.Text = "A"
        SUGridVListItem55.Data = "Mensal"
        SUGridVListItem55.Text = "O"
        SUGridColumn36.VList.Add(SUGridVListItem54)
        SUGridColumn36.VList.Add(SUGridVListItem55)
        SUGridColumn36.VListDefault = 1
        SUGridColumn36.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleTextList
        SUGridColumn36.VListType = SUControls.SUGridVListType.vtVListTypeText
        SUGridColumn36.Width = 26
        SUGridColumn36.ZeroIsValid = False
        SUGridLayout9.Columns.Add(SUGridColumn33)
        SUGridLayout9.Columns.Add(SUGridColumn34)
        SUGridLayout9.Columns.Add(SUGridColumn35)
        SUGridLayout9.Columns.Add(SUGridColumn36)
        Me.trgBaseCalculo.Layouts.Add(SUGridLayout9)
        Me.trgBaseCalculo.LineInsertType = SUControls.SUGridLineInsertType.vtLineInsertWithinGroup
        Me.trgBaseCalculo.Location = New System.Drawing.Point(16, 20)
        Me.trgBaseCalculo.Name = "trgBaseCalculo"
        Me.trgBaseCalculo.RemoveEmptyRowOnExit = True
        Me.trgBaseCalculo.Size = New System.Drawing.Size(627, 214)
        Me.trgBaseCalculo.TabIndex = 25
        '
        'picTabs_TabPage8
        '
        Me.picTabs_TabPage8.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage8.Controls.Add(Me.picDecimoTerceiro)
        Me.picTabs_TabPage8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage8.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage8.Name = "picTabs_TabPage8"
        Me.picTabs_TabPage8.Size = New System.Drawing.Size(991, 278)
        Me.picTabs_TabPage8.TabIndex = 8
        Me.picTabs_TabPage8.Text = "13º Salário"
        '
        'picDecimoTerceiro
        '
        Me.picDecimoTerceiro.BackColor = System.Drawing.SystemColors.Control
        Me.picDecimoTerceiro.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picDecimoTerceiro.Controls.Add(Me.Frame8)
        Me.picDecimoTerceiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDecimoTerceiro.ForeColor = System.Drawing.SystemColors.Control
        Me.picDecimoTerceiro.Location = New System.Drawing.Point(4, 4)
        Me.picDecimoTerceiro.Name = "picDecimoTerceiro"
        Me.picDecimoTerceiro.ScaleHeight = 4354.163!
        Me.picDecimoTerceiro.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picDecimoTerceiro.ScaleWidth = 10226.48!
        Me.picDecimoTerceiro.Size = New System.Drawing.Size(683, 278)
        Me.picDecimoTerceiro.TabIndex = 26
        Me.picDecimoTerceiro.TabStop = False
        '
        'Frame8
        '
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me.trgDecimoTerceiro)
        Me.Frame8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(8, 8)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Size = New System.Drawing.Size(662, 251)
        Me.Frame8.TabIndex = 27
        Me.Frame8.TabStop = False
        Me.Frame8.Text = "Décimo Terceiro Salário"
        '
        'trgDecimoTerceiro
        '
        Me.trgDecimoTerceiro.AutoRedraw = True
        Me.trgDecimoTerceiro.Editable = True
        Me.trgDecimoTerceiro.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDecimoTerceiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDecimoTerceiro.HorzScrollBar = SUControls.SUGridScrollBar.vtNone
        Me.trgDecimoTerceiro.KeyPreview = True
        SUGridColumn37.Alignment = SUControls.SUGridAlignment.vtAlignCenter
        SUGridColumn37.DataType = SUControls.SUGridColumnDataType.vtInteger
        SUGridColumn37.Editable = True
        SUGridColumn37.Field = "cdVerba"
        SUGridColumn37.Header = "Verba"
        SUGridColumn37.LeaveIfEmpty = True
        SUGridColumn37.LeaveIfZero = True
        SUGridColumn37.Length = 0
        SUGridColumn37.Mask = "####"
        SUGridColumn37.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem56.Data = "N"
        SUGridVListItem56.Text = "A"
        SUGridVListItem57.Data = "O"
        SUGridVListItem57.Text = "O"
        SUGridVListItem58.Data = "S"
        SUGridVListItem58.Text = "S"
        SUGridColumn37.VList.Add(SUGridVListItem56)
        SUGridColumn37.VList.Add(SUGridVListItem57)
        SUGridColumn37.VList.Add(SUGridVListItem58)
        SUGridColumn37.VListDefault = 1
        SUGridColumn37.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn37.Width = 12
        SUGridColumn37.ZeroIsValid = False
        SUGridColumn38.Alignment = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn38.Field = "dsVerba"
        SUGridColumn38.Header = "Descrição"
        SUGridColumn38.Length = 0
        SUGridColumn38.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem59.Data = "A"
        SUGridVListItem59.Text = "A"
        SUGridColumn38.VList.Add(SUGridVListItem59)
        SUGridColumn38.VListDefault = 1
        SUGridColumn38.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn38.Width = 41
        SUGridColumn38.ZeroIsValid = False
        SUGridColumn39.Editable = True
        SUGridColumn39.Header = "(+/-)"
        SUGridColumn39.HeaderAlign = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn39.Length = 1
        SUGridColumn39.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem60.Data = "A"
        SUGridVListItem60.Text = "A"
        SUGridColumn39.VList.Add(SUGridVListItem60)
        SUGridColumn39.VListDefault = 1
        SUGridColumn39.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn39.Width = 5
        SUGridColumn39.ZeroIsValid = False
        SUGridColumn40.Editable = True
        SUGridColumn40.Header = "Valor Mensal/Integral"
        SUGridColumn40.Length = 6
        SUGridColumn40.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem61.Data = "Mensal"
        SUGridVListItem61.Text = "A"
        SUGridVListItem62.Data = "Integral"
        SUGridVListItem62.Text = "O"
        SUGridColumn40.VList.Add(SUGridVListItem61)
        SUGridColumn40.VList.Add(SUGridVListItem62)
        SUGridColumn40.VListDefault = 1
        SUGridColumn40.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleTextList
        SUGridColumn40.VListType = SUControls.SUGridVListType.vtVListTypeText
        SUGridColumn40.Width = 26
        SUGridColumn40.ZeroIsValid = False
        SUGridLayout10.Columns.Add(SUGridColumn37)
        SUGridLayout10.Columns.Add(SUGridColumn38)
        SUGridLayout10.Columns.Add(SUGridColumn39)
        SUGridLayout10.Columns.Add(SUGridColumn40)
        Me.trgDecimoTerceiro.Layouts.Add(SUGridLayout10)
        Me.trgDecimoTerceiro.LineInsertType = SUControls.SUGridLineInsertType.vtLineInsertWithinGroup
        Me.trgDecimoTerceiro.Location = New System.Drawing.Point(16, 20)
        Me.trgDecimoTerceiro.Name = "trgDecimoTerceiro"
        Me.trgDecimoTerceiro.RemoveEmptyRowOnExit = True
        Me.trgDecimoTerceiro.Size = New System.Drawing.Size(627, 214)
        Me.trgDecimoTerceiro.TabIndex = 28
        '
        'picTabs_TabPage9
        '
        Me.picTabs_TabPage9.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage9.Controls.Add(Me.picRemBruta)
        Me.picTabs_TabPage9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage9.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage9.Name = "picTabs_TabPage9"
        Me.picTabs_TabPage9.Size = New System.Drawing.Size(991, 278)
        Me.picTabs_TabPage9.TabIndex = 9
        Me.picTabs_TabPage9.Text = "Remun. Bruta"
        '
        'picRemBruta
        '
        Me.picRemBruta.BackColor = System.Drawing.SystemColors.Control
        Me.picRemBruta.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picRemBruta.Controls.Add(Me.Frame9)
        Me.picRemBruta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picRemBruta.ForeColor = System.Drawing.SystemColors.Control
        Me.picRemBruta.Location = New System.Drawing.Point(4, 4)
        Me.picRemBruta.Name = "picRemBruta"
        Me.picRemBruta.ScaleHeight = 4354.163!
        Me.picRemBruta.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picRemBruta.ScaleWidth = 10226.48!
        Me.picRemBruta.Size = New System.Drawing.Size(683, 278)
        Me.picRemBruta.TabIndex = 29
        Me.picRemBruta.TabStop = False
        '
        'Frame9
        '
        Me.Frame9.BackColor = System.Drawing.SystemColors.Control
        Me.Frame9.Controls.Add(Me.trgRemBruta)
        Me.Frame9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame9.Location = New System.Drawing.Point(8, 8)
        Me.Frame9.Name = "Frame9"
        Me.Frame9.Size = New System.Drawing.Size(662, 251)
        Me.Frame9.TabIndex = 30
        Me.Frame9.TabStop = False
        Me.Frame9.Text = "Remuneração Bruta"
        '
        'trgRemBruta
        '
        Me.trgRemBruta.AutoRedraw = True
        Me.trgRemBruta.Editable = True
        Me.trgRemBruta.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgRemBruta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRemBruta.HorzScrollBar = SUControls.SUGridScrollBar.vtNone
        Me.trgRemBruta.KeyPreview = True
        SUGridColumn41.Alignment = SUControls.SUGridAlignment.vtAlignCenter
        SUGridColumn41.DataType = SUControls.SUGridColumnDataType.vtInteger
        SUGridColumn41.Editable = True
        SUGridColumn41.Field = "cdVerba"
        SUGridColumn41.Header = "Verba"
        SUGridColumn41.LeaveIfEmpty = True
        SUGridColumn41.LeaveIfZero = True
        SUGridColumn41.Length = 0
        SUGridColumn41.Mask = "####"
        SUGridColumn41.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem63.Data = "N"
        SUGridVListItem63.Text = "A"
        SUGridVListItem64.Data = "O"
        SUGridVListItem64.Text = "O"
        SUGridVListItem65.Data = "S"
        SUGridVListItem65.Text = "S"
        SUGridColumn41.VList.Add(SUGridVListItem63)
        SUGridColumn41.VList.Add(SUGridVListItem64)
        SUGridColumn41.VList.Add(SUGridVListItem65)
        SUGridColumn41.VListDefault = 1
        SUGridColumn41.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn41.Width = 12
        SUGridColumn41.ZeroIsValid = False
        SUGridColumn42.Alignment = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn42.Field = "dsVerba"
        SUGridColumn42.Header = "Descrição"
        SUGridColumn42.Length = 0
        SUGridColumn42.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem66.Data = "A"
        SUGridVListItem66.Text = "A"
        SUGridColumn42.VList.Add(SUGridVListItem66)
        SUGridColumn42.VListDefault = 1
        SUGridColumn42.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn42.Width = 41
        SUGridColumn42.ZeroIsValid = False
        SUGridColumn43.Editable = True
        SUGridColumn43.Header = "(+/-)"
        SUGridColumn43.HeaderAlign = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn43.Length = 1
        SUGridColumn43.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem67.Data = "A"
        SUGridVListItem67.Text = "A"
        SUGridColumn43.VList.Add(SUGridVListItem67)
        SUGridColumn43.VListDefault = 1
        SUGridColumn43.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn43.Width = 5
        SUGridColumn43.ZeroIsValid = False
        SUGridColumn44.Editable = True
        SUGridColumn44.Header = "Valor Mensal/Integral"
        SUGridColumn44.Length = 8
        SUGridColumn44.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem68.Data = "Integral"
        SUGridVListItem68.Text = "A"
        SUGridVListItem69.Data = "Mensal"
        SUGridVListItem69.Text = "O"
        SUGridColumn44.VList.Add(SUGridVListItem68)
        SUGridColumn44.VList.Add(SUGridVListItem69)
        SUGridColumn44.VListDefault = 1
        SUGridColumn44.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleTextList
        SUGridColumn44.VListType = SUControls.SUGridVListType.vtVListTypeText
        SUGridColumn44.Width = 26
        SUGridColumn44.ZeroIsValid = False
        SUGridLayout11.Columns.Add(SUGridColumn41)
        SUGridLayout11.Columns.Add(SUGridColumn42)
        SUGridLayout11.Columns.Add(SUGridColumn43)
        SUGridLayout11.Columns.Add(SUGridColumn44)
        Me.trgRemBruta.Layouts.Add(SUGridLayout11)
        Me.trgRemBruta.LineInsertType = SUControls.SUGridLineInsertType.vtLineInsertWithinGroup
        Me.trgRemBruta.Location = New System.Drawing.Point(16, 20)
        Me.trgRemBruta.Name = "trgRemBruta"
        Me.trgRemBruta.RemoveEmptyRowOnExit = True
        Me.trgRemBruta.Size = New System.Drawing.Size(627, 214)
        Me.trgRemBruta.TabIndex = 31
        '
        'picTabs_TabPage10
        '
        Me.picTabs_TabPage10.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage10.Controls.Add(Me.picRemCargo)
        Me.picTabs_TabPage10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage10.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage10.Name = "picTabs_TabPage10"
        Me.picTabs_TabPage10.Size = New System.Drawing.Size(991, 278)
        Me.picTabs_TabPage10.TabIndex = 10
        Me.picTabs_TabPage10.Text = "Remun. Cargo"
        '
        'picRemCargo
        '
        Me.picRemCargo.BackColor = System.Drawing.SystemColors.Control
        Me.picRemCargo.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picRemCargo.Controls.Add(Me.Frame10)
        Me.picRemCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picRemCargo.ForeColor = System.Drawing.SystemColors.Control
        Me.picRemCargo.Location = New System.Drawing.Point(4, 4)
        Me.picRemCargo.Name = "picRemCargo"
        Me.picRemCargo.ScaleHeight = 4354.163!
        Me.picRemCargo.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picRemCargo.ScaleWidth = 10226.48!
        Me.picRemCargo.Size = New System.Drawing.Size(683, 278)
        Me.picRemCargo.TabIndex = 32
        Me.picRemCargo.TabStop = False
        '
        'Frame10
        '
        Me.Frame10.BackColor = System.Drawing.SystemColors.Control
        Me.Frame10.Controls.Add(Me.trgRemCargo)
        Me.Frame10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame10.Location = New System.Drawing.Point(8, 8)
        Me.Frame10.Name = "Frame10"
        Me.Frame10.Size = New System.Drawing.Size(662, 251)
        Me.Frame10.TabIndex = 33
        Me.Frame10.TabStop = False
        Me.Frame10.Text = "Remuneração do Cargo"
        '
        'trgRemCargo
        '
        Me.trgRemCargo.AutoRedraw = True
        Me.trgRemCargo.Editable = True
        Me.trgRemCargo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgRemCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRemCargo.HorzScrollBar = SUControls.SUGridScrollBar.vtNone
        Me.trgRemCargo.KeyPreview = True
        SUGridColumn45.Alignment = SUControls.SUGridAlignment.vtAlignCenter
        SUGridColumn45.DataType = SUControls.SUGridColumnDataType.vtInteger
        SUGridColumn45.Editable = True
        SUGridColumn45.Field = "cdVerba"
        SUGridColumn45.Header = "Verba"
        SUGridColumn45.LeaveIfEmpty = True
        SUGridColumn45.LeaveIfZero = True
        SUGridColumn45.Length = 0
        SUGridColumn45.Mask = "####"
        SUGridColumn45.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem70.Data = "N"
        SUGridVListItem70.Text = "A"
        SUGridVListItem71.Data = "O"
        SUGridVListItem71.Text = "O"
        SUGridVListItem72.Data = "S"
        SUGridVListItem72.Text = "S"
        SUGridColumn45.VList.Add(SUGridVListItem70)
        SUGridColumn45.VList.Add(SUGridVListItem71)
        SUGridColumn45.VList.Add(SUGridVListItem72)
        SUGridColumn45.VListDefault = 1
        SUGridColumn45.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn45.Width = 12
        SUGridColumn45.ZeroIsValid = False
        SUGridColumn46.Alignment = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn46.Field = "dsVerba"
        SUGridColumn46.Header = "Descrição"
        SUGridColumn46.Length = 0
        SUGridColumn46.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem73.Data = "A"
        SUGridVListItem73.Text = "A"
        SUGridColumn46.VList.Add(SUGridVListItem73)
        SUGridColumn46.VListDefault = 1
        SUGridColumn46.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn46.Width = 41
        SUGridColumn46.ZeroIsValid = False
        SUGridColumn47.Editable = True
        SUGridColumn47.Header = "(+/-)"
        SUGridColumn47.HeaderAlign = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn47.Length = 1
        SUGridColumn47.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem74.Data = "A"
        SUGridVListItem74.Text = "A"
        SUGridColumn47.VList.Add(SUGridVListItem74)
        SUGridColumn47.VListDefault = 1
        SUGridColumn47.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn47.Width = 5
        SUGridColumn47.ZeroIsValid = False
        SUGridColumn48.Editable = True
        SUGridColumn48.Header = "Valor Mensal/Integral"
        SUGridColumn48.Length = 8
        SUGridColumn48.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem75.Data = "Integral"
        SUGridVListItem75.Text = "A"
        SUGridVListItem76.Data = "Mensal"
        SUGridVListItem76.Text = "O"
        SUGridColumn48.VList.Add(SUGridVListItem75)
        SUGridColumn48.VList.Add(SUGridVListItem76)
        SUGridColumn48.VListDefault = 1
        SUGridColumn48.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleTextList
        SUGridColumn48.VListType = SUControls.SUGridVListType.vtVListTypeText
        SUGridColumn48.Width = 26
        SUGridColumn48.ZeroIsValid = False
        SUGridLayout12.Columns.Add(SUGridColumn45)
        SUGridLayout12.Columns.Add(SUGridColumn46)
        SUGridLayout12.Columns.Add(SUGridColumn47)
        SUGridLayout12.Columns.Add(SUGridColumn48)
        Me.trgRemCargo.Layouts.Add(SUGridLayout12)
        Me.trgRemCargo.LineInsertType = SUControls.SUGridLineInsertType.vtLineInsertWithinGroup
        Me.trgRemCargo.Location = New System.Drawing.Point(16, 20)
        Me.trgRemCargo.Name = "trgRemCargo"
        Me.trgRemCargo.RemoveEmptyRowOnExit = True
        Me.trgRemCargo.Size = New System.Drawing.Size(627, 214)
        Me.trgRemCargo.TabIndex = 34
        '
        'picTabs_TabPage11
        '
        Me.picTabs_TabPage11.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage11.Controls.Add(Me.picRemContr)
        Me.picTabs_TabPage11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage11.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage11.Name = "picTabs_TabPage11"
        Me.picTabs_TabPage11.Size = New System.Drawing.Size(991, 278)
        Me.picTabs_TabPage11.TabIndex = 11
        Me.picTabs_TabPage11.Text = "Remun. Contr."
        '
        'picRemContr
        '
        Me.picRemContr.BackColor = System.Drawing.SystemColors.Control
        Me.picRemContr.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picRemContr.Controls.Add(Me.Frame11)
        Me.picRemContr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picRemContr.ForeColor = System.Drawing.SystemColors.Control
        Me.picRemContr.Location = New System.Drawing.Point(4, 4)
        Me.picRemContr.Name = "picRemContr"
        Me.picRemContr.ScaleHeight = 4354.163!
        Me.picRemContr.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picRemContr.ScaleWidth = 10226.48!
        Me.picRemContr.Size = New System.Drawing.Size(683, 278)
        Me.picRemContr.TabIndex = 35
        Me.picRemContr.TabStop = False
        '
        'Frame11
        '
        Me.Frame11.BackColor = System.Drawing.SystemColors.Control
        Me.Frame11.Controls.Add(Me.trgRemContr)
        Me.Frame11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame11.Location = New System.Drawing.Point(8, 8)
        Me.Frame11.Name = "Frame11"
        Me.Frame11.Size = New System.Drawing.Size(662, 251)
        Me.Frame11.TabIndex = 36
        Me.Frame11.TabStop = False
        Me.Frame11.Text = "Remuneração da Contribuição"
        '
        'trgRemContr
        '
        Me.trgRemContr.AutoRedraw = True
        Me.trgRemContr.Editable = True
        Me.trgRemContr.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgRemContr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRemContr.HorzScrollBar = SUControls.SUGridScrollBar.vtNone
        Me.trgRemContr.KeyPreview = True
        SUGridColumn49.Alignment = SUControls.SUGridAlignment.vtAlignCenter
        SUGridColumn49.DataType = SUControls.SUGridColumnDataType.vtInteger
        SUGridColumn49.Editable = True
        SUGridColumn49.Field = "cdVerba"
        SUGridColumn49.Header = "Verba"
        SUGridColumn49.LeaveIfEmpty = True
        SUGridColumn49.LeaveIfZero = True
        SUGridColumn49.Length = 0
        SUGridColumn49.Mask = "####"
        SUGridColumn49.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem77.Data = "N"
        SUGridVListItem77.Text = "A"
        SUGridVListItem78.Data = "O"
        SUGridVListItem78.Text = "O"
        SUGridVListItem79.Data = "S"
        SUGridVListItem79.Text = "S"
        SUGridColumn49.VList.Add(SUGridVListItem77)
        SUGridColumn49.VList.Add(SUGridVListItem78)
        SUGridColumn49.VList.Add(SUGridVListItem79)
        SUGridColumn49.VListDefault = 1
        SUGridColumn49.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn49.Width = 12
        SUGridColumn49.ZeroIsValid = False
        SUGridColumn50.Alignment = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn50.Field = "dsVerba"
        SUGridColumn50.Header = "Descrição"
        SUGridColumn50.Length = 0
        SUGridColumn50.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem80.Data = "A"
        SUGridVListItem80.Text = "A"
        SUGridColumn50.VList.Add(SUGridVListItem80)
        SUGridColumn50.VListDefault = 1
        SUGridColumn50.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn50.Width = 41
        SUGridColumn50.ZeroIsValid = False
        SUGridColumn51.Editable = True
        SUGridColumn51.Header = "(+/-)"
        SUGridColumn51.HeaderAlign = SUControls.SUGridAlignment.vtAlignLeft
        SUGridColumn51.Length = 1
        SUGridColumn51.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem81.Data = "A"
        SUGridVListItem81.Text = "A"
        SUGridColumn51.VList.Add(SUGridVListItem81)
        SUGridColumn51.VListDefault = 1
        SUGridColumn51.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleNormal
        SUGridColumn51.Width = 5
        SUGridColumn51.ZeroIsValid = False
        SUGridColumn52.Editable = True
        SUGridColumn52.Header = "Valor Mensal/Integral"
        SUGridColumn52.Length = 8
        SUGridColumn52.Scrollbar = SUControls.SUGridScrollBar.vtNone
        SUGridVListItem82.Data = "Integral"
        SUGridVListItem82.Text = "A"
        SUGridVListItem83.Data = "Mensal"
        SUGridVListItem83.Text = "O"
        SUGridColumn52.VList.Add(SUGridVListItem82)
        SUGridColumn52.VList.Add(SUGridVListItem83)
        SUGridColumn52.VListDefault = 1
        SUGridColumn52.VListStyle = SUControls.SUGridVListStyleConstants.vtVListStyleTextList
        SUGridColumn52.VListType = SUControls.SUGridVListType.vtVListTypeText
        SUGridColumn52.Width = 26
        SUGridColumn52.ZeroIsValid = False
        SUGridLayout13.Columns.Add(SUGridColumn49)
        SUGridLayout13.Columns.Add(SUGridColumn50)
        SUGridLayout13.Columns.Add(SUGridColumn51)
        SUGridLayout13.Columns.Add(SUGridColumn52)
        Me.trgRemContr.Layouts.Add(SUGridLayout13)
        Me.trgRemContr.LineInsertType = SUControls.SUGridLineInsertType.vtLineInsertWithinGroup
        Me.trgRemContr.Location = New System.Drawing.Point(16, 20)
        Me.trgRemContr.Name = "trgRemContr"
        Me.trgRemContr.RemoveEmptyRowOnExit = True
        Me.trgRemContr.Size = New System.Drawing.Size(627, 214)
        Me.trgRemContr.TabIndex = 37
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(999, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'frmSiprevVerbas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(999, 343)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.HelpContextID = 582000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(27, 147)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSiprevVerbas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verba"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picRemuneracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picRemuneracao.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.tgrRemuneracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picBeneficio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBeneficio.ResumeLayout(False)
        Me.frmEmpAgrupadas.ResumeLayout(False)
        CType(Me.TgrBeneficio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.picPessoal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPessoal.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        CType(Me.tgrPessoal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage3.ResumeLayout(False)
        CType(Me.picPatronal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPatronal.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        CType(Me.tgrPatronal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage4.ResumeLayout(False)
        CType(Me.picBasePatronal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBasePatronal.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        CType(Me.tgrBasePatronal, System.ComponentModel.ISupportInitialize).EndInit()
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
        Me.picTabs_TabPage7.ResumeLayout(False)
        CType(Me.picBaseCalculo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBaseCalculo.ResumeLayout(False)
        Me.Frame7.ResumeLayout(False)
        CType(Me.trgBaseCalculo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage8.ResumeLayout(False)
        CType(Me.picDecimoTerceiro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picDecimoTerceiro.ResumeLayout(False)
        Me.Frame8.ResumeLayout(False)
        CType(Me.trgDecimoTerceiro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage9.ResumeLayout(False)
        CType(Me.picRemBruta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picRemBruta.ResumeLayout(False)
        Me.Frame9.ResumeLayout(False)
        CType(Me.trgRemBruta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage10.ResumeLayout(False)
        CType(Me.picRemCargo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picRemCargo.ResumeLayout(False)
        Me.Frame10.ResumeLayout(False)
        CType(Me.trgRemCargo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage11.ResumeLayout(False)
        CType(Me.picRemContr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picRemContr.ResumeLayout(False)
        Me.Frame11.ResumeLayout(False)
        CType(Me.trgRemContr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
