<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRendaLocal
    Inherits SUControls.SUForm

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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRendaLocal))
    Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
    Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
    Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
    Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
    Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
    Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
    Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Me.Frame3D1 = New SUControls.SUFrame
    Me.trgRendaLocal = New SUControls.SUGrid
    Me.sbbButtonBar = New SUControls.SUButtonBar
    Me.cmdBusca = New SUControls.SUCommandButton
    Me.cmdLimpa = New SUControls.SUCommandButton
    Me.Frame3D1.SuspendLayout()
    CType(Me.trgRendaLocal, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.trgRendaLocal.SuspendLayout()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.sbbButtonBar.SuspendLayout()
    Me.SuspendLayout()
    '
    'Frame3D1
    '
    Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
    Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Frame3D1.Location = New System.Drawing.Point(4, 48)
    Me.Frame3D1.Name = "Frame3D1"
    Me.Frame3D1.Size = New System.Drawing.Size(641, 197)
    Me.Frame3D1.TabIndex = 2
    '
    'trgRendaLocal
    '
    Me.trgRendaLocal.Editable = True
    Me.trgRendaLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.trgRendaLocal.HeaderBackColor = System.Drawing.SystemColors.Control
    Me.trgRendaLocal.HeaderForeColor = System.Drawing.SystemColors.ControlText
    Me.trgRendaLocal.Layouts.Add(SUGridLayout1)
    Me.trgRendaLocal.LineInsertType = SUControls.SUGridLineInsertType.Standard
    Me.trgRendaLocal.Location = New System.Drawing.Point(8, 12)
    Me.trgRendaLocal.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRowHeaderDotted
    Me.trgRendaLocal.Name = "trgRendaLocal"
    Me.trgRendaLocal.RemoveEmptyRowOnExit = True
    Me.trgRendaLocal.Size = New System.Drawing.Size(625, 178)
    Me.trgRendaLocal.TabIndex = 2
    '
    'SUGridLayout1
    '
    SUGridLayout1.Columns.Add(SUGridColumn1)
    SUGridLayout1.Columns.Add(SUGridColumn2)
    SUGridLayout1.Columns.Add(SUGridColumn3)
    SUGridLayout1.Columns.Add(SUGridColumn4)
    '
    'SUGridColumn1
    '
    SUGridColumn1.VList.Add(SUGridVListItem1)
    SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
    SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Text
    SUGridColumn1.DataType = SUControls.SUGridColumnDataType.String
    SUGridColumn1.Editable = True
    SUGridColumn1.FetchAttributes = False
    SUGridColumn1.Field = ""
    SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn1.Header = "S/N"
    SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
    SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn1.HelpButton = False
    SUGridColumn1.HelpContextID = 0
    SUGridColumn1.LeaveIfEmpty = True
    SUGridColumn1.LeaveIfZero = True
    SUGridColumn1.Length = 1
    SUGridColumn1.Mask = ""
    SUGridColumn1.Required = False
    SUGridColumn1.VListDefault = 1
    SUGridColumn1.VListType = SUControls.SUGridVListType.None
    SUGridColumn1.Visible = True
    SUGridColumn1.Width = 4
    '
    'SUGridVListItem1
    '
    SUGridVListItem1.Data = "A"
    SUGridVListItem1.Text = "A"
    '
    'SUGridColumn2
    '
    SUGridColumn2.Alignment = SUControls.SUGridAlignment.Center
    SUGridColumn2.ColumnType = SUControls.SUGridColumnType.Text
    SUGridColumn2.DataType = SUControls.SUGridColumnDataType.String
    SUGridColumn2.Editable = False
    SUGridColumn2.FetchAttributes = False
    SUGridColumn2.Field = ""
    SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn2.Header = "Receita"
    SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Center
    SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn2.HelpButton = False
    SUGridColumn2.HelpContextID = 0
    SUGridColumn2.LeaveIfEmpty = False
    SUGridColumn2.LeaveIfZero = False
    SUGridColumn2.Length = 0
    SUGridColumn2.Mask = ""
    SUGridColumn2.Required = False
    SUGridColumn2.VListType = SUControls.SUGridVListType.None
    SUGridColumn2.Visible = True
    SUGridColumn2.Width = 9
    '
    'SUGridColumn3
    '
    SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn3.ColumnType = SUControls.SUGridColumnType.Text
    SUGridColumn3.DataType = SUControls.SUGridColumnDataType.String
    SUGridColumn3.Editable = False
    SUGridColumn3.FetchAttributes = False
    SUGridColumn3.Field = ""
    SUGridColumn3.FontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn3.Header = "Natureza da Receita"
    SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Center
    SUGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn3.HelpButton = False
    SUGridColumn3.HelpContextID = 0
    SUGridColumn3.LeaveIfEmpty = False
    SUGridColumn3.LeaveIfZero = False
    SUGridColumn3.Length = 0
    SUGridColumn3.Mask = ""
    SUGridColumn3.Required = False
    SUGridColumn3.VListType = SUControls.SUGridVListType.None
    SUGridColumn3.Visible = True
    SUGridColumn3.Width = 31
    '
    'SUGridColumn4
    '
    SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
    SUGridColumn4.ColumnType = SUControls.SUGridColumnType.Text
    SUGridColumn4.DataType = SUControls.SUGridColumnDataType.String
    SUGridColumn4.Editable = False
    SUGridColumn4.FetchAttributes = False
    SUGridColumn4.Field = ""
    SUGridColumn4.FontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn4.Header = "Descrição"
    SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
    SUGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
    SUGridColumn4.HelpButton = False
    SUGridColumn4.HelpContextID = 0
    SUGridColumn4.LeaveIfEmpty = False
    SUGridColumn4.LeaveIfZero = False
    SUGridColumn4.Length = 0
    SUGridColumn4.Mask = ""
    SUGridColumn4.Required = False
    SUGridColumn4.VListType = SUControls.SUGridVListType.None
    SUGridColumn4.Visible = True
    SUGridColumn4.Width = 40
    '
    'sbbButtonBar
    '
    Me.AcceptButton = Me.sbbButtonBar
    Me.CancelButton = Me.sbbButtonBar
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
    Me.sbbButtonBar.CausesValidation = False
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(652, 39)
    Me.sbbButtonBar.TabIndex = 3
    '
    'SUButtonBarButton1
    '
    SUButtonBarButton1.AccessKey = "G"
    SUButtonBarButton1.CausesValidation = True
    SUButtonBarButton1.Default = True
    SUButtonBarButton1.Enabled = False
    SUButtonBarButton1.Name = "sbbButtonBar_B01"
    SUButtonBarButton1.SeparatorAfter = False
    SUButtonBarButton1.Tag = ""
    SUButtonBarButton1.Text = "Grava"
    SUButtonBarButton1.Visible = True
    '
    'cmdBusca
    '
    Me.cmdBusca.BackColor = System.Drawing.SystemColors.Control
    Me.cmdBusca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdBusca.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdBusca.Location = New System.Drawing.Point(200, 147)
    Me.cmdBusca.Name = "cmdBusca"
    Me.cmdBusca.Size = New System.Drawing.Size(81, 21)
    Me.cmdBusca.TabIndex = 1
    Me.cmdBusca.Text = "&Busca"
    '
    'cmdLimpa
    '
    Me.cmdLimpa.BackColor = System.Drawing.SystemColors.Control
    Me.cmdLimpa.CausesValidation = False
    Me.cmdLimpa.Enabled = False
    Me.cmdLimpa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdLimpa.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdLimpa.Location = New System.Drawing.Point(288, 131)
    Me.cmdLimpa.Name = "cmdLimpa"
    Me.cmdLimpa.Size = New System.Drawing.Size(81, 21)
    Me.cmdLimpa.TabIndex = 4
    Me.cmdLimpa.TabStop = False
    Me.cmdLimpa.Text = "&Limpa"
    '
    'frmRendaLocal
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.ClientSize = New System.Drawing.Size(652, 253)
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(71, 86)
    Me.MaxButton = False
    Me.MinButton = False
    Me.Name = "frmRendaLocal"
    Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
    Me.Text = "Cadastramento da Tabela de Rendas Locais"
    Me.Controls.Add(Me.Frame3D1)
    Me.Frame3D1.Controls.Add(Me.trgRendaLocal)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.cmdBusca)
    Me.Controls.Add(Me.cmdLimpa)
    Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
    Me.Frame3D1.ResumeLayout(False)
    CType(Me.trgRendaLocal, System.ComponentModel.ISupportInitialize).EndInit()
    Me.trgRendaLocal.ResumeLayout(False)
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.sbbButtonBar.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Public WithEvents Frame3D1 As SUControls.SUFrame
  Public WithEvents trgRendaLocal As SUControls.SUGrid
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents cmdBusca As SUControls.SUCommandButton
  Public WithEvents cmdLimpa As SUControls.SUCommandButton
End Class
