<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActuaryVerbas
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
        Dim SUGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout6 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout7 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Me.tgrPensionistas = New SUControls.SUGrid()
        Me.tgrInativos = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.tgrAtivos = New SUControls.SUGrid()
        Me.PicTabs = New VBLibrary.VB6TabStrip()
        Me.PicTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.PicTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.PicTabs_TabPage3 = New System.Windows.Forms.TabPage()
        CType(Me.tgrPensionistas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrInativos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrAtivos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicTabs.SuspendLayout()
        Me.SuspendLayout()
        '
        'tgrPensionistas
        '
        Me.tgrPensionistas.AutoRedraw = True
        Me.tgrPensionistas.Editable = True
        Me.tgrPensionistas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrPensionistas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrPensionistas.HelpContextID = 243004
        Me.tgrPensionistas.KeyPreview = True
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.taRightJustify
        SUGridColumn17.DataType = SUControls.SUGridColumnDataType.sgcIntNullZero
        SUGridColumn17.Editable = True
        SUGridColumn17.Field = "cdVerba"
        SUGridColumn17.Header = "Código"
        SUGridColumn17.HelpContextID = 357101
        SUGridColumn17.LeaveIfEmpty = True
        SUGridColumn17.LeaveIfZero = True
        SUGridColumn17.Length = 4
        SUGridColumn17.Mask = "###0"
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn17.VListStyle = 0
        SUGridColumn17.Width = 7
        SUGridColumn17.ZeroIsValid = True
        SUGridColumn18.Alignment = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn18.Field = "dsVerba"
        SUGridColumn18.Header = "Descrição"
        SUGridColumn18.HelpContextID = 357102
        SUGridColumn18.Length = 0
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn18.VListStyle = 0
        SUGridColumn18.Width = 37
        SUGridColumn18.ZeroIsValid = False
        SUGridColumn19.Editable = True
        SUGridColumn19.Header = "(+/-)"
        SUGridColumn19.HelpContextID = 357103
        SUGridColumn19.Length = 1
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn19.VListStyle = 0
        SUGridColumn19.Width = 6
        SUGridColumn19.ZeroIsValid = False
        SUGridColumn20.Editable = True
        SUGridColumn20.Header = "Valor"
        SUGridColumn20.HelpContextID = 357104
        SUGridColumn20.Length = 0
        SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "M"
        SUGridVListItem1.Text = "mensal"
        SUGridVListItem2.Data = "I"
        SUGridVListItem2.Text = "Integral"
        SUGridColumn20.VList.Add(SUGridVListItem1)
        SUGridColumn20.VList.Add(SUGridVListItem2)
        SUGridColumn20.VListStyle = 17
        SUGridColumn20.VListTranslate = True
        SUGridColumn20.VListType = SUControls.SUGridVListType.sgvLista
        SUGridColumn20.Width = 23
        SUGridColumn20.ZeroIsValid = False
        SUGridLayout5.Columns.Add(SUGridColumn17)
        SUGridLayout5.Columns.Add(SUGridColumn18)
        SUGridLayout5.Columns.Add(SUGridColumn19)
        SUGridLayout5.Columns.Add(SUGridColumn20)
        Me.tgrPensionistas.Layouts.Add(SUGridLayout5)
        Me.tgrPensionistas.LineInsertType = SUControls.SUGridLineInsertType.sgiAftercurrentRow
        Me.tgrPensionistas.Location = New System.Drawing.Point(59, 142)
        Me.tgrPensionistas.Name = "tgrPensionistas"
        Me.tgrPensionistas.RemoveEmptyRowOnExit = True
        Me.tgrPensionistas.Size = New System.Drawing.Size(505, 160)
        Me.tgrPensionistas.TabIndex = 4
        '
        'tgrInativos
        '
        Me.tgrInativos.AutoRedraw = True
        Me.tgrInativos.Editable = True
        Me.tgrInativos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrInativos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrInativos.HelpContextID = 243004
        Me.tgrInativos.KeyPreview = True
        SUGridColumn21.Alignment = SUControls.SUGridAlignment.taRightJustify
        SUGridColumn21.DataType = SUControls.SUGridColumnDataType.sgcIntNullZero
        SUGridColumn21.Editable = True
        SUGridColumn21.Field = "cdVerba"
        SUGridColumn21.Header = "Código"
        SUGridColumn21.HelpContextID = 357101
        SUGridColumn21.LeaveIfEmpty = True
        SUGridColumn21.LeaveIfZero = True
        SUGridColumn21.Length = 4
        SUGridColumn21.Mask = "###0"
        SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn21.VListStyle = 0
        SUGridColumn21.Width = 7
        SUGridColumn21.ZeroIsValid = True
        SUGridColumn22.Alignment = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn22.Field = "dsVerba"
        SUGridColumn22.Header = "Descrição"
        SUGridColumn22.HelpContextID = 357102
        SUGridColumn22.Length = 0
        SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn22.VListStyle = 0
        SUGridColumn22.Width = 37
        SUGridColumn22.ZeroIsValid = False
        SUGridColumn23.Editable = True
        SUGridColumn23.Header = "(+/-)"
        SUGridColumn23.HelpContextID = 357103
        SUGridColumn23.Length = 1
        SUGridColumn23.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn23.VListStyle = 0
        SUGridColumn23.Width = 6
        SUGridColumn23.ZeroIsValid = False
        SUGridColumn24.Editable = True
        SUGridColumn24.Header = "Valor"
        SUGridColumn24.HelpContextID = 357104
        SUGridColumn24.Length = 0
        SUGridColumn24.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem3.Data = "M"
        SUGridVListItem3.Text = "mensal"
        SUGridVListItem4.Data = "I"
        SUGridVListItem4.Text = "Integral"
        SUGridColumn24.VList.Add(SUGridVListItem3)
        SUGridColumn24.VList.Add(SUGridVListItem4)
        SUGridColumn24.VListStyle = 17
        SUGridColumn24.VListTranslate = True
        SUGridColumn24.VListType = SUControls.SUGridVListType.sgvLista
        SUGridColumn24.Width = 23
        SUGridColumn24.ZeroIsValid = False
        SUGridLayout6.Columns.Add(SUGridColumn21)
        SUGridLayout6.Columns.Add(SUGridColumn22)
        SUGridLayout6.Columns.Add(SUGridColumn23)
        SUGridLayout6.Columns.Add(SUGridColumn24)
        Me.tgrInativos.Layouts.Add(SUGridLayout6)
        Me.tgrInativos.LineInsertType = SUControls.SUGridLineInsertType.sgiAftercurrentRow
        Me.tgrInativos.Location = New System.Drawing.Point(31, 117)
        Me.tgrInativos.Name = "tgrInativos"
        Me.tgrInativos.RemoveEmptyRowOnExit = True
        Me.tgrInativos.Size = New System.Drawing.Size(505, 160)
        Me.tgrInativos.TabIndex = 3
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton5.AccessKey = "G"
        SUButtonBarButton5.[Default] = True
        SUButtonBarButton5.Text = "Grava"
        SUButtonBarButton6.AccessKey = "E"
        SUButtonBarButton6.CausesValidation = False
        SUButtonBarButton6.[Default] = True
        SUButtonBarButton6.Text = "Exclui"
        SUButtonBarButton7.AccessKey = "L"
        SUButtonBarButton7.CausesValidation = False
        SUButtonBarButton7.[Default] = True
        SUButtonBarButton7.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton7)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(547, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'tgrAtivos
        '
        Me.tgrAtivos.AutoRedraw = True
        Me.tgrAtivos.Editable = True
        Me.tgrAtivos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrAtivos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrAtivos.HelpContextID = 243004
        Me.tgrAtivos.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.taRightJustify
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.sgcIntNullZero
        SUGridColumn1.Editable = True
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.Header = "Código"
        SUGridColumn1.HelpContextID = 357101
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 4
        SUGridColumn1.Mask = "###0"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 7
        SUGridColumn1.ZeroIsValid = True
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HelpContextID = 357102
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 37
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "(+/-)"
        SUGridColumn3.HelpContextID = 357103
        SUGridColumn3.Length = 1
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 6
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Valor"
        SUGridColumn4.HelpContextID = 357104
        SUGridColumn4.Length = 0
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem5.Data = "M"
        SUGridVListItem5.Text = "mensal"
        SUGridVListItem6.Data = "I"
        SUGridVListItem6.Text = "Integral"
        SUGridColumn4.VList.Add(SUGridVListItem5)
        SUGridColumn4.VList.Add(SUGridVListItem6)
        SUGridColumn4.VListStyle = 17
        SUGridColumn4.VListTranslate = True
        SUGridColumn4.VListType = SUControls.SUGridVListType.sgvLista
        SUGridColumn4.Width = 23
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout7.Columns.Add(SUGridColumn1)
        SUGridLayout7.Columns.Add(SUGridColumn2)
        SUGridLayout7.Columns.Add(SUGridColumn3)
        SUGridLayout7.Columns.Add(SUGridColumn4)
        Me.tgrAtivos.Layouts.Add(SUGridLayout7)
        Me.tgrAtivos.LineInsertType = SUControls.SUGridLineInsertType.sgiAftercurrentRow
        Me.tgrAtivos.Location = New System.Drawing.Point(19, 82)
        Me.tgrAtivos.Name = "tgrAtivos"
        Me.tgrAtivos.RemoveEmptyRowOnExit = True
        Me.tgrAtivos.Size = New System.Drawing.Size(505, 160)
        Me.tgrAtivos.TabIndex = 2
        '
        'PicTabs
        '
        Me.PicTabs.Controls.Add(Me.PicTabs_TabPage1)
        Me.PicTabs.Controls.Add(Me.PicTabs_TabPage2)
        Me.PicTabs.Controls.Add(Me.PicTabs_TabPage3)
        Me.PicTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicTabs.Location = New System.Drawing.Point(11, 46)
        Me.PicTabs.Name = "PicTabs"
        Me.PicTabs.SelectedIndex = 0
        Me.PicTabs.ShowToolTips = True
        Me.PicTabs.Size = New System.Drawing.Size(523, 212)
        Me.PicTabs.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.PicTabs.TabIndex = 1
        '
        'PicTabs_TabPage1
        '
        Me.PicTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicTabs_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.PicTabs_TabPage1.Name = "PicTabs_TabPage1"
        Me.PicTabs_TabPage1.Size = New System.Drawing.Size(515, 186)
        Me.PicTabs_TabPage1.TabIndex = 0
        Me.PicTabs_TabPage1.Text = "Ativos"
        '
        'PicTabs_TabPage2
        '
        Me.PicTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicTabs_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.PicTabs_TabPage2.Name = "PicTabs_TabPage2"
        Me.PicTabs_TabPage2.Size = New System.Drawing.Size(515, 186)
        Me.PicTabs_TabPage2.TabIndex = 1
        Me.PicTabs_TabPage2.Text = "Inativos"
        '
        'PicTabs_TabPage3
        '
        Me.PicTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicTabs_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.PicTabs_TabPage3.Name = "PicTabs_TabPage3"
        Me.PicTabs_TabPage3.Size = New System.Drawing.Size(515, 186)
        Me.PicTabs_TabPage3.TabIndex = 2
        Me.PicTabs_TabPage3.Text = "Pensionistas"
        '
        'frmActuaryVerbas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(547, 273)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tgrPensionistas)
        Me.Controls.Add(Me.tgrInativos)
        Me.Controls.Add(Me.tgrAtivos)
        Me.Controls.Add(Me.PicTabs)
        Me.HelpContextID = 357100
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(88, 84)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmActuaryVerbas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas"
        CType(Me.tgrPensionistas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrInativos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrAtivos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicTabs.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tgrPensionistas As SUControls.SUGrid
    Public WithEvents tgrInativos As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents tgrAtivos As SUControls.SUGrid
    Public WithEvents PicTabs As VBLibrary.VB6TabStrip
    Public WithEvents PicTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents PicTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents PicTabs_TabPage3 As System.Windows.Forms.TabPage
End Class
