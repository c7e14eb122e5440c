<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSiprevAbonoPermanencia
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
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

    'Required object of the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgSiprevAbonoPermanencia = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgSiprevAbonoPermanencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgSiprevAbonoPermanencia
        '
        Me.trgSiprevAbonoPermanencia.AutoRedraw = True
        Me.trgSiprevAbonoPermanencia.Editable = True
        Me.trgSiprevAbonoPermanencia.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgSiprevAbonoPermanencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSiprevAbonoPermanencia.HorzScrollBar = SUControls.SUGridScrollBar.Never
        Me.trgSiprevAbonoPermanencia.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.VBLeft
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Long
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Verba"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.VBLeft
        SUGridColumn1.HelpButton = True
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 10
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.VBCenter
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.VBCenter
        SUGridColumn2.Length = 30
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Never
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.trgSiprevAbonoPermanencia.Layouts.Add(SUGridLayout1)
        Me.trgSiprevAbonoPermanencia.LineInsertType = SUControls.SUGridLineInsertType.pctLimpaLinha
        Me.trgSiprevAbonoPermanencia.Location = New System.Drawing.Point(6, 46)
        Me.trgSiprevAbonoPermanencia.Name = "trgSiprevAbonoPermanencia"
        Me.trgSiprevAbonoPermanencia.RemoveEmptyRowOnExit = True
        Me.trgSiprevAbonoPermanencia.Size = New System.Drawing.Size(389, 214)
        Me.trgSiprevAbonoPermanencia.TabIndex = 0
        Me.trgSiprevAbonoPermanencia.VertScrollBar = SUControls.SUGridScrollBar.Never
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(400, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmSiprevAbonoPermanencia
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(400, 265)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgSiprevAbonoPermanencia)
        Me.HelpContextID = 750000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(318, 41)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSiprevAbonoPermanencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização de Abono Permanência"
        CType(Me.trgSiprevAbonoPermanencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgSiprevAbonoPermanencia As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
