<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPersonalizacaoVerba
    Inherits Torravo.GP.frmBase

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
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPersonalizacaoVerba))
Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
Me.chkVerbasFormadoras = New SUControls.SUCheckBox
Me.cboClassificacao = New SUControls.SUComboBox
Me.trgPersonalizacao = New SUControls.SUGrid
Me.sbbButtonBar = New SUControls.SUButtonBar
Me.Label1 = New SUControls.SULabel
CType(Me.trgPersonalizacao,System.ComponentModel.ISupportInitialize).BeginInit
Me.trgPersonalizacao.SuspendLayout
CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
Me.sbbButtonBar.SuspendLayout
Me.SuspendLayout
'
'chkVerbasFormadoras
'
Me.chkVerbasFormadoras.BackColor = System.Drawing.SystemColors.Control
Me.chkVerbasFormadoras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.chkVerbasFormadoras.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkVerbasFormadoras.Location = New System.Drawing.Point(272, 41)
Me.chkVerbasFormadoras.Name = "chkVerbasFormadoras"
Me.chkVerbasFormadoras.Size = New System.Drawing.Size(157, 18)
Me.chkVerbasFormadoras.TabIndex = 1
Me.chkVerbasFormadoras.Text = "&Verbas Formadoras"
Me.chkVerbasFormadoras.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
Me.chkVerbasFormadoras.Visible = false
'
'cboClassificacao
'
Me.cboClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.cboClassificacao.Location = New System.Drawing.Point(142, 39)
Me.cboClassificacao.Name = "cboClassificacao"
Me.cboClassificacao.Size = New System.Drawing.Size(92, 21)
Me.cboClassificacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
Me.cboClassificacao.TabIndex = 0
'
'trgPersonalizacao
'
Me.trgPersonalizacao.Editable = true
Me.trgPersonalizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.trgPersonalizacao.HeaderBackColor = System.Drawing.SystemColors.Control
Me.trgPersonalizacao.HeaderForeColor = System.Drawing.SystemColors.ControlText
Me.trgPersonalizacao.Layouts.Add(SUGridLayout1)
Me.trgPersonalizacao.LineInsertType = SUControls.SUGridLineInsertType.Pos
Me.trgPersonalizacao.Location = New System.Drawing.Point(56, 65)
Me.trgPersonalizacao.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRow
Me.trgPersonalizacao.Name = "trgPersonalizacao"
Me.trgPersonalizacao.RemoveEmptyRowOnExit = true
Me.trgPersonalizacao.Size = New System.Drawing.Size(530, 268)
Me.trgPersonalizacao.TabIndex = 2
SUGridLayout1.Columns.Add(SUGridColumn1)
SUGridLayout1.Columns.Add(SUGridColumn2)
SUGridLayout1.Columns.Add(SUGridColumn3)
'
'SUGridColumn1
'
SUGridColumn1.Alignment = SUControls.SUGridAlignment.LeftAlign
SUGridColumn1.ColumnType = SUControls.SUGridColumnType.sug_text
SUGridColumn1.DataType = SUControls.SUGridColumnDataType.sug_String
SUGridColumn1.Editable = false
SUGridColumn1.FetchAttributes = false
SUGridColumn1.Field = ""
SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.RegularFont
SUGridColumn1.Header = "Personalização"
SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.RegularFont
SUGridColumn1.HelpButton = false
SUGridColumn1.HelpContextID = 0
SUGridColumn1.LeaveIfEmpty = false
SUGridColumn1.LeaveIfZero = false
SUGridColumn1.Length = 30
SUGridColumn1.Mask = ""
SUGridColumn1.Required = true
SUGridColumn1.VListType = SUControls.SUGridVListType.VL_None
SUGridColumn1.Visible = true
SUGridColumn1.Width = 28
'
'SUGridColumn2
'
SUGridColumn2.Alignment = SUControls.SUGridAlignment.RightAlign
SUGridColumn2.ColumnType = SUControls.SUGridColumnType.sug_text
SUGridColumn2.DataType = SUControls.SUGridColumnDataType.sug_Integer
SUGridColumn2.Editable = true
SUGridColumn2.FetchAttributes = false
SUGridColumn2.Field = ""
SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.RegularFont
SUGridColumn2.Header = "Verba"
SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.RightAlign
SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.RegularFont
SUGridColumn2.HelpButton = false
SUGridColumn2.HelpContextID = 0
SUGridColumn2.LeaveIfEmpty = true
SUGridColumn2.LeaveIfZero = true
SUGridColumn2.Length = 0
SUGridColumn2.Mask = "####"
SUGridColumn2.Required = true
SUGridColumn2.VListType = SUControls.SUGridVListType.VL_None
SUGridColumn2.Visible = true
SUGridColumn2.Width = 9
'
'SUGridColumn3
'
SUGridColumn3.Alignment = SUControls.SUGridAlignment.LeftAlign
SUGridColumn3.ColumnType = SUControls.SUGridColumnType.sug_text
SUGridColumn3.DataType = SUControls.SUGridColumnDataType.sug_String
SUGridColumn3.Editable = false
SUGridColumn3.FetchAttributes = false
SUGridColumn3.Field = ""
SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.RegularFont
SUGridColumn3.Header = "Descrição da Verba"
SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.LeftAlign
SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.RegularFont
SUGridColumn3.HelpButton = false
SUGridColumn3.HelpContextID = 0
SUGridColumn3.LeaveIfEmpty = false
SUGridColumn3.LeaveIfZero = false
SUGridColumn3.Length = 30
SUGridColumn3.Mask = ""
SUGridColumn3.Required = false
SUGridColumn3.VListType = SUControls.SUGridVListType.VL_None
SUGridColumn3.Visible = true
SUGridColumn3.Width = 16
'
'sbbButtonBar
'
Me.CancelButton = Me.sbbButtonBar
Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
Me.sbbButtonBar.CausesValidation = false
Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
Me.sbbButtonBar.Name = "sbbButtonBar"
Me.sbbButtonBar.Size = New System.Drawing.Size(628, 39)
Me.sbbButtonBar.TabIndex = 3
SUButtonBarButton1.AccessKey = "G"
SUButtonBarButton1.CausesValidation = true
SUButtonBarButton1.Default = true
SUButtonBarButton1.Enabled = false
SUButtonBarButton1.Name = "sbbButtonBar_B01"
SUButtonBarButton1.SeparatorAfter = false
SUButtonBarButton1.Tag = ""
SUButtonBarButton1.Text = "Grava"
SUButtonBarButton1.Visible = true
SUButtonBarButton2.AccessKey = "L"
SUButtonBarButton2.CausesValidation = false
SUButtonBarButton2.Default = true
SUButtonBarButton2.Enabled = true
SUButtonBarButton2.Name = "sbbButtonBar_B02"
SUButtonBarButton2.SeparatorAfter = false
SUButtonBarButton2.Tag = ""
SUButtonBarButton2.Text = "Limpa"
SUButtonBarButton2.Visible = true
'
'Label1
'
Me.Label1.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
Me.Label1.AutoSize = false
Me.Label1.BackColor = System.Drawing.SystemColors.Control
Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Label1.Location = New System.Drawing.Point(6, 41)
Me.Label1.Name = "Label1"
Me.Label1.Size = New System.Drawing.Size(133, 17)
Me.Label1.TabIndex = 4
Me.Label1.Text = "Classificação:"
'
'frmPersonalizacaoVerba
'
Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
Me.ClientSize = New System.Drawing.Size(628, 346)
Me.HelpContextID = 99730
Me.KeyPreview = true
Me.Location = New System.Drawing.Point(65, 98)
Me.MDIChild = true
Me.MaxButton = false
Me.Name = "frmPersonalizacaoVerba"
Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
Me.Tag = "menuCustomizacoesP"
Me.Text = "Parametrização da Verba"
Me.Controls.Add(Me.chkVerbasFormadoras)
Me.Controls.Add(Me.cboClassificacao)
Me.Controls.Add(Me.trgPersonalizacao)
Me.Controls.Add(Me.sbbButtonBar)
Me.Controls.Add(Me.Label1)
Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
CType(Me.trgPersonalizacao,System.ComponentModel.ISupportInitialize).EndInit
Me.trgPersonalizacao.ResumeLayout(false)
CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
Me.sbbButtonBar.ResumeLayout(false)
Me.ResumeLayout(false)
Me.PerformLayout

End Sub
#Region "Controlador"
Public WithEvents chkVerbasFormadoras As SUControls.SUCheckBox
Public WithEvents cboClassificacao As SUControls.SUComboBox
Public WithEvents trgPersonalizacao As SUControls.SUGrid
Public WithEvents sbbButtonBar As SUControls.SUButtonBar
Public WithEvents Label1 As SUControls.SULabel
#End Region

End Class
