Imports System.ComponentModel
Imports SUControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrizaçãoCopias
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
    Private components As IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametrizaçãoCopias))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgTipo = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgTipo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgTipo.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'trgTipo
        '
        Me.trgTipo.Editable = True
        Me.trgTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgTipo.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgTipo.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgTipo.HelpContextID = 112563
        SuGridLayout1.Columns.AddRange(New SUControls.SUGridColumn() {SuGridColumn1, SuGridColumn2, SuGridColumn3})
        Me.trgTipo.Layouts.Add(SuGridLayout1)
        Me.trgTipo.LineInsertType = SUControls.SUGridLineInsertType._0Vazio
        Me.trgTipo.Location = New System.Drawing.Point(2, 37)
        Me.trgTipo.MarqueeStyle = SUControls.SUGridMarqueeStyle._3HighlightRow
        Me.trgTipo.Name = "trgTipo"
        Me.trgTipo.RemoveEmptyRowOnExit = True
        Me.trgTipo.Size = New System.Drawing.Size(515, 161)
        Me.trgTipo.TabIndex = 0
        '
        'SuGridColumn1
        '
        SuGridColumn1.Alignment = SUControls.SUGridAlignment._2Centro
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType._1Readonly
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType._1Numerico
        SuGridColumn1.Editable = False
        SuGridColumn1.FetchAttributes = False
        SuGridColumn1.Field = ""
        SuGridColumn1.FontStyle = SUControls.SUGridFontStyle._0Normal
        SuGridColumn1.Header = "Tipo Cargo/Emprego"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment._2Centro
        SuGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle._0Normal
        SuGridColumn1.HelpButton = False
        SuGridColumn1.HelpContextID = 0
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 4
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Required = True
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListType = SUControls.SUGridVListType._0Nenhum
        SuGridColumn1.Visible = True
        SuGridColumn1.Width = 17
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "N 4"
        SuGridVListItem2.Data = "O"
        SuGridVListItem2.Text = "O"
        SuGridVListItem3.Data = "S"
        SuGridVListItem3.Text = "S"
        SuGridColumn1.VList.AddRange(New SUControls.SUGridVListItem() {SuGridVListItem1, SuGridVListItem2, SuGridVListItem3})
        '
        'SuGridColumn2
        '
        SuGridColumn2.Alignment = SUControls.SUGridAlignment._0Esquerda
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType._1Readonly
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType._0Alfa
        SuGridColumn2.Editable = False
        SuGridColumn2.FetchAttributes = False
        SuGridColumn2.Field = ""
        SuGridColumn2.FontStyle = SUControls.SUGridFontStyle._0Normal
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment._0Esquerda
        SuGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle._0Normal
        SuGridColumn2.HelpButton = False
        SuGridColumn2.HelpContextID = 0
        SuGridColumn2.LeaveIfEmpty = True
        SuGridColumn2.LeaveIfZero = True
        SuGridColumn2.Length = 25
        SuGridColumn2.Mask = ""
        SuGridColumn2.Required = False
        SuGridColumn2.VListCycle = True
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListTranslate = True
        SuGridColumn2.VListType = SUControls.SUGridVListType._0Nenhum
        SuGridColumn2.Visible = True
        SuGridColumn2.Width = 47
        SuGridVListItem4.Data = "A"
        SuGridVListItem4.Text = "  "
        SuGridVListItem5.Data = "S"
        SuGridVListItem5.Text = "Sim"
        SuGridVListItem6.Data = "N"
        SuGridVListItem6.Text = "N"
        SuGridColumn2.VList.AddRange(New SUControls.SUGridVListItem() {SuGridVListItem4, SuGridVListItem5, SuGridVListItem6})
        '
        'SuGridColumn3
        '
        SuGridColumn3.Alignment = SUControls.SUGridAlignment._0Esquerda
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType._1Readonly
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType._1Numerico
        SuGridColumn3.Editable = True
        SuGridColumn3.FetchAttributes = False
        SuGridColumn3.Field = ""
        SuGridColumn3.FontStyle = SUControls.SUGridFontStyle._0Normal
        SuGridColumn3.Header = "Tipo Integração"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment._0Esquerda
        SuGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle._0Normal
        SuGridColumn3.HelpButton = False
        SuGridColumn3.HelpContextID = 0
        SuGridColumn3.LeaveIfEmpty = False
        SuGridColumn3.LeaveIfZero = False
        SuGridColumn3.Length = 3
        SuGridColumn3.Mask = "###"
        SuGridColumn3.Required = True
        SuGridColumn3.VListCycle = True
        SuGridColumn3.VListDefault = 1
        SuGridColumn3.VListType = SUControls.SUGridVListType._0Nenhum
        SuGridColumn3.Visible = True
        SuGridColumn3.Width = 10
        SuGridVListItem7.Data = "N"
        SuGridVListItem7.Text = "A"
        SuGridVListItem8.Data = "O"
        SuGridVListItem8.Text = "Sim"
        SuGridColumn3.VList.AddRange(New SUControls.SUGridVListItem() {SuGridVListItem7, SuGridVListItem8})
        '
        'sbbButtonBar
        '
        Me.CancelButton = CType(Me.sbbButtonBar, System.Windows.Forms.IButtonControl)
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(517, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'SuButtonBarButton1
        '
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = True
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton1.Visible = True
        '
        'SuButtonBarButton2
        '
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = True
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton2.Visible = True
        '
        'SuButtonBarButton3
        '
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = True
        SuButtonBarButton3.Name = "sbbButtonBar_B03"
        SuButtonBarButton3.SeparatorAfter = False
        SuButtonBarButton3.Tag = ""
        SuButtonBarButton3.Text = "Limpa"
        SuButtonBarButton3.Visible = True
        '
        'frmParametrizaçãoCopias
        '
        Me.ClientSize = New System.Drawing.Size(517, 199)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(61, 72)
        Me.MaxButton = False
        Me.Name = "frmParametrizaçãoCopias"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Parametrização Cópias"
        Me.Controls.Add(Me.trgTipo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgTipo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgTipo.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents trgTipo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
