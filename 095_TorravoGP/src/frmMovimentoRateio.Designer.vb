<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMovimentoRateio
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMovimentoRateio))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskDtMov = New SUControls.SUMask()
        Me.trgMovimentoRateio = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskDtMov, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimentoRateio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgMovimentoRateio.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskDtMov
        '
        Me.mskDtMov.Caption = "Data Referência:"
        Me.mskDtMov.ConsiderNullAsZero = False
        Me.mskDtMov.DataType = SUControls.SUMaskDataType.ANSIVarChar
        Me.mskDtMov.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMov.HelpContextID = 99925
        Me.mskDtMov.Location = New System.Drawing.Point(9, 45)
        Me.mskDtMov.Mask = "MM/YYYY"
        Me.mskDtMov.MaxLength = 7
        Me.mskDtMov.Name = "mskDtMov"
        Me.mskDtMov.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskDtMov.Size = New System.Drawing.Size(152, 19)
        Me.mskDtMov.TabIndex = 0
        Me.mskDtMov.Text = ""
        '
        'trgMovimentoRateio
        '
        Me.trgMovimentoRateio.Editable = True
        Me.trgMovimentoRateio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimentoRateio.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgMovimentoRateio.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgMovimentoRateio.Layouts.Add(SUGridLayout1)
        Me.trgMovimentoRateio.LineInsertType = SUControls.SUGridLineInsertType.Last
        Me.trgMovimentoRateio.Location = New System.Drawing.Point(10, 73)
        Me.trgMovimentoRateio.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedIdle
        Me.trgMovimentoRateio.Name = "trgMovimentoRateio"
        Me.trgMovimentoRateio.RemoveEmptyRowOnExit = True
        Me.trgMovimentoRateio.Size = New System.Drawing.Size(619, 178)
        Me.trgMovimentoRateio.TabIndex = 1
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.ComboBox
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 4
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListType = SUControls.SUGridVListType.Alphanumerical
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 10
        SUGridVListItem4.Data = "N"
        SUGridVListItem4.Text = "N 4"
        SUGridVListItem5.Data = "O"
        SUGridVListItem5.Text = "O"
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn4.ColumnType = SUControls.SUGridColumnType.ComboBox
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn4.Editable = True
        SUGridColumn4.FetchAttributes = False
        SUGridColumn4.Field = ""
        SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn4.Header = "Nível"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn4.HelpButton = False
        SUGridColumn4.HelpContextID = 0
        SUGridColumn4.LeaveIfEmpty = False
        SUGridColumn4.LeaveIfZero = False
        SUGridColumn4.Length = 3
        SUGridColumn4.Mask = "###"
        SUGridColumn4.Required = True
        SUGridColumn4.VList.Add(SUGridVListItem4)
        SUGridColumn4.VList.Add(SUGridVListItem5)
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListType = SUControls.SUGridVListType.Alphanumerical
        SUGridColumn4.Visible = True
        SUGridColumn4.Width = 10
        SUGridVListItem6.Data = "A"
        SUGridVListItem6.Text = "S"
        SUGridVListItem7.Data = "O"
        SUGridVListItem7.Text = "O"
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.ComboBox
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.Header = "Lotação"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 30
        SUGridColumn2.Mask = ""
        SUGridColumn2.Required = True
        SUGridColumn2.VList.Add(SUGridVListItem6)
        SUGridColumn2.VList.Add(SUGridVListItem7)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListType = SUControls.SUGridVListType.Alphanumerical
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 26
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.ColumnType = SUControls.SUGridColumnType.ComboBox
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn3.Editable = False
        SUGridColumn3.FetchAttributes = False
        SUGridColumn3.Field = ""
        SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.Header = "Descrição"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn3.HelpButton = False
        SUGridColumn3.HelpContextID = 0
        SUGridColumn3.LeaveIfEmpty = False
        SUGridColumn3.LeaveIfZero = False
        SUGridColumn3.Length = 30
        SUGridColumn3.Mask = ""
        SUGridColumn3.Required = False
        SUGridColumn3.VListType = SUControls.SUGridVListType.Alphanumerical
        SUGridColumn3.Visible = True
        SUGridColumn3.Width = 30
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn5.ColumnType = SUControls.SUGridColumnType.ComboBox
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.Number
        SUGridColumn5.Editable = True
        SUGridColumn5.FetchAttributes = False
        SUGridColumn5.Field = ""
        SUGridColumn5.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.Header = "Valor Montante"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn5.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn5.HelpButton = False
        SUGridColumn5.HelpContextID = 0
        SUGridColumn5.LeaveIfEmpty = False
        SUGridColumn5.LeaveIfZero = False
        SUGridColumn5.Length = 10
        SUGridColumn5.Mask = "#######0.00"
        SUGridColumn5.Required = True
        SUGridColumn5.VList.Add(SUGridVListItem8)
        SUGridColumn5.VList.Add(SUGridVListItem9)
        SUGridColumn5.VListDefault = 1
        SUGridColumn5.VListType = SUControls.SUGridVListType.Alphanumerical
        SUGridColumn5.Visible = True
        SUGridColumn5.Width = 19
        SUGridVListItem8.Data = "N 8,2"
        SUGridVListItem8.Text = "N"
        SUGridVListItem9.Data = "O"
        SUGridVListItem9.Text = "O"
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(636, 39)
        Me.sbbButtonBar.TabIndex = 2
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = True
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton3.Visible = True
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B04"
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Limpa"
        SUButtonBarButton4.Visible = True
        '
        'frmMovimentoRateio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(636, 262)
        Me.HelpContextID = 467000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(134, 334)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmMovimentoRateio"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Tag = "menuMovimentosU"
        Me.Text = "Movimento Rateio"
        Me.Controls.Add(Me.mskDtMov)
        Me.Controls.Add(Me.trgMovimentoRateio)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskDtMov, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimentoRateio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgMovimentoRateio.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#Region " Controls "
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDtMov As SUControls.SUMask
    Public WithEvents trgMovimentoRateio As SUControls.SUGrid
#End Region
End Class
