<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrizacaoVerbasT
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
        Me.components = New System.ComponentModel.Container
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.tab1 = New SUControls.SUTab
        Me.tab1_TabPage0 = New System.Windows.Forms.TabPage
        Me.TrueGrid1 = New SUControls.SUGrid
        Me.tab1_TabPage1 = New System.Windows.Forms.TabPage
        Me.TrueGrid2 = New SUControls.SUGrid
        Me.tab1_TabPage2 = New System.Windows.Forms.TabPage
        Me.TrueGrid3 = New SUControls.SUGrid
        Me.mskDtCompetencia = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.SuTabAssist1 = New SUControls.SUTabAssist
        Me.SuTabAssist2 = New SUControls.SUTabAssist
        CType(Me.tab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab1.SuspendLayout()
        Me.tab1_TabPage0.SuspendLayout()
        CType(Me.TrueGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab1_TabPage1.SuspendLayout()
        CType(Me.TrueGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab1_TabPage2.SuspendLayout()
        CType(Me.TrueGrid3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tab1
        '
        Me.tab1.Controls.Add(Me.tab1_TabPage0)
        Me.tab1.Controls.Add(Me.tab1_TabPage1)
        Me.tab1.Controls.Add(Me.tab1_TabPage2)
        Me.tab1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab1.ItemSize = New System.Drawing.Size(62, 30)
        Me.tab1.Location = New System.Drawing.Point(8, 80)
        Me.tab1.Multiline = True
        Me.tab1.Name = "tab1"
        Me.tab1.SelectedIndex = 0
        Me.tab1.ShowToolTips = True
        Me.tab1.Size = New System.Drawing.Size(551, 331)
        Me.tab1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.tab1.Tab = CType(2, Short)
        Me.tab1.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.tab1.TabIndex = 4
        Me.tab1.TabMaxWidth = 0.0!
        Me.tab1.TabStop = False
        '
        'tab1_TabPage0
        '
        Me.tab1_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.tab1_TabPage0.Controls.Add(Me.SuTabAssist1)
        Me.tab1_TabPage0.Controls.Add(Me.TrueGrid1)
        Me.tab1_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab1_TabPage0.Location = New System.Drawing.Point(4, 34)
        Me.tab1_TabPage0.Name = "tab1_TabPage0"
        Me.tab1_TabPage0.Size = New System.Drawing.Size(543, 293)
        Me.tab1_TabPage0.TabIndex = 0
        Me.tab1_TabPage0.Text = "Total de Horas Extras "
        '
        'TrueGrid1
        '
        Me.TrueGrid1.AutoRedraw = True
        Me.TrueGrid1.Editable = True
        Me.TrueGrid1.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrueGrid1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrueGrid1.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.RightAligned
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SUGridColumn1.Editable = True
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.RightAligned
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 8
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.LeftAligned
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.LeftAligned
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 23
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.TrueGrid1.Layouts.Add(SUGridLayout1)
        Me.TrueGrid1.LineInsertType = SUControls.SUGridLineInsertType.TgLineInsertPos
        Me.TrueGrid1.Location = New System.Drawing.Point(16, 14)
        Me.TrueGrid1.Name = "TrueGrid1"
        Me.TrueGrid1.RemoveEmptyRowOnExit = True
        Me.TrueGrid1.Size = New System.Drawing.Size(519, 268)
        Me.TrueGrid1.TabIndex = 1
        '
        'tab1_TabPage1
        '
        Me.tab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.tab1_TabPage1.Controls.Add(Me.SuTabAssist2)
        Me.tab1_TabPage1.Controls.Add(Me.TrueGrid2)
        Me.tab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab1_TabPage1.Location = New System.Drawing.Point(4, 34)
        Me.tab1_TabPage1.Name = "tab1_TabPage1"
        Me.tab1_TabPage1.Size = New System.Drawing.Size(543, 293)
        Me.tab1_TabPage1.TabIndex = 1
        Me.tab1_TabPage1.Text = "Base de Cálculo de Desconto Previdenciário"
        '
        'TrueGrid2
        '
        Me.TrueGrid2.AutoRedraw = True
        Me.TrueGrid2.Editable = True
        Me.TrueGrid2.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrueGrid2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrueGrid2.KeyPreview = True
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.RightAligned
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SUGridColumn3.Editable = True
        SUGridColumn3.Field = "cdVerba"
        SUGridColumn3.Header = "Verba"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.RightAligned
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "####"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn3.ValidateWithClick = True
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 8
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.LeftAligned
        SUGridColumn4.Field = "dsVerba"
        SUGridColumn4.Header = "Descrição"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.LeftAligned
        SUGridColumn4.Length = 0
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 23
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn3)
        SUGridLayout2.Columns.Add(SUGridColumn4)
        Me.TrueGrid2.Layouts.Add(SUGridLayout2)
        Me.TrueGrid2.LineInsertType = SUControls.SUGridLineInsertType.TgLineInsertPos
        Me.TrueGrid2.Location = New System.Drawing.Point(16, 14)
        Me.TrueGrid2.Name = "TrueGrid2"
        Me.TrueGrid2.RemoveEmptyRowOnExit = True
        Me.TrueGrid2.Size = New System.Drawing.Size(519, 268)
        Me.TrueGrid2.TabIndex = 2
        '
        'tab1_TabPage2
        '
        Me.tab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.tab1_TabPage2.Controls.Add(Me.TrueGrid3)
        Me.tab1_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab1_TabPage2.Location = New System.Drawing.Point(4, 34)
        Me.tab1_TabPage2.Name = "tab1_TabPage2"
        Me.tab1_TabPage2.Size = New System.Drawing.Size(543, 293)
        Me.tab1_TabPage2.TabIndex = 2
        Me.tab1_TabPage2.Text = "Base de Cálculo do IRRF"
        '
        'TrueGrid3
        '
        Me.TrueGrid3.AutoRedraw = True
        Me.TrueGrid3.Editable = True
        Me.TrueGrid3.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrueGrid3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrueGrid3.KeyPreview = True
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.RightAligned
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.sgcNumeric
        SUGridColumn5.Editable = True
        SUGridColumn5.Field = "cdVerba"
        SUGridColumn5.Header = "Verba"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.RightAligned
        SUGridColumn5.LeaveIfEmpty = True
        SUGridColumn5.LeaveIfZero = True
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "####"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn5.ValidateWithClick = True
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 8
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.LeftAligned
        SUGridColumn6.Field = "dsVerba"
        SUGridColumn6.Header = "Descrição"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.LeftAligned
        SUGridColumn6.Length = 0
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sgsbNone
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 23
        SUGridColumn6.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn5)
        SUGridLayout3.Columns.Add(SUGridColumn6)
        Me.TrueGrid3.Layouts.Add(SUGridLayout3)
        Me.TrueGrid3.LineInsertType = SUControls.SUGridLineInsertType.TgLineInsertPos
        Me.TrueGrid3.Location = New System.Drawing.Point(16, 14)
        Me.TrueGrid3.Name = "TrueGrid3"
        Me.TrueGrid3.RemoveEmptyRowOnExit = True
        Me.TrueGrid3.Size = New System.Drawing.Size(519, 268)
        Me.TrueGrid3.TabIndex = 5
        '
        'mskDtCompetencia
        '
        Me.mskDtCompetencia.Caption = "Início de Validade:"
        Me.mskDtCompetencia.ConsiderNullAsZero = False
        Me.mskDtCompetencia.DataType = SUControls.SUMaskDataType.sudtDate
        Me.mskDtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCompetencia.HelpButton = True
        Me.mskDtCompetencia.KeyPreview = True
        Me.mskDtCompetencia.Location = New System.Drawing.Point(9, 56)
        Me.mskDtCompetencia.Mask = "MM/YYYY"
        Me.mskDtCompetencia.Name = "mskDtCompetencia"
        Me.mskDtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtCompetencia.Size = New System.Drawing.Size(179, 20)
        Me.mskDtCompetencia.TabIndex = 0
        Me.mskDtCompetencia.Version = SUControls.SUMaskButton.sumbTwoButtons
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(567, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'SuTabAssist1
        '
        Me.SuTabAssist1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist1.Location = New System.Drawing.Point(482, 276)
        Me.SuTabAssist1.Name = "SuTabAssist1"
        Me.SuTabAssist1.Size = New System.Drawing.Size(40, 13)
        Me.SuTabAssist1.TabIndex = 2
        Me.SuTabAssist1.TabObject = "tab1"
        Me.SuTabAssist1.TabPage = CType(0, Short)
        '
        'SuTabAssist2
        '
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(495, 277)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(40, 13)
        Me.SuTabAssist2.TabIndex = 3
        Me.SuTabAssist2.TabObject = "tab1"
        Me.SuTabAssist2.TabPage = CType(1, Short)
        '
        'frmParametrizacaoVerbasT
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(567, 419)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tab1)
        Me.Controls.Add(Me.mskDtCompetencia)
        Me.HelpContextID = 779000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(162, 102)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmParametrizacaoVerbasT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas Totalizadoras"
        CType(Me.tab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab1.ResumeLayout(False)
        Me.tab1_TabPage0.ResumeLayout(False)
        CType(Me.TrueGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab1_TabPage1.ResumeLayout(False)
        CType(Me.TrueGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab1_TabPage2.ResumeLayout(False)
        CType(Me.TrueGrid3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tab1 As SUControls.SUTab
    Public WithEvents tab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents TrueGrid1 As SUControls.SUGrid
    Public WithEvents tab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents TrueGrid2 As SUControls.SUGrid
    Public WithEvents tab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents TrueGrid3 As SUControls.SUGrid
    Public WithEvents mskDtCompetencia As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist
End Class
