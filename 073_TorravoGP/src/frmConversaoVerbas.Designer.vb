<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConversaoVerbas
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConversaoVerbas))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picVerbas = New SUControls.SUPictureBox()
        Me.trgConversaoVerbas = New SUControls.SUGrid()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picBases = New SUControls.SUPictureBox()
        Me.trgConversaoBases = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picVerbas.SuspendLayout()
        CType(Me.trgConversaoVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgConversaoVerbas.SuspendLayout()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picBases, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picBases.SuspendLayout()
        CType(Me.trgConversaoBases, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgConversaoBases.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.Location = New System.Drawing.Point(8, 39)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(591, 287)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = CType(0, Short)
        Me.picTabs.TabIndex = 3
        Me.picTabs.TabStop = False
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Text = "Verbas"
        '
        'picVerbas
        '
        Me.picVerbas.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picVerbas.BackColor = System.Drawing.SystemColors.Control
        Me.picVerbas.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picVerbas.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picVerbas.Location = New System.Drawing.Point(4, 4)
        Me.picVerbas.Name = "picVerbas"
        Me.picVerbas.ScaleHeight = 3923.799!
        Me.picVerbas.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picVerbas.ScaleWidth = 8580.0!
        Me.picVerbas.Size = New System.Drawing.Size(572, 249)
        Me.picVerbas.TabIndex = 1
        Me.picVerbas.TabStop = False
        '
        'trgConversaoVerbas
        '
        Me.trgConversaoVerbas.Editable = True
        Me.trgConversaoVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgConversaoVerbas.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgConversaoVerbas.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgConversaoVerbas.HelpContextID = 1304
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        Me.trgConversaoVerbas.Layouts.Add(SUGridLayout1)
        Me.trgConversaoVerbas.LineInsertType = SUControls.SUGridLineInsertType.geDefault
        Me.trgConversaoVerbas.Location = New System.Drawing.Point(8, 20)
        Me.trgConversaoVerbas.MarqueeStyle = SUControls.SUGridMarqueeStyle.dbgHighlightCell
        Me.trgConversaoVerbas.Name = "trgConversaoVerbas"
        Me.trgConversaoVerbas.RemoveEmptyRowOnExit = True
        Me.trgConversaoVerbas.Size = New System.Drawing.Size(555, 214)
        Me.trgConversaoVerbas.TabIndex = 1
        Me.trgConversaoVerbas.Tag = "0"
        '
        'SUGridColumn1
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.geRightCenter
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.geText
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.geString
        SUGridColumn1.Editable = False
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.geRegular
        SUGridColumn1.Header = "Verba Atual"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.geLeftCenter
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.geRegular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 9
        SUGridColumn1.Mask = ""
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.geNone
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 12
        '
        'SUGridColumn2
        '
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.geLeftCenter
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.geText
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.geString
        SUGridColumn2.Editable = False
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.geRegular
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.geLeftCenter
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.geRegular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 20
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = False
        SUGridColumn2.VListType = SUControls.SUGridVListType.geNone
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 24
        '
        'SUGridColumn3
        '
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.geCenterCenter
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.geText
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.geString
        SUGridColumn3.Editable = False
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.geRegular
        SUGridColumn3.Header = "Categ."
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.geCenterCenter
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.geRegular
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = False
        SUGridColumn3.LeaveIfZero = False
        SUGridColumn3.Length = 1
        SUGridColumn3.Mask = ""
        SUGridColumn3.Required = False
        SUGridColumn3.VListType = SUControls.SUGridVListType.geNone
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 6
        '
        'SUGridColumn4
        '
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.geRightCenter
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.geText
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.geNumber
        SUGridColumn4.Editable = True
        SUGridColumn4.FetchAttributes = False
        SUGridColumn4.Field = ""
        SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.geRegular
        SUGridColumn4.Header = "Verba Nova"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.geLeftCenter
        SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.geRegular
        SUGridColumn4.HelpButton = False
        SUGridColumn4.HelpContextID = 0
        SUGridColumn4.LeaveIfEmpty = False
        SUGridColumn4.LeaveIfZero = False
        SUGridColumn4.Length = 4
        SUGridColumn4.Mask = "####"
        SUGridColumn4.Required = False
        SUGridColumn4.VListType = SUControls.SUGridVListType.geNone
        SUGridColumn4.Visible = True
        SUGridColumn4.Width = 13
        '
        'SUGridColumn5
        '
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.geLeftCenter
        SUGridColumn5.ColumnType = SUControls.SUGridColumnType.geText
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.geString
        SUGridColumn5.Editable = False
        SUGridColumn5.FetchAttributes = False
        SUGridColumn5.Field = ""
        SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.geRegular
        SUGridColumn5.Header = "Descrição"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.geLeftCenter
        SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.geRegular
        SUGridColumn5.HelpButton = False
        SUGridColumn5.HelpContextID = 0
        SUGridColumn5.LeaveIfEmpty = False
        SUGridColumn5.LeaveIfZero = False
        SUGridColumn5.Length = 30
        SUGridColumn5.Mask = ""
        SUGridColumn5.Required = False
        SUGridColumn5.VListType = SUControls.SUGridVListType.geNone
        SUGridColumn5.Visible = True
        SUGridColumn5.Width = 30
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Text = "Bases"
        '
        'picBases
        '
        Me.picBases.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picBases.BackColor = System.Drawing.SystemColors.Control
        Me.picBases.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picBases.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picBases.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBases.Location = New System.Drawing.Point(4, 4)
        Me.picBases.Name = "picBases"
        Me.picBases.ScaleHeight = 3735.0!
        Me.picBases.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picBases.ScaleWidth = 8580.0!
        Me.picBases.Size = New System.Drawing.Size(572, 251)
        Me.picBases.TabIndex = 0
        Me.picBases.TabStop = False
        '
        'trgConversaoBases
        '
        Me.trgConversaoBases.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgConversaoBases.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgConversaoBases.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgConversaoBases.HelpContextID = 1304
        SUGridLayout2.Columns.Add(SUGridColumn6)
        SUGridLayout2.Columns.Add(SUGridColumn7)
        SUGridLayout2.Columns.Add(SUGridColumn8)
        Me.trgConversaoBases.Layouts.Add(SUGridLayout2)
        Me.trgConversaoBases.LineInsertType = SUControls.SUGridLineInsertType.geDefault
        Me.trgConversaoBases.Location = New System.Drawing.Point(7, 16)
        Me.trgConversaoBases.MarqueeStyle = SUControls.SUGridMarqueeStyle.dbgHighlightCell
        Me.trgConversaoBases.Name = "trgConversaoBases"
        Me.trgConversaoBases.RemoveEmptyRowOnExit = True
        Me.trgConversaoBases.Size = New System.Drawing.Size(555, 214)
        Me.trgConversaoBases.TabIndex = 0
        Me.trgConversaoBases.Tag = "0"
        '
        'SUGridColumn6
        '
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.geLeftCenter
        SUGridColumn6.ColumnType = SUControls.SUGridColumnType.geText
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.geString
        SUGridColumn6.Editable = False
        SUGridColumn6.FetchAttributes = False
        SUGridColumn6.Field = ""
        SUGridColumn6.FontStyle = SUControls.SUGridFontStyle.geRegular
        SUGridColumn6.Header = "Bases de Cálculo"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.geLeftCenter
        SUGridColumn6.HeaderFontStyle = SUControls.SUGridFontStyle.geRegular
        SUGridColumn6.HelpButton = False
        SUGridColumn6.HelpContextID = 0
        SUGridColumn6.LeaveIfEmpty = False
        SUGridColumn6.LeaveIfZero = False
        SUGridColumn6.Length = 20
        SUGridColumn6.Mask = ""
        SUGridColumn6.Required = False
        SUGridColumn6.VListType = SUControls.SUGridVListType.geNone
        SUGridColumn6.Visible = True
        SUGridColumn6.Width = 24
        '
        'SUGridColumn7
        '
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.geRightCenter
        SUGridColumn7.ColumnType = SUControls.SUGridColumnType.geText
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.geNumber
        SUGridColumn7.Editable = True
        SUGridColumn7.FetchAttributes = False
        SUGridColumn7.Field = ""
        SUGridColumn7.FontStyle = SUControls.SUGridFontStyle.geRegular
        SUGridColumn7.Header = "Verba"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.geLeftCenter
        SUGridColumn7.HeaderFontStyle = SUControls.SUGridFontStyle.geRegular
        SUGridColumn7.HelpButton = False
        SUGridColumn7.HelpContextID = 0
        SUGridColumn7.LeaveIfEmpty = False
        SUGridColumn7.LeaveIfZero = False
        SUGridColumn7.Length = 4
        SUGridColumn7.Mask = "####"
        SUGridColumn7.Required = False
        SUGridColumn7.VListType = SUControls.SUGridVListType.geNone
        SUGridColumn7.Visible = True
        SUGridColumn7.Width = 13
        '
        'SUGridColumn8
        '
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.geLeftCenter
        SUGridColumn8.ColumnType = SUControls.SUGridColumnType.geText
        SUGridColumn8.DataType = SUControls.SUGridColumnDataType.geString
        SUGridColumn8.Editable = False
        SUGridColumn8.FetchAttributes = False
        SUGridColumn8.Field = ""
        SUGridColumn8.FontStyle = SUControls.SUGridFontStyle.geRegular
        SUGridColumn8.Header = "Descrição"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.geLeftCenter
        SUGridColumn8.HeaderFontStyle = SUControls.SUGridFontStyle.geRegular
        SUGridColumn8.HelpButton = False
        SUGridColumn8.HelpContextID = 0
        SUGridColumn8.LeaveIfEmpty = False
        SUGridColumn8.LeaveIfZero = False
        SUGridColumn8.Length = 30
        SUGridColumn8.Mask = ""
        SUGridColumn8.Required = False
        SUGridColumn8.VListType = SUControls.SUGridVListType.geNone
        SUGridColumn8.Visible = True
        SUGridColumn8.Width = 30
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton2.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(606, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmConversaoVerbas
        '
        Me.AutoRedraw = True
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(606, 333)
        Me.HelpContextID = 1300
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(110, 150)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmConversaoVerbas"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Conversão das Verbas"
        Me.Controls.Add(Me.picTabs)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs_TabPage0.Controls.Add(Me.picVerbas)
        Me.picVerbas.Controls.Add(Me.trgConversaoVerbas)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs_TabPage1.Controls.Add(Me.picBases)
        Me.picBases.Controls.Add(Me.trgConversaoBases)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picVerbas.ResumeLayout(False)
        CType(Me.trgConversaoVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgConversaoVerbas.ResumeLayout(False)
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picBases, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picBases.ResumeLayout(False)
        CType(Me.trgConversaoBases, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgConversaoBases.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picVerbas As SUControls.SUPictureBox
    Public WithEvents trgConversaoVerbas As SUControls.SUGrid
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picBases As SUControls.SUPictureBox
    Public WithEvents trgConversaoBases As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
