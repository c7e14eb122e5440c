<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSisprevDePara
    Inherits frmBase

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents trgDeParaPadrao As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgDeParaPadrao = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgDeParaPadrao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgDeParaPadrao
        '
        Me.trgDeParaPadrao.AutoRedraw = True
        Me.trgDeParaPadrao.Editable = True
        Me.trgDeParaPadrao.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDeParaPadrao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDeParaPadrao.HelpContextID = 248001
        Me.trgDeParaPadrao.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.AlignLeft
        SUGridColumn1.Header = "Motivo do Fim da Dependência "
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.AlignLeft
        SUGridColumn1.Length = 100
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.ScrollBarNone
        SUGridColumn1.ToolTipType = SUControls.SUGridToolTipType.ToolTipCustom
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 45
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.AlignLeft
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Motivo do Fim da Dependência do SIPREV "
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.AlignLeft
        SUGridColumn2.Length = 40
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.ScrollBarNone
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 39
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.gsgTypeCurrency
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "CodigoGP"
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "####"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.ScrollBarNone
        SUGridColumn3.Visible = False
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.gsgTypeCurrency
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "CodigoSISPREV"
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "####"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.ScrollBarNone
        SUGridColumn4.Visible = False
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        Me.trgDeParaPadrao.Layouts.Add(SUGridLayout1)
        Me.trgDeParaPadrao.LineInsertType = SUControls.SUGridLineInsertType.LineInsertNone
        Me.trgDeParaPadrao.Location = New System.Drawing.Point(17, 44)
        Me.trgDeParaPadrao.Name = "trgDeParaPadrao"
        Me.trgDeParaPadrao.RemoveEmptyRowOnExit = True
        Me.trgDeParaPadrao.Size = New System.Drawing.Size(575, 178)
        Me.trgDeParaPadrao.TabIndex = 0
        Me.trgDeParaPadrao.Tag = "3"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(599, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmSisprevDePara
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(599, 226)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgDeParaPadrao)
        Me.HelpContextID = 248000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(254, 322)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSisprevDePara"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        CType(Me.trgDeParaPadrao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
