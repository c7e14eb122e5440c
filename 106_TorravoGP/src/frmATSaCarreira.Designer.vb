Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAtSaCarreira
    Inherits frmBase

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
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.fraProEduInf = New SUControls.SUFrame()
        Me.ocxTAProEnIni = New SUControls.SUTabAssist()
        Me.tgrPro = New SUControls.SUGrid()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.fraProEnSup = New SUControls.SUFrame()
        Me.ocxTAProEnSup = New SUControls.SUTabAssist()
        Me.tgrProEnSup = New SUControls.SUGrid()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.fraMagistrado = New SUControls.SUFrame()
        Me.ocxTAMag = New SUControls.SUTabAssist()
        Me.tgrMagistrado = New SUControls.SUGrid()
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage()
        Me.fraMilitar = New SUControls.SUFrame()
        Me.ocxTAMil = New SUControls.SUTabAssist()
        Me.tgrMilitar = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        Me.fraProEduInf.SuspendLayout()
        CType(Me.tgrPro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        Me.fraProEnSup.SuspendLayout()
        CType(Me.tgrProEnSup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        Me.fraMagistrado.SuspendLayout()
        CType(Me.tgrMagistrado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage3.SuspendLayout()
        Me.fraMilitar.SuspendLayout()
        CType(Me.tgrMilitar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage3)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(4, 40)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(495, 309)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = 0
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 9
        Me.picTabs.TabMaxWidth = 0.0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.fraProEduInf)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(487, 281)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Professor Ensino Inicial"
        '
        'fraProEduInf
        '
        Me.fraProEduInf.BackColor = System.Drawing.SystemColors.Control
        Me.fraProEduInf.Controls.Add(Me.ocxTAProEnIni)
        Me.fraProEduInf.Controls.Add(Me.tgrPro)
        Me.fraProEduInf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraProEduInf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraProEduInf.Location = New System.Drawing.Point(12, 12)
        Me.fraProEduInf.Name = "fraProEduInf"
        Me.fraProEduInf.Size = New System.Drawing.Size(466, 256)
        Me.fraProEduInf.TabIndex = 1
        Me.fraProEduInf.TabStop = False
        Me.fraProEduInf.Text = "Cargos de Professor Educação Infantil, Ensino Fundamental e Médio"
        '
        'ocxTAProEnIni
        '
        Me.ocxTAProEnIni.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTAProEnIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTAProEnIni.Location = New System.Drawing.Point(404, 240)
        Me.ocxTAProEnIni.Name = "ocxTAProEnIni"
        Me.ocxTAProEnIni.Size = New System.Drawing.Size(57, 13)
        Me.ocxTAProEnIni.TabIndex = 2
        Me.ocxTAProEnIni.TabObject = "picTabs"
        Me.ocxTAProEnIni.TabPage = 0
        '
        'tgrPro
        '
        Me.tgrPro.AutoRedraw = True
        Me.tgrPro.Editable = True
        Me.tgrPro.FillStyle = CType(0, Byte)
        Me.tgrPro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrPro.HelpContextID = 225060
        Me.tgrPro.InsertEmptyRowOnEnter = True
        Me.tgrPro.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.SUInteger
        SuGridColumn1.Editable = True
        SuGridColumn1.Field = "cdVerba"
        SuGridColumn1.Header = "Cargo"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "###0"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.ValidateWithClick = True
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 16
        SuGridColumn1.ZeroIsValid = True
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Field = "dsCargo"
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn2.Length = 0
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 40
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.tgrPro.Layouts.Add(SuGridLayout1)
        Me.tgrPro.LineInsertType = SUControls.SUGridLineInsertType.BelowBeforeInsert
        Me.tgrPro.Location = New System.Drawing.Point(5, 15)
        Me.tgrPro.Name = "tgrPro"
        Me.tgrPro.Size = New System.Drawing.Size(453, 232)
        Me.tgrPro.TabIndex = 1
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.fraProEnSup)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(487, 281)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Professor Ensino Superior"
        '
        'fraProEnSup
        '
        Me.fraProEnSup.BackColor = System.Drawing.SystemColors.Control
        Me.fraProEnSup.Controls.Add(Me.ocxTAProEnSup)
        Me.fraProEnSup.Controls.Add(Me.tgrProEnSup)
        Me.fraProEnSup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraProEnSup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraProEnSup.Location = New System.Drawing.Point(12, 12)
        Me.fraProEnSup.Name = "fraProEnSup"
        Me.fraProEnSup.Size = New System.Drawing.Size(466, 256)
        Me.fraProEnSup.TabIndex = 3
        Me.fraProEnSup.TabStop = False
        Me.fraProEnSup.Text = "Cargos de Professor Ensino Superior"
        '
        'ocxTAProEnSup
        '
        Me.ocxTAProEnSup.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTAProEnSup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTAProEnSup.Location = New System.Drawing.Point(408, 240)
        Me.ocxTAProEnSup.Name = "ocxTAProEnSup"
        Me.ocxTAProEnSup.Size = New System.Drawing.Size(57, 13)
        Me.ocxTAProEnSup.TabIndex = 4
        Me.ocxTAProEnSup.TabObject = "picTabs"
        Me.ocxTAProEnSup.TabPage = 1
        '
        'tgrProEnSup
        '
        Me.tgrProEnSup.AutoRedraw = True
        Me.tgrProEnSup.Editable = True
        Me.tgrProEnSup.FillStyle = CType(0, Byte)
        Me.tgrProEnSup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrProEnSup.HelpContextID = 225060
        Me.tgrProEnSup.InsertEmptyRowOnEnter = True
        Me.tgrProEnSup.KeyPreview = True
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.SUInteger
        SuGridColumn3.Editable = True
        SuGridColumn3.Field = "cdVerba"
        SuGridColumn3.Header = "Cargo"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn3.LeaveIfEmpty = True
        SuGridColumn3.LeaveIfZero = True
        SuGridColumn3.Length = 0
        SuGridColumn3.Mask = "###0"
        SuGridColumn3.Required = True
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.ValidateWithClick = True
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 16
        SuGridColumn3.ZeroIsValid = True
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn4.Field = "dsCargo"
        SuGridColumn4.Header = "Descrição"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn4.Length = 0
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 40
        SuGridColumn4.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn3)
        SuGridLayout2.Columns.Add(SuGridColumn4)
        Me.tgrProEnSup.Layouts.Add(SuGridLayout2)
        Me.tgrProEnSup.LineInsertType = SUControls.SUGridLineInsertType.BelowBeforeInsert
        Me.tgrProEnSup.Location = New System.Drawing.Point(5, 15)
        Me.tgrProEnSup.Name = "tgrProEnSup"
        Me.tgrProEnSup.Size = New System.Drawing.Size(453, 232)
        Me.tgrProEnSup.TabIndex = 3
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.fraMagistrado)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(487, 281)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Magistrado"
        '
        'fraMagistrado
        '
        Me.fraMagistrado.BackColor = System.Drawing.SystemColors.Control
        Me.fraMagistrado.Controls.Add(Me.ocxTAMag)
        Me.fraMagistrado.Controls.Add(Me.tgrMagistrado)
        Me.fraMagistrado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMagistrado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMagistrado.Location = New System.Drawing.Point(12, 12)
        Me.fraMagistrado.Name = "fraMagistrado"
        Me.fraMagistrado.Size = New System.Drawing.Size(466, 256)
        Me.fraMagistrado.TabIndex = 5
        Me.fraMagistrado.TabStop = False
        Me.fraMagistrado.Text = "Cargos de Magistrado"
        '
        'ocxTAMag
        '
        Me.ocxTAMag.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTAMag.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTAMag.Location = New System.Drawing.Point(396, 232)
        Me.ocxTAMag.Name = "ocxTAMag"
        Me.ocxTAMag.Size = New System.Drawing.Size(57, 13)
        Me.ocxTAMag.TabIndex = 6
        Me.ocxTAMag.TabObject = "picTabs"
        Me.ocxTAMag.TabPage = 2
        '
        'tgrMagistrado
        '
        Me.tgrMagistrado.AutoRedraw = True
        Me.tgrMagistrado.Editable = True
        Me.tgrMagistrado.FillStyle = CType(0, Byte)
        Me.tgrMagistrado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrMagistrado.HelpContextID = 225060
        Me.tgrMagistrado.InsertEmptyRowOnEnter = True
        Me.tgrMagistrado.KeyPreview = True
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.SUInteger
        SuGridColumn5.Editable = True
        SuGridColumn5.Field = "cdVerba"
        SuGridColumn5.Header = "Cargo"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn5.LeaveIfEmpty = True
        SuGridColumn5.LeaveIfZero = True
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "###0"
        SuGridColumn5.Required = True
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn5.ValidateWithClick = True
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 16
        SuGridColumn5.ZeroIsValid = True
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn6.Field = "dsCargo"
        SuGridColumn6.Header = "Descrição"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn6.Length = 0
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 40
        SuGridColumn6.ZeroIsValid = False
        SuGridLayout3.Columns.Add(SuGridColumn5)
        SuGridLayout3.Columns.Add(SuGridColumn6)
        Me.tgrMagistrado.Layouts.Add(SuGridLayout3)
        Me.tgrMagistrado.LineInsertType = SUControls.SUGridLineInsertType.BelowBeforeInsert
        Me.tgrMagistrado.Location = New System.Drawing.Point(4, 16)
        Me.tgrMagistrado.Name = "tgrMagistrado"
        Me.tgrMagistrado.Size = New System.Drawing.Size(457, 232)
        Me.tgrMagistrado.TabIndex = 5
        '
        'picTabs_TabPage3
        '
        Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage3.Controls.Add(Me.fraMilitar)
        Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Size = New System.Drawing.Size(487, 281)
        Me.picTabs_TabPage3.TabIndex = 3
        Me.picTabs_TabPage3.Text = "Militar"
        '
        'fraMilitar
        '
        Me.fraMilitar.BackColor = System.Drawing.SystemColors.Control
        Me.fraMilitar.Controls.Add(Me.ocxTAMil)
        Me.fraMilitar.Controls.Add(Me.tgrMilitar)
        Me.fraMilitar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMilitar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMilitar.Location = New System.Drawing.Point(12, 12)
        Me.fraMilitar.Name = "fraMilitar"
        Me.fraMilitar.Size = New System.Drawing.Size(466, 256)
        Me.fraMilitar.TabIndex = 7
        Me.fraMilitar.TabStop = False
        Me.fraMilitar.Text = "Cargos de Militar"
        '
        'ocxTAMil
        '
        Me.ocxTAMil.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ocxTAMil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxTAMil.Location = New System.Drawing.Point(412, 240)
        Me.ocxTAMil.Name = "ocxTAMil"
        Me.ocxTAMil.Size = New System.Drawing.Size(57, 13)
        Me.ocxTAMil.TabIndex = 8
        Me.ocxTAMil.TabObject = "picTabs"
        Me.ocxTAMil.TabPage = 3
        '
        'tgrMilitar
        '
        Me.tgrMilitar.AutoRedraw = True
        Me.tgrMilitar.Editable = True
        Me.tgrMilitar.FillStyle = CType(0, Byte)
        Me.tgrMilitar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrMilitar.HelpContextID = 225060
        Me.tgrMilitar.InsertEmptyRowOnEnter = True
        Me.tgrMilitar.KeyPreview = True
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.SUInteger
        SuGridColumn7.Editable = True
        SuGridColumn7.Field = "cdVerba"
        SuGridColumn7.Header = "Cargo"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn7.LeaveIfEmpty = True
        SuGridColumn7.LeaveIfZero = True
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "###0"
        SuGridColumn7.Required = True
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 16
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn8.Field = "dsCargo"
        SuGridColumn8.Header = "Descrição"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn8.Length = 0
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 40
        SuGridColumn8.ZeroIsValid = False
        SuGridLayout4.Columns.Add(SuGridColumn7)
        SuGridLayout4.Columns.Add(SuGridColumn8)
        Me.tgrMilitar.Layouts.Add(SuGridLayout4)
        Me.tgrMilitar.LineInsertType = SUControls.SUGridLineInsertType.BelowBeforeInsert
        Me.tgrMilitar.Location = New System.Drawing.Point(4, 16)
        Me.tgrMilitar.Name = "tgrMilitar"
        Me.tgrMilitar.Size = New System.Drawing.Size(457, 232)
        Me.tgrMilitar.TabIndex = 7
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, Byte)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(503, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmAtSaCarreira
        '
        Me.BorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(503, 350)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.HelpContextID = 225000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(128, 57)
        Me.MaxButton = False
        Me.MdiChild = True
        Me.Name = "frmAtSaCarreira"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Carreira"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        Me.fraProEduInf.ResumeLayout(False)
        CType(Me.tgrPro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        Me.fraProEnSup.ResumeLayout(False)
        CType(Me.tgrProEnSup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        Me.fraMagistrado.ResumeLayout(False)
        CType(Me.tgrMagistrado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage3.ResumeLayout(False)
        Me.fraMilitar.ResumeLayout(False)
        CType(Me.tgrMilitar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents fraProEduInf As SUControls.SUFrame
    Public WithEvents ocxTAProEnIni As SUControls.SUTabAssist
    Public WithEvents tgrPro As SUControls.SUGrid
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents fraProEnSup As SUControls.SUFrame
    Public WithEvents ocxTAProEnSup As SUControls.SUTabAssist
    Public WithEvents tgrProEnSup As SUControls.SUGrid
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents fraMagistrado As SUControls.SUFrame
    Public WithEvents ocxTAMag As SUControls.SUTabAssist
    Public WithEvents tgrMagistrado As SUControls.SUGrid
    Public WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents fraMilitar As SUControls.SUFrame
    Public WithEvents ocxTAMil As SUControls.SUTabAssist
    Public WithEvents tgrMilitar As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
