<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActuaryDePara
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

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

    Friend WithEvents trgDePara As SUControls.SUGrid
    Friend WithEvents sbbButtonBar As SUControls.SUButtonBar


    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgDePara = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgDePara, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgDePara
        '
        Me.trgDePara.AutoRedraw = True
        Me.trgDePara.Editable = True
        Me.trgDePara.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDePara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDePara.HelpContextID = 250010
        Me.trgDePara.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Centro
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn1.Header = "Código"
        SUGridColumn1.HelpContextID = 357201
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 4
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 7
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Esquerda
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Esquerda
        SUGridColumn2.HelpContextID = 357202
        SUGridColumn2.Length = 25
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 44
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Esquerda
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Código para Atuarial"
        SUGridColumn3.HelpContextID = 357203
        SUGridColumn3.Length = 0
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 44
        SUGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SUGridColumn1)
        SuGridLayout1.Columns.Add(SUGridColumn2)
        SuGridLayout1.Columns.Add(SUGridColumn3)
        Me.trgDePara.Layouts.Add(SuGridLayout1)
        Me.trgDePara.LineInsertType = SUControls.SUGridLineInsertType.Final
        Me.trgDePara.Location = New System.Drawing.Point(4, 45)
        Me.trgDePara.Name = "trgDePara"
        Me.trgDePara.RemoveEmptyRowOnExit = True
        Me.trgDePara.Size = New System.Drawing.Size(623, 250)
        Me.trgDePara.TabIndex = 0
        Me.trgDePara.Tag = "3"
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
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(632, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmActuaryDePara
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(632, 300)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgDePara)
        Me.HelpContextID = 357200
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(43, 92)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmActuaryDePara"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "De-Para"
        CType(Me.trgDePara, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
