<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUnidadeOrcamentariaDePara
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True

        InitializeComponent()

        ObjectIsInitializing = False

    End Sub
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

    Private components As System.ComponentModel.IContainer

    Public WithEvents trgUnidadeOrcamentariaDePara As SUControls.SUGrid

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgUnidadeOrcamentariaDePara = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgUnidadeOrcamentariaDePara, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgUnidadeOrcamentariaDePara
        '
        Me.trgUnidadeOrcamentariaDePara.AutoRedraw = True
        Me.trgUnidadeOrcamentariaDePara.Editable = True
        Me.trgUnidadeOrcamentariaDePara.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgUnidadeOrcamentariaDePara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgUnidadeOrcamentariaDePara.KeyPreview = True
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn2.Header = "Código"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = True
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "####"
        SUGridColumn2.Required = True
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem7.Data = "N"
        SUGridVListItem7.Text = "N 4"
        SUGridVListItem8.Data = "O"
        SUGridVListItem8.Text = "O"
        SUGridVListItem9.Data = "S"
        SUGridVListItem9.Text = "S"
        SUGridColumn2.VList.Add(SUGridVListItem7)
        SUGridColumn2.VList.Add(SUGridVListItem8)
        SUGridColumn2.VList.Add(SUGridVListItem9)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn4.Header = "Descrição"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn4.Length = 0
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "A"
        SUGridVListItem1.Text = "A"
        SUGridColumn4.VList.Add(SUGridVListItem1)
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 31
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn10.Editable = True
        SUGridColumn10.Header = "Tipo de Fonte de Recurso "
        SUGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn10.Length = 0
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = 30
        SUGridColumn10.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn2)
        SUGridLayout2.Columns.Add(SUGridColumn4)
        SUGridLayout2.Columns.Add(SUGridColumn10)
        Me.trgUnidadeOrcamentariaDePara.Layouts.Add(SUGridLayout2)
        Me.trgUnidadeOrcamentariaDePara.LineInsertType = SUControls.SUGridLineInsertType.Bottom
        Me.trgUnidadeOrcamentariaDePara.Location = New System.Drawing.Point(2, 41)
        Me.trgUnidadeOrcamentariaDePara.Name = "trgUnidadeOrcamentariaDePara"
        Me.trgUnidadeOrcamentariaDePara.Size = New System.Drawing.Size(513, 232)
        Me.trgUnidadeOrcamentariaDePara.TabIndex = 0
        Me.trgUnidadeOrcamentariaDePara.Tag = "3"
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
        SUButtonBarButton2.Enabled = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(517, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmUnidadeOrcamentariaDePara
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(517, 278)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgUnidadeOrcamentariaDePara)
        Me.HelpContextID = 602000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(551, 108)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmUnidadeOrcamentariaDePara"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Unidade Orçamentária "
        CType(Me.trgUnidadeOrcamentariaDePara, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
