<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBoletimVariavel
    Inherits frmBase

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub InitializeComponents()

        MyBase.ObjectIsInitializing = True
        InitializeComponent()

        MyBase.ObjectIsInitializing = False

    End Sub

    'Form overrides dispose to clean up the component list.
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout6 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBoletimVariavel))
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkPadrao = New SUControls.SUCheckBox()
        Me.picPrincipal = New SUControls.SUTab()
        Me.picPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.panPagina1 = New SUControls.SUPictureBox()
        Me.tgrBoletim_001 = New SUControls.SUGrid()
        Me.picPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.panPagina2 = New SUControls.SUPictureBox()
        Me.tgrBoletim_002 = New SUControls.SUGrid()
        Me.picPrincipal_TabPage2 = New System.Windows.Forms.TabPage()
        Me.panPagina3 = New SUControls.SUPictureBox()
        Me.tgrBoletim_003 = New SUControls.SUGrid()
        Me.picPrincipal_TabPage3 = New System.Windows.Forms.TabPage()
        Me.panPagina4 = New SUControls.SUPictureBox()
        Me.tgrBoletim_004 = New SUControls.SUGrid()
        Me.picPrincipal_TabPage4 = New System.Windows.Forms.TabPage()
        Me.panPagina5 = New SUControls.SUPictureBox()
        Me.tgrBoletim_005 = New SUControls.SUGrid()
        Me.picPrincipal_TabPage5 = New System.Windows.Forms.TabPage()
        Me.panPagina6 = New SUControls.SUPictureBox()
        Me.tgrBoletim_006 = New SUControls.SUGrid()
        Me.mskcdtipocadastro = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblMensagem = New SUControls.SULabel()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal.SuspendLayout()
        Me.picPrincipal_TabPage0.SuspendLayout()
        CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina1.SuspendLayout()
        CType(Me.tgrBoletim_001, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage1.SuspendLayout()
        CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina2.SuspendLayout()
        CType(Me.tgrBoletim_002, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage2.SuspendLayout()
        CType(Me.panPagina3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina3.SuspendLayout()
        CType(Me.tgrBoletim_003, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage3.SuspendLayout()
        CType(Me.panPagina4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina4.SuspendLayout()
        CType(Me.tgrBoletim_004, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage4.SuspendLayout()
        CType(Me.panPagina5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina5.SuspendLayout()
        CType(Me.tgrBoletim_005, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage5.SuspendLayout()
        CType(Me.panPagina6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panPagina6.SuspendLayout()
        CType(Me.tgrBoletim_006, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdtipocadastro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkPadrao
        '
        Me.chkPadrao.BackColor = System.Drawing.SystemColors.Control
        Me.chkPadrao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPadrao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPadrao.Location = New System.Drawing.Point(112, 71)
        Me.chkPadrao.Name = "chkPadrao"
        Me.chkPadrao.Size = New System.Drawing.Size(161, 18)
        Me.chkPadrao.TabIndex = 1
        Me.chkPadrao.TabStop = False
        Me.chkPadrao.Text = "Considera &Dados Padrão"
        Me.chkPadrao.UseVisualStyleBackColor = False
        '
        'picPrincipal
        '
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage0)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage1)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage2)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage3)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage4)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage5)
        Me.picPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal.ItemSize = New System.Drawing.Size(62, 20)
        Me.picPrincipal.Location = New System.Drawing.Point(4, 96)
        Me.picPrincipal.Multiline = True
        Me.picPrincipal.Name = "picPrincipal"
        Me.picPrincipal.SelectedIndex = 0
        Me.picPrincipal.ShowToolTips = True
        Me.picPrincipal.Size = New System.Drawing.Size(614, 253)
        Me.picPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picPrincipal.Tab = CType(0, Short)
        Me.picPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picPrincipal.TabIndex = 2
        Me.picPrincipal.TabMaxWidth = 0!
        Me.picPrincipal.TabStop = False
        '
        'picPrincipal_TabPage0
        '
        Me.picPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage0.Controls.Add(Me.panPagina1)
        Me.picPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage0.Name = "picPrincipal_TabPage0"
        Me.picPrincipal_TabPage0.Size = New System.Drawing.Size(606, 225)
        Me.picPrincipal_TabPage0.TabIndex = 0
        Me.picPrincipal_TabPage0.Text = "panPagina1"
        '
        'panPagina1
        '
        Me.panPagina1.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina1.BorderStyle = CType(0, Short)
        Me.panPagina1.Controls.Add(Me.tgrBoletim_001)
        Me.panPagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina1.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina1.Location = New System.Drawing.Point(4, 4)
        Me.panPagina1.Name = "panPagina1"
        Me.panPagina1.Size = New System.Drawing.Size(605, 217)
        Me.panPagina1.TabIndex = 3
        '
        'tgrBoletim_001
        '
        Me.tgrBoletim_001.AutoRedraw = True
        Me.tgrBoletim_001.Editable = True
        Me.tgrBoletim_001.FillStyle = 0
        Me.tgrBoletim_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrBoletim_001.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn1.Field = "daHabilitacaoRF"
        SUGridColumn1.Header = "Campo"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn1.Length = 0
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 30
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Conteúdo"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn2.Length = 40
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 40
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn3.Header = "Descrição"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn3.Length = 23
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 23
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.tgrBoletim_001.Layouts.Add(SUGridLayout1)
        Me.tgrBoletim_001.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.tgrBoletim_001.Location = New System.Drawing.Point(5, 8)
        Me.tgrBoletim_001.Name = "tgrBoletim_001"
        Me.tgrBoletim_001.Size = New System.Drawing.Size(593, 196)
        Me.tgrBoletim_001.TabIndex = 3
        '
        'picPrincipal_TabPage1
        '
        Me.picPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage1.Controls.Add(Me.panPagina2)
        Me.picPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage1.Name = "picPrincipal_TabPage1"
        Me.picPrincipal_TabPage1.Size = New System.Drawing.Size(606, 225)
        Me.picPrincipal_TabPage1.TabIndex = 1
        Me.picPrincipal_TabPage1.Text = "panPagina2"
        '
        'panPagina2
        '
        Me.panPagina2.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina2.BorderStyle = CType(0, Short)
        Me.panPagina2.Controls.Add(Me.tgrBoletim_002)
        Me.panPagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina2.Location = New System.Drawing.Point(4, 4)
        Me.panPagina2.Name = "panPagina2"
        Me.panPagina2.Size = New System.Drawing.Size(605, 217)
        Me.panPagina2.TabIndex = 4
        '
        'tgrBoletim_002
        '
        Me.tgrBoletim_002.AutoRedraw = True
        Me.tgrBoletim_002.Editable = True
        Me.tgrBoletim_002.FillStyle = 0
        Me.tgrBoletim_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrBoletim_002.KeyPreview = True
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn4.Field = "daHabilitacaoRF"
        SUGridColumn4.Header = "Campo"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn4.Length = 0
        SUGridColumn4.Required = True
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 30
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Conteúdo"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn5.Length = 40
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 40
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn6.Header = "Descrição"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn6.Length = 0
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 23
        SUGridColumn6.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn4)
        SUGridLayout2.Columns.Add(SUGridColumn5)
        SUGridLayout2.Columns.Add(SUGridColumn6)
        Me.tgrBoletim_002.Layouts.Add(SUGridLayout2)
        Me.tgrBoletim_002.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.tgrBoletim_002.Location = New System.Drawing.Point(8, 8)
        Me.tgrBoletim_002.Name = "tgrBoletim_002"
        Me.tgrBoletim_002.Size = New System.Drawing.Size(593, 196)
        Me.tgrBoletim_002.TabIndex = 4
        '
        'picPrincipal_TabPage2
        '
        Me.picPrincipal_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage2.Controls.Add(Me.panPagina3)
        Me.picPrincipal_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage2.Name = "picPrincipal_TabPage2"
        Me.picPrincipal_TabPage2.Size = New System.Drawing.Size(606, 225)
        Me.picPrincipal_TabPage2.TabIndex = 2
        Me.picPrincipal_TabPage2.Text = "panPagina3"
        '
        'panPagina3
        '
        Me.panPagina3.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina3.BorderStyle = CType(0, Short)
        Me.panPagina3.Controls.Add(Me.tgrBoletim_003)
        Me.panPagina3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina3.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina3.Location = New System.Drawing.Point(4, 4)
        Me.panPagina3.Name = "panPagina3"
        Me.panPagina3.Size = New System.Drawing.Size(605, 217)
        Me.panPagina3.TabIndex = 5
        '
        'tgrBoletim_003
        '
        Me.tgrBoletim_003.AutoRedraw = True
        Me.tgrBoletim_003.Editable = True
        Me.tgrBoletim_003.FillStyle = 0
        Me.tgrBoletim_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrBoletim_003.KeyPreview = True
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn7.Field = "daHabilitacaoRF"
        SUGridColumn7.Header = "Campo"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn7.Length = 0
        SUGridColumn7.Required = True
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 30
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn8.Editable = True
        SUGridColumn8.Header = "Conteúdo"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn8.Length = 40
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 40
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn9.Header = "Descrição"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn9.Length = 0
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 23
        SUGridColumn9.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn7)
        SUGridLayout3.Columns.Add(SUGridColumn8)
        SUGridLayout3.Columns.Add(SUGridColumn9)
        Me.tgrBoletim_003.Layouts.Add(SUGridLayout3)
        Me.tgrBoletim_003.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.tgrBoletim_003.Location = New System.Drawing.Point(8, 8)
        Me.tgrBoletim_003.Name = "tgrBoletim_003"
        Me.tgrBoletim_003.Size = New System.Drawing.Size(593, 196)
        Me.tgrBoletim_003.TabIndex = 5
        '
        'picPrincipal_TabPage3
        '
        Me.picPrincipal_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage3.Controls.Add(Me.panPagina4)
        Me.picPrincipal_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage3.Name = "picPrincipal_TabPage3"
        Me.picPrincipal_TabPage3.Size = New System.Drawing.Size(606, 225)
        Me.picPrincipal_TabPage3.TabIndex = 3
        Me.picPrincipal_TabPage3.Text = "panPagina4"
        '
        'panPagina4
        '
        Me.panPagina4.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina4.BorderStyle = CType(0, Short)
        Me.panPagina4.Controls.Add(Me.tgrBoletim_004)
        Me.panPagina4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina4.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina4.Location = New System.Drawing.Point(4, 4)
        Me.panPagina4.Name = "panPagina4"
        Me.panPagina4.Size = New System.Drawing.Size(605, 217)
        Me.panPagina4.TabIndex = 6
        '
        'tgrBoletim_004
        '
        Me.tgrBoletim_004.AutoRedraw = True
        Me.tgrBoletim_004.Editable = True
        Me.tgrBoletim_004.FillStyle = 0
        Me.tgrBoletim_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrBoletim_004.KeyPreview = True
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn10.Field = "daHabilitacaoRF"
        SUGridColumn10.Header = "Campo"
        SUGridColumn10.HeaderAlign = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn10.Length = 0
        SUGridColumn10.Required = True
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = 30
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn11.Editable = True
        SUGridColumn11.Header = "Conteúdo"
        SUGridColumn11.HeaderAlign = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn11.Length = 40
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn11.VListStyle = 0
        SUGridColumn11.Width = 40
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn12.Header = "Descrição"
        SUGridColumn12.HeaderAlign = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn12.Length = 0
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn12.VListStyle = 0
        SUGridColumn12.Width = 23
        SUGridColumn12.ZeroIsValid = False
        SUGridLayout4.Columns.Add(SUGridColumn10)
        SUGridLayout4.Columns.Add(SUGridColumn11)
        SUGridLayout4.Columns.Add(SUGridColumn12)
        Me.tgrBoletim_004.Layouts.Add(SUGridLayout4)
        Me.tgrBoletim_004.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.tgrBoletim_004.Location = New System.Drawing.Point(8, 4)
        Me.tgrBoletim_004.Name = "tgrBoletim_004"
        Me.tgrBoletim_004.Size = New System.Drawing.Size(593, 196)
        Me.tgrBoletim_004.TabIndex = 6
        '
        'picPrincipal_TabPage4
        '
        Me.picPrincipal_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage4.Controls.Add(Me.panPagina5)
        Me.picPrincipal_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage4.Name = "picPrincipal_TabPage4"
        Me.picPrincipal_TabPage4.Size = New System.Drawing.Size(606, 225)
        Me.picPrincipal_TabPage4.TabIndex = 4
        Me.picPrincipal_TabPage4.Text = "panPagina5"
        '
        'panPagina5
        '
        Me.panPagina5.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina5.BorderStyle = CType(0, Short)
        Me.panPagina5.Controls.Add(Me.tgrBoletim_005)
        Me.panPagina5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina5.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina5.Location = New System.Drawing.Point(4, 4)
        Me.panPagina5.Name = "panPagina5"
        Me.panPagina5.Size = New System.Drawing.Size(605, 217)
        Me.panPagina5.TabIndex = 7
        '
        'tgrBoletim_005
        '
        Me.tgrBoletim_005.AutoRedraw = True
        Me.tgrBoletim_005.Editable = True
        Me.tgrBoletim_005.FillStyle = 0
        Me.tgrBoletim_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrBoletim_005.KeyPreview = True
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn13.Field = "daHabilitacaoRF"
        SUGridColumn13.Header = "Campo"
        SUGridColumn13.HeaderAlign = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn13.Length = 0
        SUGridColumn13.Required = True
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn13.VListStyle = 0
        SUGridColumn13.Width = 30
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn14.Editable = True
        SUGridColumn14.Header = "Conteúdo"
        SUGridColumn14.HeaderAlign = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn14.Length = 40
        SUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn14.VListStyle = 0
        SUGridColumn14.Width = 40
        SUGridColumn14.ZeroIsValid = False
        SUGridColumn15.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn15.Header = "Descrição"
        SUGridColumn15.HeaderAlign = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn15.Length = 0
        SUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn15.VListStyle = 0
        SUGridColumn15.Width = 23
        SUGridColumn15.ZeroIsValid = False
        SUGridLayout5.Columns.Add(SUGridColumn13)
        SUGridLayout5.Columns.Add(SUGridColumn14)
        SUGridLayout5.Columns.Add(SUGridColumn15)
        Me.tgrBoletim_005.Layouts.Add(SUGridLayout5)
        Me.tgrBoletim_005.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.tgrBoletim_005.Location = New System.Drawing.Point(8, 8)
        Me.tgrBoletim_005.Name = "tgrBoletim_005"
        Me.tgrBoletim_005.Size = New System.Drawing.Size(593, 196)
        Me.tgrBoletim_005.TabIndex = 7
        '
        'picPrincipal_TabPage5
        '
        Me.picPrincipal_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage5.Controls.Add(Me.panPagina6)
        Me.picPrincipal_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage5.Name = "picPrincipal_TabPage5"
        Me.picPrincipal_TabPage5.Size = New System.Drawing.Size(606, 225)
        Me.picPrincipal_TabPage5.TabIndex = 5
        Me.picPrincipal_TabPage5.Text = "panPagina6"
        '
        'panPagina6
        '
        Me.panPagina6.BackColor = System.Drawing.SystemColors.Control
        Me.panPagina6.BorderStyle = CType(0, Short)
        Me.panPagina6.Controls.Add(Me.tgrBoletim_006)
        Me.panPagina6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panPagina6.ForeColor = System.Drawing.SystemColors.Control
        Me.panPagina6.Location = New System.Drawing.Point(4, 4)
        Me.panPagina6.Name = "panPagina6"
        Me.panPagina6.Size = New System.Drawing.Size(605, 217)
        Me.panPagina6.TabIndex = 8
        '
        'tgrBoletim_006
        '
        Me.tgrBoletim_006.AutoRedraw = True
        Me.tgrBoletim_006.Editable = True
        Me.tgrBoletim_006.FillStyle = 0
        Me.tgrBoletim_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrBoletim_006.KeyPreview = True
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn16.Field = "daHabilitacaoRF"
        SUGridColumn16.Header = "Campo"
        SUGridColumn16.HeaderAlign = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn16.Length = 0
        SUGridColumn16.Required = True
        SUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn16.VListStyle = 0
        SUGridColumn16.Width = 30
        SUGridColumn16.ZeroIsValid = False
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn17.Editable = True
        SUGridColumn17.Header = "Conteúdo"
        SUGridColumn17.HeaderAlign = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn17.Length = 40
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn17.VListStyle = 0
        SUGridColumn17.Width = 40
        SUGridColumn17.ZeroIsValid = False
        SUGridColumn18.Alignment = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn18.Header = "Descrição"
        SUGridColumn18.HeaderAlign = SUControls.SUGridAlignment.CenterLeft
        SUGridColumn18.Length = 30
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn18.VListStyle = 0
        SUGridColumn18.Width = 23
        SUGridColumn18.ZeroIsValid = False
        SUGridLayout6.Columns.Add(SUGridColumn16)
        SUGridLayout6.Columns.Add(SUGridColumn17)
        SUGridLayout6.Columns.Add(SUGridColumn18)
        Me.tgrBoletim_006.Layouts.Add(SUGridLayout6)
        Me.tgrBoletim_006.LineInsertType = SUControls.SUGridLineInsertType.None
        Me.tgrBoletim_006.Location = New System.Drawing.Point(8, 8)
        Me.tgrBoletim_006.Name = "tgrBoletim_006"
        Me.tgrBoletim_006.Size = New System.Drawing.Size(593, 196)
        Me.tgrBoletim_006.TabIndex = 8
        '
        'mskcdtipocadastro
        '
        Me.mskcdtipocadastro.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.mskcdtipocadastro.Caption = "Código da Tabela:"
        Me.mskcdtipocadastro.ConsiderNullAsZero = False
        Me.mskcdtipocadastro.DataType = SUControls.SUMaskDataType.Int
        Me.mskcdtipocadastro.DescriptionLength = 40
        Me.mskcdtipocadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdtipocadastro.HelpButton = True
        Me.mskcdtipocadastro.KeyPreview = True
        Me.mskcdtipocadastro.Location = New System.Drawing.Point(16, 47)
        Me.mskcdtipocadastro.Mask = "####"
        Me.mskcdtipocadastro.Name = "mskcdtipocadastro"
        Me.mskcdtipocadastro.Scrollbars = CType(4, Short)
        Me.mskcdtipocadastro.Size = New System.Drawing.Size(598, 20)
        Me.mskcdtipocadastro.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "P"
        SUButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SUButtonBarButton3.Text = "Padrão"
        SUButtonBarButton4.AccessKey = "C"
        SUButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SUButtonBarButton4.Text = "Campos"
        SUButtonBarButton5.AccessKey = "L"
        SUButtonBarButton5.CausesValidation = False
        SUButtonBarButton5.Default = True
        SUButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(622, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'lblMensagem
        '
        Me.lblMensagem.BorderStyle = CType(1, Short)
        Me.lblMensagem.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblMensagem.Location = New System.Drawing.Point(0, 352)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Size = New System.Drawing.Size(622, 17)
        Me.lblMensagem.TabIndex = 11
        Me.lblMensagem.Text = "Label de Informação"
        Me.lblMensagem.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmBoletimVariavel
        '
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(622, 369)
        Me.Controls.Add(Me.lblMensagem)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkPadrao)
        Me.Controls.Add(Me.picPrincipal)
        Me.Controls.Add(Me.mskcdtipocadastro)
        Me.HelpContextID = 489000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(198, 260)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmBoletimVariavel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cadastramento"
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal.ResumeLayout(False)
        Me.picPrincipal_TabPage0.ResumeLayout(False)
        CType(Me.panPagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina1.ResumeLayout(False)
        CType(Me.tgrBoletim_001, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage1.ResumeLayout(False)
        CType(Me.panPagina2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina2.ResumeLayout(False)
        CType(Me.tgrBoletim_002, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage2.ResumeLayout(False)
        CType(Me.panPagina3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina3.ResumeLayout(False)
        CType(Me.tgrBoletim_003, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage3.ResumeLayout(False)
        CType(Me.panPagina4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina4.ResumeLayout(False)
        CType(Me.tgrBoletim_004, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage4.ResumeLayout(False)
        CType(Me.panPagina5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina5.ResumeLayout(False)
        CType(Me.tgrBoletim_005, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage5.ResumeLayout(False)
        CType(Me.panPagina6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panPagina6.ResumeLayout(False)
        CType(Me.tgrBoletim_006, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdtipocadastro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents chkPadrao As SUControls.SUCheckBox
    Public WithEvents picPrincipal As SUControls.SUTab
    Public WithEvents picPrincipal_TabPage0 As TabPage
    Public WithEvents panPagina1 As SUControls.SUPictureBox
    Public WithEvents tgrBoletim_001 As SUControls.SUGrid
    Public WithEvents picPrincipal_TabPage1 As TabPage
    Public WithEvents panPagina2 As SUControls.SUPictureBox
    Public WithEvents tgrBoletim_002 As SUControls.SUGrid
    Public WithEvents picPrincipal_TabPage2 As TabPage
    Public WithEvents panPagina3 As SUControls.SUPictureBox
    Public WithEvents tgrBoletim_003 As SUControls.SUGrid
    Public WithEvents picPrincipal_TabPage3 As TabPage
    Public WithEvents panPagina4 As SUControls.SUPictureBox
    Public WithEvents tgrBoletim_004 As SUControls.SUGrid
    Public WithEvents picPrincipal_TabPage4 As TabPage
    Public WithEvents panPagina5 As SUControls.SUPictureBox
    Public WithEvents tgrBoletim_005 As SUControls.SUGrid
    Public WithEvents picPrincipal_TabPage5 As TabPage
    Public WithEvents panPagina6 As SUControls.SUPictureBox
    Public WithEvents tgrBoletim_006 As SUControls.SUGrid
    Public WithEvents mskcdtipocadastro As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents lblMensagem As SUControls.SULabel
End Class
