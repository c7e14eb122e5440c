<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoVinculoDePara
    Inherits Torravo.GP.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
        Dim sugridlayout_1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim sugridcolumn_1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim sugridcolumn_2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim sugridvlistitem_1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim sugridcolumn_3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim sugridcolumn_4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim sugridcolumn_5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim subuttonbarbutton_1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim subuttonbarbutton_2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim subuttonbarbutton_3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.trgTpRegPrevDePara = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.trgTpRegPrevDePara, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgTpRegPrevDePara
        '
        Me.trgTpRegPrevDePara.AutoRedraw = True
        Me.trgTpRegPrevDePara.Editable = True
        Me.trgTpRegPrevDePara.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgTpRegPrevDePara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgTpRegPrevDePara.KeyPreview = True
        sugridcolumn_1.Alignment = SUControls.SUGridAlignment.LeftJustify
        sugridcolumn_1.Header = "Vínculo Empregatício"
        sugridcolumn_1.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        sugridcolumn_1.LeaveIfEmpty = True
        sugridcolumn_1.LeaveIfZero = True
        sugridcolumn_1.Length = 0
        sugridcolumn_1.Required = True
        sugridcolumn_1.Scrollbar = SUControls.SUGridScrollBar.None
        sugridcolumn_1.VListStyle = SUControls.SUGridVListStyle.vbvlTextOnly
        sugridcolumn_1.Width = 40
        sugridcolumn_1.ZeroIsValid = False
        sugridcolumn_2.Alignment = SUControls.SUGridAlignment.CenterJustify
        sugridcolumn_2.DataType = SUControls.SUGridColumnDataType.Varchar
        sugridcolumn_2.Editable = True
        sugridcolumn_2.Header = "Tipo de Vínculo"
        sugridcolumn_2.HeaderAlign = SUControls.SUGridAlignment.CenterJustify
        sugridcolumn_2.HelpButton = True
        sugridcolumn_2.LeaveIfEmpty = True
        sugridcolumn_2.Length = 0
        sugridcolumn_2.Mask = "##"
        sugridcolumn_2.Scrollbar = SUControls.SUGridScrollBar.None
        sugridcolumn_2.ValidateWithClick = True
        sugridvlistitem_1.Data = "N"
        sugridvlistitem_1.Text = "A"
        sugridcolumn_2.VList.Add(sugridvlistitem_1)
        sugridcolumn_2.VListStyle = SUControls.SUGridVListStyle.vbvlTextOnly
        sugridcolumn_2.ZeroIsValid = True
        sugridcolumn_3.Alignment = SUControls.SUGridAlignment.LeftJustify
        sugridcolumn_3.Header = "Descrição"
        sugridcolumn_3.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        sugridcolumn_3.Length = 0
        sugridcolumn_3.Scrollbar = SUControls.SUGridScrollBar.None
        sugridcolumn_3.VListStyle = SUControls.SUGridVListStyle.vbvlTextOnly
        sugridcolumn_3.Width = 65
        sugridcolumn_3.ZeroIsValid = False
        sugridcolumn_4.Alignment = SUControls.SUGridAlignment.LeftJustify
        sugridcolumn_4.Header = "Vencimento Base Obrigatório"
        sugridcolumn_4.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        sugridcolumn_4.Scrollbar = SUControls.SUGridScrollBar.None
        sugridcolumn_4.VListStyle = SUControls.SUGridVListStyle.vbvlTextOnly
        sugridcolumn_4.ZeroIsValid = False
        sugridcolumn_5.Alignment = SUControls.SUGridAlignment.LeftJustify
        sugridcolumn_5.Header = "Situação Funcional"
        sugridcolumn_5.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        sugridcolumn_5.Length = 0
        sugridcolumn_5.Scrollbar = SUControls.SUGridScrollBar.None
        sugridcolumn_5.VListStyle = SUControls.SUGridVListStyle.vbvlTextOnly
        sugridcolumn_5.Width = 30
        sugridcolumn_5.ZeroIsValid = False
        sugridlayout_1.Columns.Add(sugridcolumn_1)
        sugridlayout_1.Columns.Add(sugridcolumn_2)
        sugridlayout_1.Columns.Add(sugridcolumn_3)
        sugridlayout_1.Columns.Add(sugridcolumn_4)
        sugridlayout_1.Columns.Add(sugridcolumn_5)
        Me.trgTpRegPrevDePara.Layouts.Add(sugridlayout_1)
        Me.trgTpRegPrevDePara.LineInsertType = SUControls.SUGridLineInsertType.vbgrLineInsertsAfter
        Me.trgTpRegPrevDePara.Location = New System.Drawing.Point(4, 43)
        Me.trgTpRegPrevDePara.Name = "trgTpRegPrevDePara"
        Me.trgTpRegPrevDePara.RemoveEmptyRowOnExit = True
        Me.trgTpRegPrevDePara.Size = New System.Drawing.Size(1033, 214)
        Me.trgTpRegPrevDePara.TabIndex = 0
        Me.trgTpRegPrevDePara.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        subuttonbarbutton_1.AccessKey = "G"
        subuttonbarbutton_1.Default = True
        subuttonbarbutton_1.Enabled = False
        subuttonbarbutton_1.Text = "Grava"
        subuttonbarbutton_2.AccessKey = "E"
        subuttonbarbutton_2.CausesValidation = False
        subuttonbarbutton_2.Default = True
        subuttonbarbutton_2.Enabled = False
        subuttonbarbutton_2.Text = "Exclui"
        subuttonbarbutton_3.AccessKey = "L"
        subuttonbarbutton_3.CausesValidation = False
        subuttonbarbutton_3.Default = True
        subuttonbarbutton_3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(subuttonbarbutton_1)
        Me.sbbButtonBar.Buttons.Add(subuttonbarbutton_2)
        Me.sbbButtonBar.Buttons.Add(subuttonbarbutton_3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1045, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmTipoVinculoDePara
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1045, 267)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgTpRegPrevDePara)
        Me.HelpContextID = 600000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(113, 169)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoVinculoDePara"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo de Vínculo"
        CType(Me.trgTpRegPrevDePara, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgTpRegPrevDePara As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
