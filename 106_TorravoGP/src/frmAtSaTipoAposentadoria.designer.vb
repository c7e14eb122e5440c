Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAtSaTipoAposentadoria
    Inherits Torravo.GP.frmBase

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
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgEstadoCivil = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgEstadoCivil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgEstadoCivil
        '
        Me.trgEstadoCivil.AutoRedraw = True
        Me.trgEstadoCivil.Editable = True
        Me.trgEstadoCivil.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgEstadoCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgEstadoCivil.HelpContextID = 261001
        Me.trgEstadoCivil.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.AlignCenter
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.sugInteger
        SUGridColumn1.Header = "Tipo de Aposentadoria"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.AlignCenter
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sugNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 20
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.AlignLeft
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.AlignLeft
        SUGridColumn2.Length = 25
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sugNone
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 35
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.AlignLeft
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Tipo de Benefício (CEF)"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.AlignLeft
        SUGridColumn3.Length = 0
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sugNone
        SUGridVListItem1.Data = "1 - Por invalidez"
        SUGridVListItem1.Text = ""
        SUGridVListItem2.Data = "2 - Compulsória"
        SUGridVListItem2.Text = ""
        SUGridVListItem3.Data = "3 - Por Tempo de Contribuição"
        SUGridVListItem3.Text = ""
        SUGridVListItem4.Data = "4 - Por Idade"
        SUGridVListItem4.Text = ""
        SUGridVListItem5.Data = "5 - Especial (não é a especial de Professor)"
        SUGridVListItem5.Text = ""
        SUGridColumn3.VList.Add(SUGridVListItem1)
        SUGridColumn3.VList.Add(SUGridVListItem2)
        SUGridColumn3.VList.Add(SUGridVListItem3)
        SUGridColumn3.VList.Add(SUGridVListItem4)
        SUGridColumn3.VList.Add(SUGridVListItem5)
        SUGridColumn3.VListStyle = 1
        SUGridColumn3.VListType = SUControls.SUGridVListType.sugFreeText
        SUGridColumn3.Width = 35
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.trgEstadoCivil.Layouts.Add(SUGridLayout1)
        Me.trgEstadoCivil.LineInsertType = SUControls.SUGridLineInsertType.sugEnd
        Me.trgEstadoCivil.Location = New System.Drawing.Point(4, 40)
        Me.trgEstadoCivil.Name = "trgEstadoCivil"
        Me.trgEstadoCivil.RemoveEmptyRowOnExit = True
        Me.trgEstadoCivil.Size = New System.Drawing.Size(574, 178)
        Me.trgEstadoCivil.TabIndex = 0
        Me.trgEstadoCivil.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(583, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmAtSaTipoAposentadoria
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(583, 225)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgEstadoCivil)
        Me.HelpContextID = 270000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(260, 166)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAtSaTipoAposentadoria"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo de Benefício"
        CType(Me.trgEstadoCivil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgEstadoCivil As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
