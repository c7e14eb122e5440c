<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmVerba3239Destino

    'Requirido pelo Windows Form
    Inherits Torravo.GP.frmBase

    'Requirido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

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

    'Requirido pelo Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVerba3239Destino))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.trgVerbasContaVenc = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Label = New SUControls.SULabel
        CType(Me.trgVerbasContaVenc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgVerbasContaVenc.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'trgVerbasContaVenc
        '
        Me.trgVerbasContaVenc.Editable = True
        Me.trgVerbasContaVenc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbasContaVenc.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgVerbasContaVenc.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgVerbasContaVenc.Layouts.Add(SuGridLayout1)
        Me.trgVerbasContaVenc.Location = New System.Drawing.Point(3, 60)
        Me.trgVerbasContaVenc.MarqueeStyle = SUControls.SUGridMarqueeStyle.SingleRow
        Me.trgVerbasContaVenc.Name = "trgVerbasContaVenc"
        Me.trgVerbasContaVenc.Size = New System.Drawing.Size(742, 70)
        Me.trgVerbasContaVenc.TabIndex = 1
        Me.trgVerbasContaVenc.UserLayout = False
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.Text
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.szString
        SuGridColumn1.Editable = False
        SuGridColumn1.FetchAttributes = False
        SuGridColumn1.Field = ""
        SuGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn1.Header = "Tipo de Cálculo"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn1.HelpButton = False
        SuGridColumn1.HelpContextID = 0
        SuGridColumn1.LeaveIfEmpty = False
        SuGridColumn1.LeaveIfZero = False
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = ""
        SuGridColumn1.Required = False
        SuGridColumn1.VListType = SUControls.SUGridVListType.UserList
        SuGridColumn1.Visible = True
        SuGridColumn1.Width = 30
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.Text
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.szInteger
        SuGridColumn2.Editable = True
        SuGridColumn2.FetchAttributes = False
        SuGridColumn2.Field = ""
        SuGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn2.Header = "Verba de Destino"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn2.HelpButton = True
        SuGridColumn2.HelpContextID = 0
        SuGridColumn2.LeaveIfEmpty = False
        SuGridColumn2.LeaveIfZero = False
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "####"
        SuGridColumn2.Required = False
        SuGridColumn2.VListType = SUControls.SUGridVListType.UserList
        SuGridColumn2.Visible = True
        SuGridColumn2.Width = 16
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.Text
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.szString
        SuGridColumn3.Editable = False
        SuGridColumn3.FetchAttributes = False
        SuGridColumn3.Field = ""
        SuGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn3.Header = "Descrição"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn3.HelpButton = False
        SuGridColumn3.HelpContextID = 0
        SuGridColumn3.LeaveIfEmpty = False
        SuGridColumn3.LeaveIfZero = False
        SuGridColumn3.Length = 0
        SuGridColumn3.Mask = ""
        SuGridColumn3.Required = False
        SuGridColumn3.VListType = SUControls.SUGridVListType.UserList
        SuGridColumn3.Visible = True
        SuGridColumn3.Width = 33
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = True
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton1.Visible = True
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = True
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton2.Visible = True
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = True
        SuButtonBarButton3.Name = "sbbButtonBar_B03"
        SuButtonBarButton3.SeparatorAfter = False
        SuButtonBarButton3.Tag = ""
        SuButtonBarButton3.Text = "Limpa"
        SuButtonBarButton3.Visible = True
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(750, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'Label
        '
        Me.Label.AutoSize = False
        Me.Label.BackColor = System.Drawing.SystemColors.Control
        Me.Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.Location = New System.Drawing.Point(9, 39)
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(316, 16)
        Me.Label.TabIndex = 2
        Me.Label.Text = "Verba de Origem: 3239 - Conta Vencimentos (Líquido)"
        '
        'frmVerba3239Destino
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(750, 132)
        Me.HelpContextID = 744000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(218, 438)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmVerba3239Destino"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Verbas da Conta de Vencimentos Líquido"
        Me.Controls.Add(Me.trgVerbasContaVenc)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Label)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgVerbasContaVenc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgVerbasContaVenc.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents trgVerbasContaVenc As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label As SUControls.SULabel
End Class
