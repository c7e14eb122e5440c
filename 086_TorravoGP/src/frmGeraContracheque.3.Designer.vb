Partial Class frmGeraContracheque
    Inherits Torravo.GP.frmBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim SUGridLayout7 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridLayout8 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridLayout9 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridLayout10 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridLayout11 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridLayout12 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridLayout13 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn

        Me.trgVerbas_013.Layouts.Add(SUGridLayout7)
        Me.trgVerbas_013.LineInsertType = SUControls.SUGridLineInsertType.Append
        Me.trgVerbas_013.Location = New System.Drawing.Point(16, 8)
        Me.trgVerbas_013.MarqueeStyle = SUControls.SUGridMarqueeStyle.HeavyBorder
        Me.trgVerbas_013.Name = "trgVerbas_013"
        Me.trgVerbas_013.RemoveEmptyRowOnExit = True
        Me.trgVerbas_013.Size = New System.Drawing.Size(588, 70)
        Me.trgVerbas_013.TabIndex = 127
        Me.trgVerbas_013.Tag = "0"
        SUGridLayout7.Columns.Add(SUGridColumn13)
        SUGridLayout7.Columns.Add(SUGridColumn14)
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn13.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn13.DataType = SUControls.SUGridColumnDataType.Int32
        SUGridColumn13.Editable = True
        SUGridColumn13.FetchAttributes = False
        SUGridColumn13.Field = ""
        SUGridColumn13.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn13.Header = "Verba"
        SUGridColumn13.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn13.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn13.HelpButton = False
        SUGridColumn13.HelpContextID = 0
        SUGridColumn13.LeaveIfEmpty = True
        SUGridColumn13.LeaveIfZero = True
        SUGridColumn13.Length = 4
        SUGridColumn13.Mask = "###0"
        SUGridColumn13.Required = True
        SUGridColumn13.VListType = SUControls.SUGridVListType.None
        SUGridColumn13.Visible = True
        SUGridColumn13.Width = 15
        SUGridColumn14.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn14.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn14.DataType = SUControls.SUGridColumnDataType.String
        SUGridColumn14.Editable = False
        SUGridColumn14.FetchAttributes = False
        SUGridColumn14.Field = ""
        SUGridColumn14.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn14.Header = "Descrição"
        SUGridColumn14.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn14.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn14.HelpButton = False
        SUGridColumn14.HelpContextID = 0
        SUGridColumn14.LeaveIfEmpty = False
        SUGridColumn14.LeaveIfZero = False
        SUGridColumn14.Length = 25
        SUGridColumn14.Mask = ""
        SUGridColumn14.Required = False
        SUGridColumn14.VListType = SUControls.SUGridVListType.None
        SUGridColumn14.Visible = True
        SUGridColumn14.Width = 50

        ' 
        ' picTabsVerbasCEF_TabPage1
        ' 
        Me.picTabsVerbasCEF_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabsVerbasCEF_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabsVerbasCEF_TabPage1.Name = "picTabsVerbasCEF_TabPage1"
        Me.picTabsVerbasCEF_TabPage1.Text = "Base INSS"
        ' 
        ' PicVerbaInss_001
        ' 
        Me.PicVerbaInss_001.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.PicVerbaInss_001.BackColor = VBLibrary.VB6Support.FromOleColor6(&HFFC080)
        Me.PicVerbaInss_001.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PicVerbaInss_001.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.PicVerbaInss_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicVerbaInss_001.Location = New System.Drawing.Point(4, 4)
        Me.PicVerbaInss_001.Name = "PicVerbaInss_001"
        Me.PicVerbaInss_001.ScaleHeight = 1102.739!
        Me.PicVerbaInss_001.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.PicVerbaInss_001.ScaleWidth = 8879.773!
        Me.PicVerbaInss_001.Size = New System.Drawing.Size(592, 77)
        Me.PicVerbaInss_001.TabIndex = 120
        Me.PicVerbaInss_001.TabStop = False
        ' 
        ' ComdVoltaPicVerbaInssCEF
        ' 
        Me.ComdVoltaPicVerbaInssCEF.BackColor = System.Drawing.SystemColors.Control
        Me.ComdVoltaPicVerbaInssCEF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComdVoltaPicVerbaInssCEF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComdVoltaPicVerbaInssCEF.Location = New System.Drawing.Point(-1, 0)
        Me.ComdVoltaPicVerbaInssCEF.Name = "ComdVoltaPicVerbaInssCEF"
        Me.ComdVoltaPicVerbaInssCEF.Size = New System.Drawing.Size(21, 22)
        Me.ComdVoltaPicVerbaInssCEF.TabIndex = 122
        Me.ComdVoltaPicVerbaInssCEF.Text = "<-"
        Me.ComdVoltaPicVerbaInssCEF.Visible = False
        ' 
        ' CmdProximoPicVerbaInssCEF
        ' 
        Me.CmdProximoPicVerbaInssCEF.BackColor = System.Drawing.SystemColors.Control
        Me.CmdProximoPicVerbaInssCEF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdProximoPicVerbaInssCEF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdProximoPicVerbaInssCEF.Location = New System.Drawing.Point(0, 24)
        Me.CmdProximoPicVerbaInssCEF.Name = "CmdProximoPicVerbaInssCEF"
        Me.CmdProximoPicVerbaInssCEF.Size = New System.Drawing.Size(21, 22)
        Me.CmdProximoPicVerbaInssCEF.TabIndex = 121
        Me.CmdProximoPicVerbaInssCEF.Text = "->"
        ' 
        ' trgVerbas_012
        ' 
        Me.trgVerbas_012.Editable = True
        Me.trgVerbas_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas_012.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgVerbas_012.HeaderForeColor = System.Drawing.SystemColors.ControlText

        Me.trgVerbas_012.Layouts.Add(SUGridLayout8)
        Me.trgVerbas_012.LineInsertType = SUControls.SUGridLineInsertType.Append
        Me.trgVerbas_012.Location = New System.Drawing.Point(16, 8)
        Me.trgVerbas_012.MarqueeStyle = SUControls.SUGridMarqueeStyle.HeavyBorder
        Me.trgVerbas_012.Name = "trgVerbas_012"
        Me.trgVerbas_012.RemoveEmptyRowOnExit = True
        Me.trgVerbas_012.Size = New System.Drawing.Size(588, 70)
        Me.trgVerbas_012.TabIndex = 123
        Me.trgVerbas_012.Tag = "0"
        SUGridLayout8.Columns.Add(SUGridColumn15)
        SUGridLayout8.Columns.Add(SUGridColumn16)
        SUGridColumn15.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn15.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn15.DataType = SUControls.SUGridColumnDataType.Int32
        SUGridColumn15.Editable = True
        SUGridColumn15.FetchAttributes = False
        SUGridColumn15.Field = ""
        SUGridColumn15.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn15.Header = "Verba"
        SUGridColumn15.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn15.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn15.HelpButton = False
        SUGridColumn15.HelpContextID = 0
        SUGridColumn15.LeaveIfEmpty = True
        SUGridColumn15.LeaveIfZero = True
        SUGridColumn15.Length = 4
        SUGridColumn15.Mask = "###0"
        SUGridColumn15.Required = True
        SUGridColumn15.VListType = SUControls.SUGridVListType.None
        SUGridColumn15.Visible = True
        SUGridColumn15.Width = 15
        SUGridColumn16.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn16.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn16.DataType = SUControls.SUGridColumnDataType.String
        SUGridColumn16.Editable = False
        SUGridColumn16.FetchAttributes = False
        SUGridColumn16.Field = ""
        SUGridColumn16.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn16.Header = "Descrição"
        SUGridColumn16.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn16.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn16.HelpButton = False
        SUGridColumn16.HelpContextID = 0
        SUGridColumn16.LeaveIfEmpty = False
        SUGridColumn16.LeaveIfZero = False
        SUGridColumn16.Length = 25
        SUGridColumn16.Mask = ""
        SUGridColumn16.Required = False
        SUGridColumn16.VListType = SUControls.SUGridVListType.None
        SUGridColumn16.Visible = True
        SUGridColumn16.Width = 50
        ' 
        ' picTabsVerbasCEF_TabPage2
        ' 
        Me.picTabsVerbasCEF_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabsVerbasCEF_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabsVerbasCEF_TabPage2.Name = "picTabsVerbasCEF_TabPage2"
        Me.picTabsVerbasCEF_TabPage2.Text = "Base FGTS"
        ' 
        ' picVerbaFGTS_001
        ' 
        Me.picVerbaFGTS_001.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picVerbaFGTS_001.BackColor = VBLibrary.VB6Support.FromOleColor6(&HFFFF)
        Me.picVerbaFGTS_001.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picVerbaFGTS_001.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picVerbaFGTS_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picVerbaFGTS_001.Location = New System.Drawing.Point(4, 4)
        Me.picVerbaFGTS_001.Name = "picVerbaFGTS_001"
        Me.picVerbaFGTS_001.ScaleHeight = 1102.738!
        Me.picVerbaFGTS_001.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picVerbaFGTS_001.ScaleWidth = 8879.727!
        Me.picVerbaFGTS_001.Size = New System.Drawing.Size(592, 77)
        Me.picVerbaFGTS_001.TabIndex = 116
        Me.picVerbaFGTS_001.TabStop = False
        ' 
        ' ComdproximopicVerbaFGTSCEF
        ' 
        Me.ComdproximopicVerbaFGTSCEF.BackColor = System.Drawing.SystemColors.Control
        Me.ComdproximopicVerbaFGTSCEF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComdproximopicVerbaFGTSCEF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComdproximopicVerbaFGTSCEF.Location = New System.Drawing.Point(-1, 24)
        Me.ComdproximopicVerbaFGTSCEF.Name = "ComdproximopicVerbaFGTSCEF"
        Me.ComdproximopicVerbaFGTSCEF.Size = New System.Drawing.Size(21, 22)
        Me.ComdproximopicVerbaFGTSCEF.TabIndex = 118
        Me.ComdproximopicVerbaFGTSCEF.Text = "->"
        ' 
        ' ComdvoltapicVerbaFGTSCEF
        ' 
        Me.ComdvoltapicVerbaFGTSCEF.BackColor = System.Drawing.SystemColors.Control
        Me.ComdvoltapicVerbaFGTSCEF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComdvoltapicVerbaFGTSCEF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComdvoltapicVerbaFGTSCEF.Location = New System.Drawing.Point(0, 0)
        Me.ComdvoltapicVerbaFGTSCEF.Name = "ComdvoltapicVerbaFGTSCEF"
        Me.ComdvoltapicVerbaFGTSCEF.Size = New System.Drawing.Size(21, 22)
        Me.ComdvoltapicVerbaFGTSCEF.TabIndex = 117
        Me.ComdvoltapicVerbaFGTSCEF.Text = "<-"
        Me.ComdvoltapicVerbaFGTSCEF.Visible = False
        ' 
        ' trgVerbas_011
        ' 
        Me.trgVerbas_011.Editable = True
        Me.trgVerbas_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas_011.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgVerbas_011.HeaderForeColor = System.Drawing.SystemColors.ControlText

        Me.trgVerbas_011.Layouts.Add(SUGridLayout9)
        Me.trgVerbas_011.LineInsertType = SUControls.SUGridLineInsertType.Append
        Me.trgVerbas_011.Location = New System.Drawing.Point(16, 8)
        Me.trgVerbas_011.MarqueeStyle = SUControls.SUGridMarqueeStyle.HeavyBorder
        Me.trgVerbas_011.Name = "trgVerbas_011"
        Me.trgVerbas_011.RemoveEmptyRowOnExit = True
        Me.trgVerbas_011.Size = New System.Drawing.Size(588, 70)
        Me.trgVerbas_011.TabIndex = 119
        Me.trgVerbas_011.Tag = "0"
        SUGridLayout9.Columns.Add(SUGridColumn17)
        SUGridLayout9.Columns.Add(SUGridColumn18)
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn17.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn17.DataType = SUControls.SUGridColumnDataType.Int32
        SUGridColumn17.Editable = True
        SUGridColumn17.FetchAttributes = False
        SUGridColumn17.Field = ""
        SUGridColumn17.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn17.Header = "Verba"
        SUGridColumn17.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn17.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn17.HelpButton = False
        SUGridColumn17.HelpContextID = 0
        SUGridColumn17.LeaveIfEmpty = True
        SUGridColumn17.LeaveIfZero = True
        SUGridColumn17.Length = 4
        SUGridColumn17.Mask = "###0"
        SUGridColumn17.Required = True
        SUGridColumn17.VListType = SUControls.SUGridVListType.None
        SUGridColumn17.Visible = True
        SUGridColumn17.Width = 15
        SUGridColumn18.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn18.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn18.DataType = SUControls.SUGridColumnDataType.String
        SUGridColumn18.Editable = False
        SUGridColumn18.FetchAttributes = False
        SUGridColumn18.Field = ""
        SUGridColumn18.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn18.Header = "Descrição"
        SUGridColumn18.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn18.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn18.HelpButton = False
        SUGridColumn18.HelpContextID = 0
        SUGridColumn18.LeaveIfEmpty = False
        SUGridColumn18.LeaveIfZero = False
        SUGridColumn18.Length = 25
        SUGridColumn18.Mask = ""
        SUGridColumn18.Required = False
        SUGridColumn18.VListType = SUControls.SUGridVListType.None
        SUGridColumn18.Visible = True
        SUGridColumn18.Width = 50
        ' 
        ' picTabsVerbasCEF_TabPage3
        ' 
        Me.picTabsVerbasCEF_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabsVerbasCEF_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabsVerbasCEF_TabPage3.Name = "picTabsVerbasCEF_TabPage3"
        Me.picTabsVerbasCEF_TabPage3.Text = "Base IRRF"
        ' 
        ' picVerbaIRRF_001
        ' 
        Me.picVerbaIRRF_001.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picVerbaIRRF_001.BackColor = VBLibrary.VB6Support.FromOleColor6(&H80C0FF)
        Me.picVerbaIRRF_001.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picVerbaIRRF_001.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picVerbaIRRF_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picVerbaIRRF_001.Location = New System.Drawing.Point(4, 4)
        Me.picVerbaIRRF_001.Name = "picVerbaIRRF_001"
        Me.picVerbaIRRF_001.ScaleHeight = 1042.314!
        Me.picVerbaIRRF_001.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picVerbaIRRF_001.ScaleWidth = 8879.774!
        Me.picVerbaIRRF_001.Size = New System.Drawing.Size(592, 73)
        Me.picVerbaIRRF_001.TabIndex = 112
        Me.picVerbaIRRF_001.TabStop = False
        ' 
        ' ComdproximopicVerbaIRRFCEF
        ' 
        Me.ComdproximopicVerbaIRRFCEF.BackColor = System.Drawing.SystemColors.Control
        Me.ComdproximopicVerbaIRRFCEF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComdproximopicVerbaIRRFCEF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComdproximopicVerbaIRRFCEF.Location = New System.Drawing.Point(0, 24)
        Me.ComdproximopicVerbaIRRFCEF.Name = "ComdproximopicVerbaIRRFCEF"
        Me.ComdproximopicVerbaIRRFCEF.Size = New System.Drawing.Size(21, 22)
        Me.ComdproximopicVerbaIRRFCEF.TabIndex = 114
        Me.ComdproximopicVerbaIRRFCEF.Text = "->"
        ' 
        ' ComdvoltapicVerbaIRRFCEF
        ' 
        Me.ComdvoltapicVerbaIRRFCEF.BackColor = System.Drawing.SystemColors.Control
        Me.ComdvoltapicVerbaIRRFCEF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComdvoltapicVerbaIRRFCEF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComdvoltapicVerbaIRRFCEF.Location = New System.Drawing.Point(0, 0)
        Me.ComdvoltapicVerbaIRRFCEF.Name = "ComdvoltapicVerbaIRRFCEF"
        Me.ComdvoltapicVerbaIRRFCEF.Size = New System.Drawing.Size(21, 22)
        Me.ComdvoltapicVerbaIRRFCEF.TabIndex = 113
        Me.ComdvoltapicVerbaIRRFCEF.Text = "<-"
        Me.ComdvoltapicVerbaIRRFCEF.Visible = False
        ' 
        ' trgVerbas_010
        ' 
        Me.trgVerbas_010.Editable = True
        Me.trgVerbas_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas_010.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgVerbas_010.HeaderForeColor = System.Drawing.SystemColors.ControlText

        Me.trgVerbas_010.Layouts.Add(SUGridLayout10)
        Me.trgVerbas_010.LineInsertType = SUControls.SUGridLineInsertType.Append
        Me.trgVerbas_010.Location = New System.Drawing.Point(15, 8)
        Me.trgVerbas_010.MarqueeStyle = SUControls.SUGridMarqueeStyle.HeavyBorder
        Me.trgVerbas_010.Name = "trgVerbas_010"
        Me.trgVerbas_010.RemoveEmptyRowOnExit = True
        Me.trgVerbas_010.Size = New System.Drawing.Size(588, 70)
        Me.trgVerbas_010.TabIndex = 115
        Me.trgVerbas_010.Tag = "0"
        SUGridLayout10.Columns.Add(SUGridColumn19)
        SUGridLayout10.Columns.Add(SUGridColumn20)
        SUGridColumn19.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn19.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn19.DataType = SUControls.SUGridColumnDataType.Int32
        SUGridColumn19.Editable = True
        SUGridColumn19.FetchAttributes = False
        SUGridColumn19.Field = ""
        SUGridColumn19.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn19.Header = "Verba"
        SUGridColumn19.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn19.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn19.HelpButton = False
        SUGridColumn19.HelpContextID = 0
        SUGridColumn19.LeaveIfEmpty = True
        SUGridColumn19.LeaveIfZero = True
        SUGridColumn19.Length = 4
        SUGridColumn19.Mask = "###0"
        SUGridColumn19.Required = True
        SUGridColumn19.VListType = SUControls.SUGridVListType.None
        SUGridColumn19.Visible = True
        SUGridColumn19.Width = 15
        SUGridColumn20.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn20.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn20.DataType = SUControls.SUGridColumnDataType.String
        SUGridColumn20.Editable = False
        SUGridColumn20.FetchAttributes = False
        SUGridColumn20.Field = ""
        SUGridColumn20.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn20.Header = "Descrição"
        SUGridColumn20.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn20.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn20.HelpButton = False
        SUGridColumn20.HelpContextID = 0
        SUGridColumn20.LeaveIfEmpty = False
        SUGridColumn20.LeaveIfZero = False
        SUGridColumn20.Length = 25
        SUGridColumn20.Mask = ""
        SUGridColumn20.Required = False
        SUGridColumn20.VListType = SUControls.SUGridVListType.None
        SUGridColumn20.Visible = True
        SUGridColumn20.Width = 50
        ' 
        ' picTabsVerbasCEF_TabPage4
        ' 
        Me.picTabsVerbasCEF_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.picTabsVerbasCEF_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabsVerbasCEF_TabPage4.Name = "picTabsVerbasCEF_TabPage4"
        Me.picTabsVerbasCEF_TabPage4.Text = "FGTS Rec."
        ' 
        ' picVerbaFGTSR_001
        ' 
        Me.picVerbaFGTSR_001.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picVerbaFGTSR_001.BackColor = System.Drawing.Color.Magenta
        Me.picVerbaFGTSR_001.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picVerbaFGTSR_001.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picVerbaFGTSR_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picVerbaFGTSR_001.Location = New System.Drawing.Point(4, 4)
        Me.picVerbaFGTSR_001.Name = "picVerbaFGTSR_001"
        Me.picVerbaFGTSR_001.ScaleHeight = 1042.314!
        Me.picVerbaFGTSR_001.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picVerbaFGTSR_001.ScaleWidth = 8879.727!
        Me.picVerbaFGTSR_001.Size = New System.Drawing.Size(592, 73)
        Me.picVerbaFGTSR_001.TabIndex = 108
        Me.picVerbaFGTSR_001.TabStop = False
        ' 
        ' CmdProximopicVerbaFGTSRCEF
        ' 
        Me.CmdProximopicVerbaFGTSRCEF.BackColor = System.Drawing.SystemColors.Control
        Me.CmdProximopicVerbaFGTSRCEF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdProximopicVerbaFGTSRCEF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdProximopicVerbaFGTSRCEF.Location = New System.Drawing.Point(0, 24)
        Me.CmdProximopicVerbaFGTSRCEF.Name = "CmdProximopicVerbaFGTSRCEF"
        Me.CmdProximopicVerbaFGTSRCEF.Size = New System.Drawing.Size(21, 22)
        Me.CmdProximopicVerbaFGTSRCEF.TabIndex = 110
        Me.CmdProximopicVerbaFGTSRCEF.Text = "->"
        ' 
        ' CmdVOltapicVerbaFGTSRCEF
        ' 
        Me.CmdVOltapicVerbaFGTSRCEF.BackColor = System.Drawing.SystemColors.Control
        Me.CmdVOltapicVerbaFGTSRCEF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdVOltapicVerbaFGTSRCEF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdVOltapicVerbaFGTSRCEF.Location = New System.Drawing.Point(0, 0)
        Me.CmdVOltapicVerbaFGTSRCEF.Name = "CmdVOltapicVerbaFGTSRCEF"
        Me.CmdVOltapicVerbaFGTSRCEF.Size = New System.Drawing.Size(21, 22)
        Me.CmdVOltapicVerbaFGTSRCEF.TabIndex = 109
        Me.CmdVOltapicVerbaFGTSRCEF.Text = "<-"
        Me.CmdVOltapicVerbaFGTSRCEF.Visible = False
        ' 
        ' trgVerbas_009
        ' 
        Me.trgVerbas_009.Editable = True
        Me.trgVerbas_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas_009.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgVerbas_009.HeaderForeColor = System.Drawing.SystemColors.ControlText

        Me.trgVerbas_009.Layouts.Add(SUGridLayout11)
        Me.trgVerbas_009.LineInsertType = SUControls.SUGridLineInsertType.Append
        Me.trgVerbas_009.Location = New System.Drawing.Point(6, 8)
        Me.trgVerbas_009.MarqueeStyle = SUControls.SUGridMarqueeStyle.HeavyBorder
        Me.trgVerbas_009.Name = "trgVerbas_009"
        Me.trgVerbas_009.RemoveEmptyRowOnExit = True
        Me.trgVerbas_009.Size = New System.Drawing.Size(588, 70)
        Me.trgVerbas_009.TabIndex = 111
        Me.trgVerbas_009.Tag = "0"
        SUGridLayout11.Columns.Add(SUGridColumn21)
        SUGridLayout11.Columns.Add(SUGridColumn22)
        SUGridColumn21.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn21.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn21.DataType = SUControls.SUGridColumnDataType.Int32
        SUGridColumn21.Editable = True
        SUGridColumn21.FetchAttributes = False
        SUGridColumn21.Field = ""
        SUGridColumn21.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn21.Header = "Verba"
        SUGridColumn21.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn21.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn21.HelpButton = False
        SUGridColumn21.HelpContextID = 0
        SUGridColumn21.LeaveIfEmpty = True
        SUGridColumn21.LeaveIfZero = True
        SUGridColumn21.Length = 4
        SUGridColumn21.Mask = "###0"
        SUGridColumn21.Required = True
        SUGridColumn21.VListType = SUControls.SUGridVListType.None
        SUGridColumn21.Visible = True
        SUGridColumn21.Width = 15
        SUGridColumn22.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn22.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn22.DataType = SUControls.SUGridColumnDataType.String
        SUGridColumn22.Editable = False
        SUGridColumn22.FetchAttributes = False
        SUGridColumn22.Field = ""
        SUGridColumn22.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn22.Header = "Descrição"
        SUGridColumn22.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn22.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn22.HelpButton = False
        SUGridColumn22.HelpContextID = 0
        SUGridColumn22.LeaveIfEmpty = False
        SUGridColumn22.LeaveIfZero = False
        SUGridColumn22.Length = 25
        SUGridColumn22.Mask = ""
        SUGridColumn22.Required = False
        SUGridColumn22.VListType = SUControls.SUGridVListType.None
        SUGridColumn22.Visible = True
        SUGridColumn22.Width = 50
        ' 
        ' picTabsVerbasCEF_TabPage5
        ' 
        Me.picTabsVerbasCEF_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.picTabsVerbasCEF_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabsVerbasCEF_TabPage5.Name = "picTabsVerbasCEF_TabPage5"
        Me.picTabsVerbasCEF_TabPage5.Text = "Quant.Dep.SF"
        ' 
        ' picVerbaDepSF_001
        ' 
        Me.picVerbaDepSF_001.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picVerbaDepSF_001.BackColor = System.Drawing.Color.Navy
        Me.picVerbaDepSF_001.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picVerbaDepSF_001.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picVerbaDepSF_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picVerbaDepSF_001.Location = New System.Drawing.Point(4, 4)
        Me.picVerbaDepSF_001.Name = "picVerbaDepSF_001"
        Me.picVerbaDepSF_001.ScaleHeight = 1042.314!
        Me.picVerbaDepSF_001.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picVerbaDepSF_001.ScaleWidth = 8879.727!
        Me.picVerbaDepSF_001.Size = New System.Drawing.Size(592, 73)
        Me.picVerbaDepSF_001.TabIndex = 104
        Me.picVerbaDepSF_001.TabStop = False
        ' 
        ' CmdProximopicVerbaDepSFCEF
        ' 
        Me.CmdProximopicVerbaDepSFCEF.BackColor = System.Drawing.SystemColors.Control
        Me.CmdProximopicVerbaDepSFCEF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdProximopicVerbaDepSFCEF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdProximopicVerbaDepSFCEF.Location = New System.Drawing.Point(-1, 24)
        Me.CmdProximopicVerbaDepSFCEF.Name = "CmdProximopicVerbaDepSFCEF"
        Me.CmdProximopicVerbaDepSFCEF.Size = New System.Drawing.Size(21, 22)
        Me.CmdProximopicVerbaDepSFCEF.TabIndex = 106
        Me.CmdProximopicVerbaDepSFCEF.Text = "->"
        ' 
        ' CmdvoltapicVerbaDepSFCEF
        ' 
        Me.CmdvoltapicVerbaDepSFCEF.BackColor = System.Drawing.SystemColors.Control
        Me.CmdvoltapicVerbaDepSFCEF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdvoltapicVerbaDepSFCEF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdvoltapicVerbaDepSFCEF.Location = New System.Drawing.Point(-1, 0)
        Me.CmdvoltapicVerbaDepSFCEF.Name = "CmdvoltapicVerbaDepSFCEF"
        Me.CmdvoltapicVerbaDepSFCEF.Size = New System.Drawing.Size(21, 22)
        Me.CmdvoltapicVerbaDepSFCEF.TabIndex = 105
        Me.CmdvoltapicVerbaDepSFCEF.Text = "<-"
        Me.CmdvoltapicVerbaDepSFCEF.Visible = False
        ' 
        ' trgVerbas_008
        ' 
        Me.trgVerbas_008.Editable = True
        Me.trgVerbas_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas_008.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgVerbas_008.HeaderForeColor = System.Drawing.SystemColors.ControlText

        Me.trgVerbas_008.Layouts.Add(SUGridLayout12)
        Me.trgVerbas_008.LineInsertType = SUControls.SUGridLineInsertType.Append
        Me.trgVerbas_008.Location = New System.Drawing.Point(16, 8)
        Me.trgVerbas_008.MarqueeStyle = SUControls.SUGridMarqueeStyle.HeavyBorder
        Me.trgVerbas_008.Name = "trgVerbas_008"
        Me.trgVerbas_008.RemoveEmptyRowOnExit = True
        Me.trgVerbas_008.Size = New System.Drawing.Size(588, 70)
        Me.trgVerbas_008.TabIndex = 107
        Me.trgVerbas_008.Tag = "0"
        SUGridLayout12.Columns.Add(SUGridColumn23)
        SUGridLayout12.Columns.Add(SUGridColumn24)
        SUGridColumn23.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn23.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn23.DataType = SUControls.SUGridColumnDataType.Int32
        SUGridColumn23.Editable = True
        SUGridColumn23.FetchAttributes = False
        SUGridColumn23.Field = ""
        SUGridColumn23.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn23.Header = "Verba"
        SUGridColumn23.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn23.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn23.HelpButton = False
        SUGridColumn23.HelpContextID = 0
        SUGridColumn23.LeaveIfEmpty = True
        SUGridColumn23.LeaveIfZero = True
        SUGridColumn23.Length = 4
        SUGridColumn23.Mask = "###0"
        SUGridColumn23.Required = True
        SUGridColumn23.VListType = SUControls.SUGridVListType.None
        SUGridColumn23.Visible = True
        SUGridColumn23.Width = 15
        SUGridColumn24.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn24.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn24.DataType = SUControls.SUGridColumnDataType.String
        SUGridColumn24.Editable = False
        SUGridColumn24.FetchAttributes = False
        SUGridColumn24.Field = ""
        SUGridColumn24.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn24.Header = "Descrição"
        SUGridColumn24.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn24.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn24.HelpButton = False
        SUGridColumn24.HelpContextID = 0
        SUGridColumn24.LeaveIfEmpty = False
        SUGridColumn24.LeaveIfZero = False
        SUGridColumn24.Length = 25
        SUGridColumn24.Mask = ""
        SUGridColumn24.Required = False
        SUGridColumn24.VListType = SUControls.SUGridVListType.None
        SUGridColumn24.Visible = True
        SUGridColumn24.Width = 50
        ' 
        ' picTabsVerbasCEF_TabPage6
        ' 
        Me.picTabsVerbasCEF_TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.picTabsVerbasCEF_TabPage6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabsVerbasCEF_TabPage6.Name = "picTabsVerbasCEF_TabPage6"
        Me.picTabsVerbasCEF_TabPage6.Text = "Quant.Dep.IRRF"
        ' 
        ' picVerbaDepIr_001
        ' 
        Me.picVerbaDepIr_001.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picVerbaDepIr_001.BackColor = VBLibrary.VB6Support.FromOleColor6(&HC000)
        Me.picVerbaDepIr_001.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picVerbaDepIr_001.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picVerbaDepIr_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picVerbaDepIr_001.Location = New System.Drawing.Point(4, 4)
        Me.picVerbaDepIr_001.Name = "picVerbaDepIr_001"
        Me.picVerbaDepIr_001.ScaleHeight = 1042.314!
        Me.picVerbaDepIr_001.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picVerbaDepIr_001.ScaleWidth = 8879.728!
        Me.picVerbaDepIr_001.Size = New System.Drawing.Size(592, 73)
        Me.picVerbaDepIr_001.TabIndex = 100
        Me.picVerbaDepIr_001.TabStop = False
        ' 
        ' ComdProximopicVerbaDepIrCEF
        ' 
        Me.ComdProximopicVerbaDepIrCEF.BackColor = System.Drawing.SystemColors.Control
        Me.ComdProximopicVerbaDepIrCEF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComdProximopicVerbaDepIrCEF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComdProximopicVerbaDepIrCEF.Location = New System.Drawing.Point(0, 24)
        Me.ComdProximopicVerbaDepIrCEF.Name = "ComdProximopicVerbaDepIrCEF"
        Me.ComdProximopicVerbaDepIrCEF.Size = New System.Drawing.Size(21, 22)
        Me.ComdProximopicVerbaDepIrCEF.TabIndex = 102
        Me.ComdProximopicVerbaDepIrCEF.Text = "->"
        ' 
        ' ComdVoltapicVerbaDepIrCEF
        ' 
        Me.ComdVoltapicVerbaDepIrCEF.BackColor = System.Drawing.SystemColors.Control
        Me.ComdVoltapicVerbaDepIrCEF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComdVoltapicVerbaDepIrCEF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComdVoltapicVerbaDepIrCEF.Location = New System.Drawing.Point(0, 0)
        Me.ComdVoltapicVerbaDepIrCEF.Name = "ComdVoltapicVerbaDepIrCEF"
        Me.ComdVoltapicVerbaDepIrCEF.Size = New System.Drawing.Size(21, 22)
        Me.ComdVoltapicVerbaDepIrCEF.TabIndex = 101
        Me.ComdVoltapicVerbaDepIrCEF.Text = "<-"
        Me.ComdVoltapicVerbaDepIrCEF.Visible = False
        ' 
        ' trgVerbas_007
        ' 
        Me.trgVerbas_007.Editable = True
        Me.trgVerbas_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas_007.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgVerbas_007.HeaderForeColor = System.Drawing.SystemColors.ControlText

        Me.trgVerbas_007.Layouts.Add(SUGridLayout13)
        Me.trgVerbas_007.LineInsertType = SUControls.SUGridLineInsertType.Append
        Me.trgVerbas_007.Location = New System.Drawing.Point(16, 0)
        Me.trgVerbas_007.MarqueeStyle = SUControls.SUGridMarqueeStyle.HeavyBorder
        Me.trgVerbas_007.Name = "trgVerbas_007"
        Me.trgVerbas_007.RemoveEmptyRowOnExit = True
        Me.trgVerbas_007.Size = New System.Drawing.Size(588, 70)
        Me.trgVerbas_007.TabIndex = 103
        Me.trgVerbas_007.Tag = "0"

        SUGridLayout13.Columns.Add(SUGridColumn25)
        SUGridLayout13.Columns.Add(SUGridColumn26)
        SUGridColumn25.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn25.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn25.DataType = SUControls.SUGridColumnDataType.Int32
        SUGridColumn25.Editable = True
        SUGridColumn25.FetchAttributes = False
        SUGridColumn25.Field = ""
        SUGridColumn25.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn25.Header = "Verba"
        SUGridColumn25.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn25.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn25.HelpButton = False
        SUGridColumn25.HelpContextID = 0
        SUGridColumn25.LeaveIfEmpty = True
        SUGridColumn25.LeaveIfZero = True
        SUGridColumn25.Length = 4
        SUGridColumn25.Mask = "###0"
        SUGridColumn25.Required = True
        SUGridColumn25.VListType = SUControls.SUGridVListType.None
        SUGridColumn25.Visible = True
        SUGridColumn25.Width = 15
        SUGridColumn25.ZeroIsValid = True
        SUGridColumn26.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn26.ColumnType = SUControls.SUGridColumnType.Text
        SUGridColumn26.DataType = SUControls.SUGridColumnDataType.String
        SUGridColumn26.Editable = False
        SUGridColumn26.FetchAttributes = False
        SUGridColumn26.Field = ""
        SUGridColumn26.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn26.Header = "Descrição"
        SUGridColumn26.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn26.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn26.HelpButton = False
        SUGridColumn26.HelpContextID = 0
        SUGridColumn26.LeaveIfEmpty = False
        SUGridColumn26.LeaveIfZero = False
        SUGridColumn26.Length = 25
        SUGridColumn26.Mask = ""
        SUGridColumn26.Required = False
        SUGridColumn26.VListType = SUControls.SUGridVListType.None
        SUGridColumn26.Visible = True
        SUGridColumn26.Width = 30
        ' 
        ' mskOperacaoConta
        ' 
        Me.mskOperacaoConta.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskOperacaoConta.Caption = "Operação da Conta:"
        Me.mskOperacaoConta.ConsiderNullAsZero = False
        Me.mskOperacaoConta.DataType = SUControls.SUMaskDataType.String
        Me.mskOperacaoConta.DisableCaptionDescription = False
        Me.mskOperacaoConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskOperacaoConta.Location = New System.Drawing.Point(80, 132)
        Me.mskOperacaoConta.Mask = "###"
        Me.mskOperacaoConta.Name = "mskOperacaoConta"
        Me.mskOperacaoConta.Size = New System.Drawing.Size(156, 19)
        Me.mskOperacaoConta.TabIndex = 34
        Me.mskOperacaoConta.Text = ""
        ' 
        ' mskDataDisponibilizacao
        ' 
        Me.mskDataDisponibilizacao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskDataDisponibilizacao.Caption = "Data de Disponibilização:"
        Me.mskDataDisponibilizacao.ConsiderNullAsZero = False
        Me.mskDataDisponibilizacao.DataType = SUControls.SUMaskDataType.Date_DMY
        Me.mskDataDisponibilizacao.DisableCaptionDescription = False
        Me.mskDataDisponibilizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataDisponibilizacao.Location = New System.Drawing.Point(56, 111)
        Me.mskDataDisponibilizacao.Mask = "DD/MM/YYYY"
        Me.mskDataDisponibilizacao.Name = "mskDataDisponibilizacao"
        Me.mskDataDisponibilizacao.Size = New System.Drawing.Size(208, 19)
        Me.mskDataDisponibilizacao.TabIndex = 33
        Me.mskDataDisponibilizacao.Text = ""
        ' 
        ' mskTipoCompromisso
        ' 
        Me.mskTipoCompromisso.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskTipoCompromisso.Caption = "Tipo do Compromisso:"
        Me.mskTipoCompromisso.ConsiderNullAsZero = False
        Me.mskTipoCompromisso.DataType = SUControls.SUMaskDataType.String
        Me.mskTipoCompromisso.DisableCaptionDescription = False
        Me.mskTipoCompromisso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTipoCompromisso.Location = New System.Drawing.Point(72, 68)
        Me.mskTipoCompromisso.Mask = "##"
        Me.mskTipoCompromisso.Name = "mskTipoCompromisso"
        Me.mskTipoCompromisso.Size = New System.Drawing.Size(164, 19)
        Me.mskTipoCompromisso.TabIndex = 31
        Me.mskTipoCompromisso.Text = ""
        ' 
        ' mskCdCompromisso
        ' 
        Me.mskCdCompromisso.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdCompromisso.Caption = "Código do Compromisso:"
        Me.mskCdCompromisso.ConsiderNullAsZero = False
        Me.mskCdCompromisso.DataType = SUControls.SUMaskDataType.String
        Me.mskCdCompromisso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCompromisso.Location = New System.Drawing.Point(60, 89)
        Me.mskCdCompromisso.Mask = "####"
        Me.mskCdCompromisso.Name = "mskCdCompromisso"
        Me.mskCdCompromisso.Size = New System.Drawing.Size(176, 20)
        Me.mskCdCompromisso.TabIndex = 32
        Me.mskCdCompromisso.Text = ""
        ' 
        ' mskCdConvenio
        ' 
        Me.mskCdConvenio.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdConvenio.Caption = "Código do Convênio:"
        Me.mskCdConvenio.ConsiderNullAsZero = False
        Me.mskCdConvenio.DataType = SUControls.SUMaskDataType.String
        Me.mskCdConvenio.DisableCaptionDescription = False
        Me.mskCdConvenio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdConvenio.Location = New System.Drawing.Point(76, 47)
        Me.mskCdConvenio.Mask = "######"
        Me.mskCdConvenio.Name = "mskCdConvenio"
        Me.mskCdConvenio.Size = New System.Drawing.Size(160, 19)
        Me.mskCdConvenio.TabIndex = 30
        Me.mskCdConvenio.Text = ""
        ' 
        ' cboTpCalculo_002
        ' 
        Me.cboTpCalculo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo_002.Location = New System.Drawing.Point(184, 24)
        Me.cboTpCalculo_002.Name = "cboTpCalculo_002"
        Me.cboTpCalculo_002.Size = New System.Drawing.Size(183, 21)
        Me.cboTpCalculo_002.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTpCalculo_002.TabIndex = 28
        ' 
        ' cboSqCalculo_002
        ' 
        Me.cboSqCalculo_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo_002.Location = New System.Drawing.Point(438, 26)
        Me.cboSqCalculo_002.Name = "cboSqCalculo_002"
        Me.cboSqCalculo_002.Size = New System.Drawing.Size(38, 21)
        Me.cboSqCalculo_002.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboSqCalculo_002.TabIndex = 29
        ' 
        ' mskDtCredito_002
        ' 
        Me.mskDtCredito_002.ConsiderNullAsZero = False
        Me.mskDtCredito_002.DataType = SUControls.SUMaskDataType.Date_DMY
        Me.mskDtCredito_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCredito_002.HelpButton = True
        Me.mskDtCredito_002.Location = New System.Drawing.Point(264, 3)
        Me.mskDtCredito_002.Mask = "DD/MM/YYYY"
        Me.mskDtCredito_002.MaxLength = 10
        Me.mskDtCredito_002.Name = "mskDtCredito_002"
        Me.mskDtCredito_002.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskDtCredito_002.Size = New System.Drawing.Size(102, 19)
        Me.mskDtCredito_002.TabIndex = 27
        Me.mskDtCredito_002.Text = ""
        Me.mskDtCredito_002.Version = SUControls.SUMaskButton.Institutional
        ' 
        ' mskDataCompetencia_002
        ' 
        Me.mskDataCompetencia_002.Caption = "Data da Competência/Crédito:"
        Me.mskDataCompetencia_002.ConsiderNullAsZero = False
        Me.mskDataCompetencia_002.DataType = SUControls.SUMaskDataType.Date_DMY
        Me.mskDataCompetencia_002.Enabled = False
        Me.mskDataCompetencia_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataCompetencia_002.Location = New System.Drawing.Point(33, 3)
        Me.mskDataCompetencia_002.Mask = "MM/YYYY"
        Me.mskDataCompetencia_002.Name = "mskDataCompetencia_002"
        Me.mskDataCompetencia_002.Scrollbars = SUControls.SUMaskScrollbars.Auto
        Me.mskDataCompetencia_002.Size = New System.Drawing.Size(213, 19)
        Me.mskDataCompetencia_002.TabIndex = 48
        Me.mskDataCompetencia_002.Text = ""
        ' 
        ' Label16
        ' 
        Me.Label16.AutoSize = False
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(278, 100)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(326, 19)
        Me.Label16.TabIndex = 132
        ' 
        ' Label14
        ' 
        Me.Label14.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label14.AutoSize = False
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(3, 157)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(51, 17)
        Me.Label14.TabIndex = 130
        Me.Label14.Text = "Verbas de:"
        ' 
        ' Label5
        ' 
        Me.Label5.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label5.AutoSize = False
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(376, 29)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 17)
        Me.Label5.TabIndex = 129
        Me.Label5.Text = "Sequência:"
        ' 
        ' label1_001
        ' 
        Me.label1_001.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.label1_001.AutoSize = False
        Me.label1_001.BackColor = System.Drawing.SystemColors.Control
        Me.label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label1_001.Location = New System.Drawing.Point(26, 26)
        Me.label1_001.Name = "label1_001"
        Me.label1_001.Size = New System.Drawing.Size(157, 17)
        Me.label1_001.TabIndex = 128
        Me.label1_001.Text = "Tipo de Cálculo:"
        ' 
        ' Label15
        ' 
        Me.Label15.AutoSize = False
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(240, 51)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(325, 19)
        Me.Label15.TabIndex = 131
        ' 
        ' picTabs_TabPage3
        ' 
        Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Text = "Santander Banespa"
        ' 
        ' PicSantanderBanespa
        ' 
        Me.PicSantanderBanespa.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.PicSantanderBanespa.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.PicSantanderBanespa.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PicSantanderBanespa.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.PicSantanderBanespa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicSantanderBanespa.Location = New System.Drawing.Point(4, 4)
        Me.PicSantanderBanespa.Name = "PicSantanderBanespa"
        Me.PicSantanderBanespa.ScaleHeight = 4093.729!
        Me.PicSantanderBanespa.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
    End Sub


End Class
