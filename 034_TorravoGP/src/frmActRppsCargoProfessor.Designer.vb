Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActRppsCargoProfessor
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As New SUControls.SUGridLayout()
        Dim SUGridColumn1 As New SUControls.SUGridColumn()
        Dim SUGridColumn2 As New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As New SUControls.SUButtonBarButton()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = 0
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.HelpContextID = 243004
        Me.tgrnrCampo.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.Header = "Cargo"
        SUGridColumn1.Length = 0
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 60
        SUGridColumn1.ZeroIsValid = True
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.taLeftJustify
        SUGridColumn2.Editable = True
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.Header = "Professor"
        SUGridColumn2.HelpContextID = 557110
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.NoScrollBar
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.tgrnrCampo.Layouts.Add(SUGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.FromUnderlying
        Me.tgrnrCampo.Location = New System.Drawing.Point(8, 48)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.Size = New System.Drawing.Size(505, 214)
        Me.tgrnrCampo.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(523, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmActRppsCargoProfessor
        '
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(523, 273)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.tgrnrCampo)
        Me.HelpContextID = 557100
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(286, 314)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmActRppsCargoProfessor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cargo de Professor"
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

End Sub

    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
