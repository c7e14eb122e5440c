<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSiprevSituacaoContrato
    Inherits frmBase

    Public WithEvents trgSituacaoContrato As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GridDataLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridDataColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgSituacaoContrato = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgSituacaoContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgSituacaoContrato
        '
        Me.trgSituacaoContrato.AutoRedraw = True
        Me.trgSituacaoContrato.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgSituacaoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSituacaoContrato.KeyPreview = True
        GridDataColumn6.Alignment = SUControls.SUGridAlignment.RightJustify
        GridDataColumn6.DataType = SUControls.SUGridColumnDataType.Numeric
        GridDataColumn6.Editable = True
        GridDataColumn6.Header = "Código"
        GridDataColumn6.HeaderAlign = SUControls.SUGridAlignment.RightJustify
        GridDataColumn6.Length = 0
        GridDataColumn6.Mask = "####"
        GridDataColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        GridDataColumn6.VListStyle = 0
        GridDataColumn6.ZeroIsValid = False
        GridDataLayout4.Columns.Add(GridDataColumn6)
        Me.trgSituacaoContrato.Layouts.Add(GridDataLayout4)
        Me.trgSituacaoContrato.LineInsertType = SUControls.SUGridLineInsertType.LineInEnd
        Me.trgSituacaoContrato.Location = New System.Drawing.Point(4, 44)
        Me.trgSituacaoContrato.Name = "trgSituacaoContrato"
        Me.trgSituacaoContrato.RemoveEmptyRowOnExit = True
        Me.trgSituacaoContrato.Size = New System.Drawing.Size(428, 196)
        Me.trgSituacaoContrato.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton9.AccessKey = "G"
        SUButtonBarButton9.Default = True
        SUButtonBarButton9.Enabled = False
        SUButtonBarButton9.Text = "Grava"
        SUButtonBarButton8.AccessKey = "L"
        SUButtonBarButton8.CausesValidation = False
        SUButtonBarButton8.Default = True
        SUButtonBarButton8.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton8)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(436, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmSiprevSituacaoContrato
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(436, 244)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgSituacaoContrato)
        Me.HelpContextID = 831000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(173, 143)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSiprevSituacaoContrato"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Situação do Contrato"
        CType(Me.trgSituacaoContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
