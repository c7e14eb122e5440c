<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrosAtuBB
    Inherits frmBase
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Public WithEvents lstSituacao As SUControls.SUListBox
    Public WithEvents trgVinculo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.lstSituacao = New SUControls.SUListBox()
        Me.trgVinculo = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgVinculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstSituacao
        '
        Me.lstSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSituacao.HelpContextID = 99771
        Me.lstSituacao.Location = New System.Drawing.Point(343, 95)
        Me.lstSituacao.Name = "lstSituacao"
        Me.lstSituacao.Size = New System.Drawing.Size(126, 95)
        Me.lstSituacao.TabIndex = 0
        Me.lstSituacao.Visible = False
        '
        'trgVinculo
        '
        Me.trgVinculo.AutoRedraw = True
        Me.trgVinculo.Editable = True
        Me.trgVinculo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVinculo.HelpContextID = 250010
        Me.trgVinculo.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn1.Header = "Código"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 4
        SuGridColumn1.Mask = "####"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.none
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "N 4"
        SuGridVListItem2.Data = "O"
        SuGridVListItem2.Text = "O"
        SuGridVListItem3.Data = "S"
        SuGridVListItem3.Text = "S"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VList.Add(SuGridVListItem2)
        SuGridColumn1.VList.Add(SuGridVListItem3)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = SUControls.SUGridVListStyle.AlwaysEnabled
        SuGridColumn1.Width = 7
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn2.Length = 25
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.none
        SuGridVListItem4.Data = "A"
        SuGridVListItem4.Text = "A"
        SuGridColumn2.VList.Add(SuGridVListItem4)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = SUControls.SUGridVListStyle.AlwaysEnabled
        SuGridColumn2.Width = 60
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Código para ATUBB"
        SuGridColumn3.Length = 0
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.none
        SuGridColumn3.VListStyle = SUControls.SUGridVListStyle.AlwaysEnabled
        SuGridColumn3.Width = 10
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        Me.trgVinculo.Layouts.Add(SuGridLayout1)
        Me.trgVinculo.LineInsertType = SUControls.SUGridLineInsertType.LineInsertTypeAfterCurrentRow
        Me.trgVinculo.Location = New System.Drawing.Point(4, 42)
        Me.trgVinculo.Name = "trgVinculo"
        Me.trgVinculo.RemoveEmptyRowOnExit = True
        Me.trgVinculo.Size = New System.Drawing.Size(623, 268)
        Me.trgVinculo.TabIndex = 1
        Me.trgVinculo.Tag = "3"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(632, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmParametrosAtuBB
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(632, 315)
        Me.Controls.Add(Me.lstSituacao)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgVinculo)
        Me.HelpContextID = 314000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(147, 140)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmParametrosAtuBB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo de Benefício"
        CType(Me.trgVinculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
