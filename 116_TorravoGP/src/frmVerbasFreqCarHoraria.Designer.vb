<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmVerbasFreqCarHoraria
    Inherits frmBase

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

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout6 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem11 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem12 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout7 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn24 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout8 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn25 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn26 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn27 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem15 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem16 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout9 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn28 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn29 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn30 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem17 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem18 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout10 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn31 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn32 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn33 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.SSTabVerbas = New SUControls.SUSSTab()
        Me.SSTabVerbas_TabPage0 = New System.Windows.Forms.TabPage()
        Me.tgrCargHorariaPELDEVEX = New SUControls.SUGrid()
        Me.SSTabVerbas_TabPage1 = New System.Windows.Forms.TabPage()
        Me.tgrDiariasPELDEVEX = New SUControls.SUGrid()
        Me.SSTabVerbas_TabPage2 = New System.Windows.Forms.TabPage()
        Me.tgrSalarioPELDEVEX = New SUControls.SUGrid()
        Me.SSTabVerbas_TabPage3 = New System.Windows.Forms.TabPage()
        Me.tgrExtrasPELDEVEX = New SUControls.SUGrid()
        Me.SSTabVerbas_TabPage4 = New System.Windows.Forms.TabPage()
        Me.trgAbateTetoRALRANIX = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.SSTabVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas.SuspendLayout()
        Me.SSTabVerbas_TabPage0.SuspendLayout()
        CType(Me.tgrCargHorariaPELDEVEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas_TabPage1.SuspendLayout()
        CType(Me.tgrDiariasPELDEVEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas_TabPage2.SuspendLayout()
        CType(Me.tgrSalarioPELDEVEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas_TabPage3.SuspendLayout()
        CType(Me.tgrExtrasPELDEVEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas_TabPage4.SuspendLayout()
        CType(Me.trgAbateTetoRALRANIX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTabVerbas
        '
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage0)
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage1)
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage2)
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage3)
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage4)
        Me.SSTabVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTabVerbas.Location = New System.Drawing.Point(13, 48)
        Me.SSTabVerbas.Multiline = True
        Me.SSTabVerbas.Name = "SSTabVerbas"
        Me.SSTabVerbas.SelectedIndex = 0
        Me.SSTabVerbas.ShowToolTips = True
        Me.SSTabVerbas.Size = New System.Drawing.Size(655, 328)
        Me.SSTabVerbas.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTabVerbas.Tab = 4
        Me.SSTabVerbas.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTabVerbas.TabIndex = 1
        Me.SSTabVerbas.TabMaxWidth = 0.0!
        '
        'SSTabVerbas_TabPage0
        '
        Me.SSTabVerbas_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage0.Controls.Add(Me.tgrCargHorariaPELDEVEX)
        Me.SSTabVerbas_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage0.Name = "SSTabVerbas_TabPage0"
        Me.SSTabVerbas_TabPage0.Size = New System.Drawing.Size(647, 300)
        Me.SSTabVerbas_TabPage0.TabIndex = 0
        Me.SSTabVerbas_TabPage0.Text = "Plantão Mensal"
        '
        'tgrCargHorariaPELDEVEX
        '
        Me.tgrCargHorariaPELDEVEX.AutoRedraw = True
        Me.tgrCargHorariaPELDEVEX.Editable = True
        Me.tgrCargHorariaPELDEVEX.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrCargHorariaPELDEVEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrCargHorariaPELDEVEX.HelpContextID = 620001
        Me.tgrCargHorariaPELDEVEX.InsertEmptyRowOnEnter = True
        Me.tgrCargHorariaPELDEVEX.KeyPreview = True
        SUGridColumn18.Alignment = SUControls.SUGridAlignment.suggaLeft
        SUGridColumn18.DataType = SUControls.SUGridColumnDataType.sugcNumerico
        SUGridColumn18.Editable = True
        SUGridColumn18.Field = "cdVerba"
        SUGridColumn18.Header = "Código"
        SUGridColumn18.HeaderAlign = SUControls.SUGridAlignment.suggaLeft
        SUGridColumn18.HelpButton = True
        SUGridColumn18.HelpContextID = 620002
        SUGridColumn18.LeaveIfEmpty = True
        SUGridColumn18.LeaveIfZero = True
        SUGridColumn18.Length = 0
        SUGridColumn18.Mask = "####"
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.suggsbNone
        SUGridColumn18.VListStyle = SUControls.SUGridStyle.suggtsPlain
        SUGridColumn18.Width = 8
        SUGridColumn18.ZeroIsValid = False
        SUGridColumn19.Alignment = SUControls.SUGridAlignment.suggaGeneral
        SUGridColumn19.Field = "dsVerba"
        SUGridColumn19.Header = "Descrição"
        SUGridColumn19.HeaderAlign = SUControls.SUGridAlignment.suggaGeneral
        SUGridColumn19.HelpContextID = 620003
        SUGridColumn19.Length = 50
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.suggsbNone
        SUGridColumn19.VListStyle = SUControls.SUGridStyle.suggtsPlain
        SUGridColumn19.Width = 60
        SUGridColumn19.ZeroIsValid = False
        SUGridColumn20.Editable = True
        SUGridColumn20.Header = "Valor Mensal/Complemento"
        SUGridColumn20.HelpContextID = 620004
        SUGridColumn20.Length = 0
        SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.suggsbNone
        SUGridColumn20.Visible = False
        SUGridVListItem11.Data = "Complemento"
        SUGridVListItem11.Text = "Integral"
        SUGridVListItem12.Data = "Valor Mensal"
        SUGridVListItem12.Text = ""
        SUGridColumn20.VList.Add(SUGridVListItem11)
        SUGridColumn20.VList.Add(SUGridVListItem12)
        SUGridColumn20.VListStyle = SUControls.SUGridStyle.suggtsSimple
        SUGridColumn20.VListType = SUControls.SUGridVListType.sugvlBase
        SUGridColumn20.Width = 25
        SUGridColumn20.ZeroIsValid = False
        SUGridColumn21.Alignment = SUControls.SUGridAlignment.suggaLeft
        SUGridColumn21.DataType = SUControls.SUGridColumnDataType.sugcNumerico
        SUGridColumn21.Editable = True
        SUGridColumn21.Header = "Horas por Plantão"
        SUGridColumn21.HeaderAlign = SUControls.SUGridAlignment.suggaLeft
        SUGridColumn21.HelpContextID = 620017
        SUGridColumn21.Length = 0
        SUGridColumn21.Mask = "##"
        SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.suggsbNone
        SUGridColumn21.VListStyle = SUControls.SUGridStyle.suggtsPlain
        SUGridColumn21.Width = 17
        SUGridColumn21.ZeroIsValid = False
        SUGridLayout6.Columns.Add(SUGridColumn18)
        SUGridLayout6.Columns.Add(SUGridColumn19)
        SUGridLayout6.Columns.Add(SUGridColumn20)
        SUGridLayout6.Columns.Add(SUGridColumn21)
        Me.tgrCargHorariaPELDEVEX.Layouts.Add(SUGridLayout6)
        Me.tgrCargHorariaPELDEVEX.LineInsertType = SUControls.SUGridLineInsertType.suggInsertAfterCurrent
        Me.tgrCargHorariaPELDEVEX.Location = New System.Drawing.Point(16, 24)
        Me.tgrCargHorariaPELDEVEX.Name = "tgrCargHorariaPELDEVEX"
        Me.tgrCargHorariaPELDEVEX.RemoveEmptyRowOnExit = True
        Me.tgrCargHorariaPELDEVEX.Size = New System.Drawing.Size(621, 268)
        Me.tgrCargHorariaPELDEVEX.TabIndex = 2
        '
        'SSTabVerbas_TabPage1
        '
        Me.SSTabVerbas_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage1.Controls.Add(Me.tgrDiariasPELDEVEX)
        Me.SSTabVerbas_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage1.Name = "SSTabVerbas_TabPage1"
        Me.SSTabVerbas_TabPage1.Size = New System.Drawing.Size(647, 300)
        Me.SSTabVerbas_TabPage1.TabIndex = 1
        Me.SSTabVerbas_TabPage1.Text = "Diárias"
        '
        'tgrDiariasPELDEVEX
        '
        Me.tgrDiariasPELDEVEX.AutoRedraw = True
        Me.tgrDiariasPELDEVEX.Editable = True
        Me.tgrDiariasPELDEVEX.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrDiariasPELDEVEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrDiariasPELDEVEX.HelpContextID = 620005
        Me.tgrDiariasPELDEVEX.InsertEmptyRowOnEnter = True
        Me.tgrDiariasPELDEVEX.KeyPreview = True
        SUGridColumn22.Alignment = SUControls.SUGridAlignment.suggaLeft
        SUGridColumn22.DataType = SUControls.SUGridColumnDataType.sugcNumerico
        SUGridColumn22.Editable = True
        SUGridColumn22.Field = "cdVerba"
        SUGridColumn22.Header = "Código"
        SUGridColumn22.HeaderAlign = SUControls.SUGridAlignment.suggaLeft
        SUGridColumn22.HelpButton = True
        SUGridColumn22.HelpContextID = 620006
        SUGridColumn22.LeaveIfEmpty = True
        SUGridColumn22.LeaveIfZero = True
        SUGridColumn22.Length = 0
        SUGridColumn22.Mask = "####"
        SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.suggsbNone
        SUGridColumn22.VListStyle = SUControls.SUGridStyle.suggtsPlain
        SUGridColumn22.Width = 8
        SUGridColumn22.ZeroIsValid = False
        SUGridColumn23.Alignment = SUControls.SUGridAlignment.suggaGeneral
        SUGridColumn23.Field = "dsVerba"
        SUGridColumn23.Header = "Descrição"
        SUGridColumn23.HeaderAlign = SUControls.SUGridAlignment.suggaGeneral
        SUGridColumn23.HelpContextID = 620007
        SUGridColumn23.Length = 50
        SUGridColumn23.Scrollbar = SUControls.SUGridScrollBar.suggsbNone
        SUGridColumn23.VListStyle = SUControls.SUGridStyle.suggtsPlain
        SUGridColumn23.Width = 60
        SUGridColumn23.ZeroIsValid = False
        SUGridColumn24.Editable = True
        SUGridColumn24.Header = "Valor Mensal/Integral"
        SUGridColumn24.HelpContextID = 620008
        SUGridColumn24.Length = 0
        SUGridColumn24.Scrollbar = SUControls.SUGridScrollBar.suggsbNone
        SUGridVListItem13.Data = "Valor Mensal"
        SUGridVListItem13.Text = "Integral"
        SUGridVListItem14.Data = "Valor Integral"
        SUGridVListItem14.Text = ""
        SUGridColumn24.VList.Add(SUGridVListItem13)
        SUGridColumn24.VList.Add(SUGridVListItem14)
        SUGridColumn24.VListStyle = SUControls.SUGridStyle.suggtsSimple
        SUGridColumn24.VListType = SUControls.SUGridVListType.sugvlBase
        SUGridColumn24.Width = 27
        SUGridColumn24.ZeroIsValid = False
        SUGridLayout7.Columns.Add(SUGridColumn22)
        SUGridLayout7.Columns.Add(SUGridColumn23)
        SUGridLayout7.Columns.Add(SUGridColumn24)
        Me.tgrDiariasPELDEVEX.Layouts.Add(SUGridLayout7)
        Me.tgrDiariasPELDEVEX.LineInsertType = SUControls.SUGridLineInsertType.suggInsertAfterCurrent
        Me.tgrDiariasPELDEVEX.Location = New System.Drawing.Point(16, 24)
        Me.tgrDiariasPELDEVEX.Name = "tgrDiariasPELDEVEX"
        Me.tgrDiariasPELDEVEX.RemoveEmptyRowOnExit = True
        Me.tgrDiariasPELDEVEX.Size = New System.Drawing.Size(621, 268)
        Me.tgrDiariasPELDEVEX.TabIndex = 3
        '
        'SSTabVerbas_TabPage2
        '
        Me.SSTabVerbas_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage2.Controls.Add(Me.tgrSalarioPELDEVEX)
        Me.SSTabVerbas_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage2.Name = "SSTabVerbas_TabPage2"
        Me.SSTabVerbas_TabPage2.Size = New System.Drawing.Size(647, 300)
        Me.SSTabVerbas_TabPage2.TabIndex = 2
        Me.SSTabVerbas_TabPage2.Text = "Salário Contratual"
        '
        'tgrSalarioPELDEVEX
        '
        Me.tgrSalarioPELDEVEX.AutoRedraw = True
        Me.tgrSalarioPELDEVEX.Editable = True
        Me.tgrSalarioPELDEVEX.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrSalarioPELDEVEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrSalarioPELDEVEX.HelpContextID = 620009
        Me.tgrSalarioPELDEVEX.InsertEmptyRowOnEnter = True
        Me.tgrSalarioPELDEVEX.KeyPreview = True
        SUGridColumn25.Alignment = SUControls.SUGridAlignment.suggaLeft
        SUGridColumn25.DataType = SUControls.SUGridColumnDataType.sugcNumerico
        SUGridColumn25.Editable = True
        SUGridColumn25.Field = "cdVerba"
        SUGridColumn25.Header = "Código"
        SUGridColumn25.HeaderAlign = SUControls.SUGridAlignment.suggaLeft
        SUGridColumn25.HelpButton = True
        SUGridColumn25.HelpContextID = 620010
        SUGridColumn25.LeaveIfEmpty = True
        SUGridColumn25.LeaveIfZero = True
        SUGridColumn25.Length = 0
        SUGridColumn25.Mask = "####"
        SUGridColumn25.Scrollbar = SUControls.SUGridScrollBar.suggsbNone
        SUGridColumn25.VListStyle = SUControls.SUGridStyle.suggtsPlain
        SUGridColumn25.Width = 8
        SUGridColumn25.ZeroIsValid = False
        SUGridColumn26.Alignment = SUControls.SUGridAlignment.suggaGeneral
        SUGridColumn26.Field = "dsVerba"
        SUGridColumn26.Header = "Descrição"
        SUGridColumn26.HeaderAlign = SUControls.SUGridAlignment.suggaGeneral
        SUGridColumn26.HelpContextID = 620011
        SUGridColumn26.Length = 50
        SUGridColumn26.Scrollbar = SUControls.SUGridScrollBar.suggsbNone
        SUGridColumn26.VListStyle = SUControls.SUGridStyle.suggtsPlain
        SUGridColumn26.Width = 60
        SUGridColumn26.ZeroIsValid = False
        SUGridColumn27.Editable = True
        SUGridColumn27.Header = "Valor Mensal/Integral"
        SUGridColumn27.HelpContextID = 620012
        SUGridColumn27.Length = 0
        SUGridColumn27.Scrollbar = SUControls.SUGridScrollBar.suggsbNone
        SUGridVListItem15.Data = "Valor Mensal"
        SUGridVListItem15.Text = "Integral"
        SUGridVListItem16.Data = "Valor Integral"
        SUGridVListItem16.Text = ""
        SUGridColumn27.VList.Add(SUGridVListItem15)
        SUGridColumn27.VList.Add(SUGridVListItem16)
        SUGridColumn27.VListStyle = SUControls.SUGridStyle.suggtsSimple
        SUGridColumn27.VListType = SUControls.SUGridVListType.sugvlBase
        SUGridColumn27.Width = 27
        SUGridColumn27.ZeroIsValid = False
        SUGridLayout8.Columns.Add(SUGridColumn25)
        SUGridLayout8.Columns.Add(SUGridColumn26)
        SUGridLayout8.Columns.Add(SUGridColumn27)
        Me.tgrSalarioPELDEVEX.Layouts.Add(SUGridLayout8)
        Me.tgrSalarioPELDEVEX.LineInsertType = SUControls.SUGridLineInsertType.suggInsertAfterCurrent
        Me.tgrSalarioPELDEVEX.Location = New System.Drawing.Point(16, 24)
        Me.tgrSalarioPELDEVEX.Name = "tgrSalarioPELDEVEX"
        Me.tgrSalarioPELDEVEX.RemoveEmptyRowOnExit = True
        Me.tgrSalarioPELDEVEX.Size = New System.Drawing.Size(621, 268)
        Me.tgrSalarioPELDEVEX.TabIndex = 4
        '
        'SSTabVerbas_TabPage3
        '
        Me.SSTabVerbas_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage3.Controls.Add(Me.tgrExtrasPELDEVEX)
        Me.SSTabVerbas_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage3.Name = "SSTabVerbas_TabPage3"
        Me.SSTabVerbas_TabPage3.Size = New System.Drawing.Size(647, 300)
        Me.SSTabVerbas_TabPage3.TabIndex = 3
        Me.SSTabVerbas_TabPage3.Text = "Horas Extras"
        '
        'tgrExtrasPELDEVEX
        '
        Me.tgrExtrasPELDEVEX.AutoRedraw = True
        Me.tgrExtrasPELDEVEX.Editable = True
        Me.tgrExtrasPELDEVEX.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrExtrasPELDEVEX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrExtrasPELDEVEX.HelpContextID = 620013
        Me.tgrExtrasPELDEVEX.InsertEmptyRowOnEnter = True
        Me.tgrExtrasPELDEVEX.KeyPreview = True
        SUGridColumn28.Alignment = SUControls.SUGridAlignment.suggaLeft
        SUGridColumn28.DataType = SUControls.SUGridColumnDataType.sugcNumerico
        SUGridColumn28.Editable = True
        SUGridColumn28.Field = "cdVerba"
        SUGridColumn28.Header = "Código"
        SUGridColumn28.HeaderAlign = SUControls.SUGridAlignment.suggaLeft
        SUGridColumn28.HelpButton = True
        SUGridColumn28.HelpContextID = 620014
        SUGridColumn28.LeaveIfEmpty = True
        SUGridColumn28.LeaveIfZero = True
        SUGridColumn28.Length = 0
        SUGridColumn28.Mask = "####"
        SUGridColumn28.Scrollbar = SUControls.SUGridScrollBar.suggsbNone
        SUGridColumn28.VListStyle = SUControls.SUGridStyle.suggtsPlain
        SUGridColumn28.Width = 8
        SUGridColumn28.ZeroIsValid = False
        SUGridColumn29.Alignment = SUControls.SUGridAlignment.suggaGeneral
        SUGridColumn29.Field = "dsVerba"
        SUGridColumn29.Header = "Descrição"
        SUGridColumn29.HeaderAlign = SUControls.SUGridAlignment.suggaGeneral
        SUGridColumn29.HelpContextID = 620015
        SUGridColumn29.Length = 50
        SUGridColumn29.Scrollbar = SUControls.SUGridScrollBar.suggsbNone
        SUGridColumn29.VListStyle = SUControls.SUGridStyle.suggtsPlain
        SUGridColumn29.Width = 60
        SUGridColumn29.ZeroIsValid = False
        SUGridColumn30.Editable = True
        SUGridColumn30.Header = "Valor Mensal/Integral"
        SUGridColumn30.HelpContextID = 620016
        SUGridColumn30.Length = 0
        SUGridColumn30.Scrollbar = SUControls.SUGridScrollBar.suggsbNone
        SUGridVListItem17.Data = "Valor Mensal"
        SUGridVListItem17.Text = "Integral"
        SUGridVListItem18.Data = "Valor Integral"
        SUGridVListItem18.Text = ""
        SUGridColumn30.VList.Add(SUGridVListItem17)
        SUGridColumn30.VList.Add(SUGridVListItem18)
        SUGridColumn30.VListStyle = SUControls.SUGridStyle.suggtsSimple
        SUGridColumn30.VListType = SUControls.SUGridVListType.sugvlBase
        SUGridColumn30.Width = 27
        SUGridColumn30.ZeroIsValid = False
        SUGridLayout9.Columns.Add(SUGridColumn28)
        SUGridLayout9.Columns.Add(SUGridColumn29)
        SUGridLayout9.Columns.Add(SUGridColumn30)
        Me.tgrExtrasPELDEVEX.Layouts.Add(SUGridLayout9)
        Me.tgrExtrasPELDEVEX.LineInsertType = SUControls.SUGridLineInsertType.suggInsertAfterCurrent
        Me.tgrExtrasPELDEVEX.Location = New System.Drawing.Point(16, 24)
        Me.tgrExtrasPELDEVEX.Name = "tgrExtrasPELDEVEX"
        Me.tgrExtrasPELDEVEX.RemoveEmptyRowOnExit = True
        Me.tgrExtrasPELDEVEX.Size = New System.Drawing.Size(621, 268)
        Me.tgrExtrasPELDEVEX.TabIndex = 5
        '
        'SSTabVerbas_TabPage4
        '
        Me.SSTabVerbas_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage4.Controls.Add(Me.trgAbateTetoRALRANIX)
        Me.SSTabVerbas_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage4.Name = "SSTabVerbas_TabPage4"
        Me.SSTabVerbas_TabPage4.Size = New System.Drawing.Size(647, 300)
        Me.SSTabVerbas_TabPage4.TabIndex = 4
        Me.SSTabVerbas_TabPage4.Text = "Teto Remuneratório"
        '
        'trgAbateTetoRALRANIX
        '
        Me.trgAbateTetoRALRANIX.AutoRedraw = True
        Me.trgAbateTetoRALRANIX.Editable = True
        Me.trgAbateTetoRALRANIX.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgAbateTetoRALRANIX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAbateTetoRALRANIX.HelpContextID = 620013
        Me.trgAbateTetoRALRANIX.InsertEmptyRowOnEnter = True
        Me.trgAbateTetoRALRANIX.KeyPreview = True
        SUGridColumn31.Alignment = SUControls.SUGridAlignment.suggaLeft
        SUGridColumn31.DataType = SUControls.SUGridColumnDataType.sugcNumerico
        SUGridColumn31.Editable = True
        SUGridColumn31.Field = "cdVerba"
        SUGridColumn31.Header = "Código"
        SUGridColumn31.HeaderAlign = SUControls.SUGridAlignment.suggaLeft
        SUGridColumn31.HelpButton = True
        SUGridColumn31.HelpContextID = 620014
        SUGridColumn31.LeaveIfEmpty = True
        SUGridColumn31.LeaveIfZero = True
        SUGridColumn31.Length = 0
        SUGridColumn31.Mask = "####"
        SUGridColumn31.Scrollbar = SUControls.SUGridScrollBar.suggsbNone
        SUGridColumn31.VListStyle = SUControls.SUGridStyle.suggtsPlain
        SUGridColumn31.Width = 8
        SUGridColumn31.ZeroIsValid = False
        SUGridColumn32.Alignment = SUControls.SUGridAlignment.suggaGeneral
        SUGridColumn32.Field = "dsVerba"
        SUGridColumn32.Header = "Descrição"
        SUGridColumn32.HeaderAlign = SUControls.SUGridAlignment.suggaGeneral
        SUGridColumn32.HelpContextID = 620015
        SUGridColumn32.Length = 50
        SUGridColumn32.Scrollbar = SUControls.SUGridScrollBar.suggsbNone
        SUGridColumn32.VListStyle = SUControls.SUGridStyle.suggtsPlain
        SUGridColumn32.Width = 60
        SUGridColumn32.ZeroIsValid = False
        SUGridColumn33.Editable = True
        SUGridColumn33.Header = "Valor Mensal/Integral"
        SUGridColumn33.HelpContextID = 620016
        SUGridColumn33.Length = 0
        SUGridColumn33.Scrollbar = SUControls.SUGridScrollBar.suggsbNone
        SUGridVListItem19.Data = "Valor Mensal"
        SUGridVListItem19.Text = "Integral"
        SUGridVListItem20.Data = "Valor Integral"
        SUGridVListItem20.Text = ""
        SUGridColumn33.VList.Add(SUGridVListItem19)
        SUGridColumn33.VList.Add(SUGridVListItem20)
        SUGridColumn33.VListStyle = SUControls.SUGridStyle.suggtsSimple
        SUGridColumn33.VListType = SUControls.SUGridVListType.sugvlBase
        SUGridColumn33.Width = 27
        SUGridColumn33.ZeroIsValid = False
        SUGridLayout10.Columns.Add(SUGridColumn31)
        SUGridLayout10.Columns.Add(SUGridColumn32)
        SUGridLayout10.Columns.Add(SUGridColumn33)
        Me.trgAbateTetoRALRANIX.Layouts.Add(SUGridLayout10)
        Me.trgAbateTetoRALRANIX.LineInsertType = SUControls.SUGridLineInsertType.suggInsertAfterCurrent
        Me.trgAbateTetoRALRANIX.Location = New System.Drawing.Point(16, 24)
        Me.trgAbateTetoRALRANIX.Name = "trgAbateTetoRALRANIX"
        Me.trgAbateTetoRALRANIX.RemoveEmptyRowOnExit = True
        Me.trgAbateTetoRALRANIX.Size = New System.Drawing.Size(621, 268)
        Me.trgAbateTetoRALRANIX.TabIndex = 6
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(684, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmVerbasFreqCarHoraria
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(684, 385)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.SSTabVerbas)
        Me.HelpContextID = 620000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(248, 267)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmVerbasFreqCarHoraria"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas"
        CType(Me.SSTabVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas.ResumeLayout(False)
        Me.SSTabVerbas_TabPage0.ResumeLayout(False)
        CType(Me.tgrCargHorariaPELDEVEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas_TabPage1.ResumeLayout(False)
        CType(Me.tgrDiariasPELDEVEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas_TabPage2.ResumeLayout(False)
        CType(Me.tgrSalarioPELDEVEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas_TabPage3.ResumeLayout(False)
        CType(Me.tgrExtrasPELDEVEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas_TabPage4.ResumeLayout(False)
        CType(Me.trgAbateTetoRALRANIX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents SSTabVerbas As SUControls.SUSSTab
    Public WithEvents SSTabVerbas_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents tgrCargHorariaPELDEVEX As SUControls.SUGrid
    Public WithEvents SSTabVerbas_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents tgrDiariasPELDEVEX As SUControls.SUGrid
    Public WithEvents SSTabVerbas_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents tgrSalarioPELDEVEX As SUControls.SUGrid
    Public WithEvents SSTabVerbas_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents tgrExtrasPELDEVEX As SUControls.SUGrid
    Public WithEvents SSTabVerbas_TabPage4 As System.Windows.Forms.TabPage
    Public WithEvents trgAbateTetoRALRANIX As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

#End Region

End Class
