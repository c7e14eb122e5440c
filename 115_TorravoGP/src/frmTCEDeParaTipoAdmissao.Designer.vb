Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCEDeParaTipoAdmissao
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim GridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim GridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim GridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.trgVinculo = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.trgVinculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgVinculo
        '
        Me.trgVinculo.AutoRedraw = True
        Me.trgVinculo.Editable = True
        Me.trgVinculo.FillStyle = CType(0, VBRUN.FillStyleConstants)
        Me.trgVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVinculo.KeyPreview = True
        GridColumn1.Alignment = SUControls.SUGridAlignment.LeftCenterJustified
        GridColumn1.DataType = SUControls.SUGridColumnDataType.dtLNumber
        GridColumn1.Header = "Código"
        GridColumn1.LeaveIfEmpty = True
        GridColumn1.LeaveIfZero = True
        GridColumn1.Length = 0
        GridColumn1.Mask = "###"
        GridColumn1.Scrollbar = SUControls.SUGridScrollBar.suNone
        GridVListItem1.Data = "N"
        GridVListItem1.Text = "N 4"
        GridVListItem2.Data = "O"
        GridVListItem2.Text = "O"
        GridVListItem3.Data = "S"
        GridVListItem3.Text = "S"
        GridColumn1.VList.Add(GridVListItem1)
        GridColumn1.VList.Add(GridVListItem2)
        GridColumn1.VList.Add(GridVListItem3)
        GridColumn1.VListDefault = 1
        GridColumn1.VListStyle = 0
        GridColumn1.Width = 7
        GridColumn1.ZeroIsValid = False
        GridColumn2.Alignment = SUControls.SUGridAlignment.LeftTopJustified
        GridColumn2.Header = "Descrição"
        GridColumn2.HeaderAlign = SUControls.SUGridAlignment.LeftTopJustified
        GridColumn2.Length = 25
        GridColumn2.Scrollbar = SUControls.SUGridScrollBar.suNone
        GridVListItem4.Data = "A"
        GridVListItem4.Text = "A"
        GridColumn2.VList.Add(GridVListItem4)
        GridColumn2.VListDefault = 1
        GridColumn2.VListStyle = 0
        GridColumn2.Width = 50
        GridColumn2.ZeroIsValid = False
        GridColumn3.Alignment = SUControls.SUGridAlignment.LeftTopJustified
        GridColumn3.Editable = True
        GridColumn3.Header = "Tipo de Admissão do TCE"
        GridColumn3.LeaveIfEmpty = True
        GridColumn3.LeaveIfZero = True
        GridColumn3.Length = 0
        GridColumn3.Scrollbar = SUControls.SUGridScrollBar.suNone
        GridColumn3.VListStyle = 0
        GridColumn3.Width = 30
        GridColumn3.ZeroIsValid = False
        GridLayout1.Columns.Add(GridColumn1)
        GridLayout1.Columns.Add(GridColumn2)
        GridLayout1.Columns.Add(GridColumn3)
        Me.trgVinculo.Layouts.Add(GridLayout1)
        Me.trgVinculo.LineInsertType = SUControls.SUGridLineInsertType.iInEndOfList
        Me.trgVinculo.Location = New System.Drawing.Point(1, 42)
        Me.trgVinculo.Name = "trgVinculo"
        Me.trgVinculo.Size = New System.Drawing.Size(605, 250)
        Me.trgVinculo.TabIndex = 0
        Me.trgVinculo.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBRUN.AlignConstants)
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(610, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmTCEDeParaTipoAdmissao
        '
        Me.BorderStyle = CType(1, VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(610, 294)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgVinculo)
        Me.HelpContextID = 570000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(84, 294)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCEDeParaTipoAdmissao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo de Admissão (De - Para)"
        CType(Me.trgVinculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgVinculo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
