<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrizacaoVerbas
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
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
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim Column1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.trgVerbas = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskDtIniValidade = New SUControls.SUMask
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtIniValidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgVerbas
        '
        Me.trgVerbas.AutoRedraw = True
        Me.trgVerbas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas.Header = "Verbas de Horas Aula"
        Me.trgVerbas.KeyPreview = True
        Column1.Alignment = SUControls.SUGridAlignment.Center
        Column1.DataType = SUControls.SUGridColumnDataType.Text
        Column1.Editable = True
        Column1.Header = "Código"
        Column1.HeaderAlign = SUControls.SUGridAlignment.Center
        Column1.HelpButton = True
        Column1.LeaveIfEmpty = True
        Column1.LeaveIfZero = True
        Column1.Length = 0
        Column1.Mask = "####"
        Column1.Scrollbar = SUControls.SUGridScrollBar.None
        Column1.VListStyle = 0
        Column1.Width = 10
        Column1.ZeroIsValid = False
        Column2.Alignment = SUControls.SUGridAlignment.Left
        Column2.Editable = True
        Column2.Header = "Descrição"
        Column2.HeaderAlign = SUControls.SUGridAlignment.Left
        Column2.LeaveIfEmpty = True
        Column2.LeaveIfZero = True
        Column2.Mask = "&&&&&"
        Column2.Scrollbar = SUControls.SUGridScrollBar.None
        Column2.VListStyle = 0
        Column2.Width = 50
        Column2.ZeroIsValid = False
        Layout1.Columns.Add(Column1)
        Layout1.Columns.Add(Column2)
        Me.trgVerbas.Layouts.Add(Layout1)
        Me.trgVerbas.Location = New System.Drawing.Point(8, 75)
        Me.trgVerbas.Name = "trgVerbas"
        Me.trgVerbas.Size = New System.Drawing.Size(577, 211)
        Me.trgVerbas.TabIndex = 1
        Me.trgVerbas.UserLayout = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        Button1.AccessKey = "G"
        Button1.Default = True
        Button1.Text = "Grava"
        Button2.AccessKey = "L"
        Button2.CausesValidation = False
        Button2.Default = True
        Button2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(Button1)
        Me.sbbButtonBar.Buttons.Add(Button2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(595, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'mskDtIniValidade
        '
        Me.mskDtIniValidade.Caption = "Início de Validade:"
        Me.mskDtIniValidade.ConsiderNullAsZero = False
        Me.mskDtIniValidade.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtIniValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtIniValidade.HelpButton = True
        Me.mskDtIniValidade.KeyPreview = True
        Me.mskDtIniValidade.Location = New System.Drawing.Point(10, 48)
        Me.mskDtIniValidade.Mask = "MM/YYYY"
        Me.mskDtIniValidade.Name = "mskDtIniValidade"
        Me.mskDtIniValidade.Size = New System.Drawing.Size(179, 20)
        Me.mskDtIniValidade.TabIndex = 0
        Me.mskDtIniValidade.Version = SUControls.SUMaskButton.Date
        '
        'frmParametrizacaoVerbas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.Fixed_Single
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(595, 295)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgVerbas)
        Me.Controls.Add(Me.mskDtIniValidade)
        Me.HelpContextID = 844000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(257, 188)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmParametrizacaoVerbas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas de Horas Aula"
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtIniValidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgVerbas As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDtIniValidade As SUControls.SUMask
#End Region
End Class
