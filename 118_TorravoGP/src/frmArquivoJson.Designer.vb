<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArquivoJson
    Inherits Torravo.GP.frmBase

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

    Public LabelPessoa As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public LabelMatricula As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'NOTE: Required by the Windows Form Designer
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ocxArquivoJson = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.ocxArquivoJson, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ocxArquivoJson
        '
        Me.ocxArquivoJson.BackgroundColor = System.Drawing.SystemColors.Window
        Me.ocxArquivoJson.ConsiderNullAsZero = False
        Me.ocxArquivoJson.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ocxArquivoJson.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxArquivoJson.KeyPreview = True
        Me.ocxArquivoJson.Location = New System.Drawing.Point(3, 39)
        Me.ocxArquivoJson.MaxLength = 999999999
        Me.ocxArquivoJson.MultiLine = True
        Me.ocxArquivoJson.Name = "ocxArquivoJson"
        Me.ocxArquivoJson.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.ocxArquivoJson.SelectionMode = SUControls.SUMaskSelectionMode.All
        Me.ocxArquivoJson.Size = New System.Drawing.Size(1017, 423)
        Me.ocxArquivoJson.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(3, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1017, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmArquivoJson
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1023, 465)
        Me.Controls.Add(Me.ocxArquivoJson)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 1)
        Me.MaxButton = False
        Me.Name = "frmArquivoJson"
        Me.Padding = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Arquivo"
        CType(Me.ocxArquivoJson, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents ocxArquivoJson As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
