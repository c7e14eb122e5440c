<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUnidadeOrcamentariaPELDEVEX
    Inherits frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: A procedure a seguir é exigida pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.trgUniOrcamentaria = New SUControls.SUGrid
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgUniOrcamentaria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(663, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'trgUniOrcamentaria
        '
        Me.trgUniOrcamentaria.AutoRedraw = True
        Me.trgUniOrcamentaria.Editable = True
        Me.trgUniOrcamentaria.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgUniOrcamentaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgUniOrcamentaria.HelpContextID = 620101
        Me.trgUniOrcamentaria.InsertEmptyRowOnEnter = True
        Me.trgUniOrcamentaria.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.suCenter
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.suInteger
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.Header = "Lotação"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.suCenter
        SUGridColumn1.HelpButton = True
        SUGridColumn1.HelpContextID = 620102
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 8
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.suLeft
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.Header = "Nome"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.suLeft
        SUGridColumn2.HelpContextID = 620103
        SUGridColumn2.Length = 50
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 60
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.suCenter
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.suInteger
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Unidade Orçamentária"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.suCenter
        SUGridColumn3.HelpContextID = 620104
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "##"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 20
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.suCenter
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.suInteger
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Código do Órgão"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.suCenter
        SUGridColumn4.HelpContextID = 620105
        SUGridColumn4.LeaveIfEmpty = True
        SUGridColumn4.LeaveIfZero = True
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "##"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.suScrollBarNone
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        Me.trgUniOrcamentaria.Layouts.Add(SUGridLayout1)
        Me.trgUniOrcamentaria.LineInsertType = SUControls.SUGridLineInsertType.suLast
        Me.trgUniOrcamentaria.Location = New System.Drawing.Point(7, 46)
        Me.trgUniOrcamentaria.Name = "trgUniOrcamentaria"
        Me.trgUniOrcamentaria.RemoveEmptyRowOnExit = True
        Me.trgUniOrcamentaria.Size = New System.Drawing.Size(637, 286)
        Me.trgUniOrcamentaria.TabIndex = 1
        '
        'frmUnidadeOrcamentariaPELDEVEX
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(663, 342)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgUniOrcamentaria)
        Me.HelpContextID = 620100
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(287, 387)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmUnidadeOrcamentariaPELDEVEX"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "De-Para Lotação GP - Unidade Orçamentária"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgUniOrcamentaria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgUniOrcamentaria As SUControls.SUGrid
End Class
