<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCMVerbas
#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.SSTabVerbas = New SUControls.SUSSTab()
        Me.SSTabVerbas_TabPage0 = New System.Windows.Forms.TabPage()
        Me.trgValorBruto = New SUControls.SUGrid()
        Me.SSTabVerbas_TabPage1 = New System.Windows.Forms.TabPage()
        Me.trgValorParaTeto = New SUControls.SUGrid()
        Me.SSTabVerbas_TabPage2 = New System.Windows.Forms.TabPage()
        Me.trgValorAbateTeto = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.SSTabVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas.SuspendLayout()
        Me.SSTabVerbas_TabPage0.SuspendLayout()
        CType(Me.trgValorBruto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas_TabPage1.SuspendLayout()
        CType(Me.trgValorParaTeto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas_TabPage2.SuspendLayout()
        CType(Me.trgValorAbateTeto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTabVerbas
        '
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage0)
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage1)
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage2)
        Me.SSTabVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTabVerbas.Location = New System.Drawing.Point(8, 40)
        Me.SSTabVerbas.Multiline = True
        Me.SSTabVerbas.Name = "SSTabVerbas"
        Me.SSTabVerbas.SelectedIndex = 0
        Me.SSTabVerbas.ShowToolTips = True
        Me.SSTabVerbas.Size = New System.Drawing.Size(617, 313)
        Me.SSTabVerbas.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTabVerbas.Tab = 2
        Me.SSTabVerbas.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTabVerbas.TabIndex = 0
        Me.SSTabVerbas.TabMaxWidth = 0!
        Me.SSTabVerbas.TabStop = False
        '
        'SSTabVerbas_TabPage0
        '
        Me.SSTabVerbas_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage0.Controls.Add(Me.trgValorBruto)
        Me.SSTabVerbas_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage0.Name = "SSTabVerbas_TabPage0"
        Me.SSTabVerbas_TabPage0.Size = New System.Drawing.Size(609, 285)
        Me.SSTabVerbas_TabPage0.TabIndex = 0
        Me.SSTabVerbas_TabPage0.Text = "Valor Bruto"
        '
        'trgValorBruto
        '
        Me.trgValorBruto.AutoRedraw = True
        Me.trgValorBruto.Editable = True
        Me.trgValorBruto.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgValorBruto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgValorBruto.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgValorBruto.Layouts.Add(SUGridLayout1)
        Me.trgValorBruto.LineInsertType = SUControls.SUGridLineInsertType.Default
        Me.trgValorBruto.Location = New System.Drawing.Point(8, 12)
        Me.trgValorBruto.Name = "trgValorBruto"
        Me.trgValorBruto.Size = New System.Drawing.Size(597, 268)
        Me.trgValorBruto.TabIndex = 1
        '
        'SSTabVerbas_TabPage1
        '
        Me.SSTabVerbas_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage1.Controls.Add(Me.trgValorParaTeto)
        Me.SSTabVerbas_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage1.Name = "SSTabVerbas_TabPage1"
        Me.SSTabVerbas_TabPage1.Size = New System.Drawing.Size(609, 285)
        Me.SSTabVerbas_TabPage1.TabIndex = 1
        Me.SSTabVerbas_TabPage1.Text = "Valor para Teto"
        '
        'trgValorParaTeto
        '
        Me.trgValorParaTeto.AutoRedraw = True
        Me.trgValorParaTeto.Editable = True
        Me.trgValorParaTeto.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgValorParaTeto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgValorParaTeto.KeyPreview = True
        SUGridColumn2.Editable = True
        SUGridColumn2.Length = 0
        SUGridColumn2.Required = True
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 0
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn2)
        Me.trgValorParaTeto.Layouts.Add(SUGridLayout2)
        Me.trgValorParaTeto.LineInsertType = SUControls.SUGridLineInsertType.Default
        Me.trgValorParaTeto.Location = New System.Drawing.Point(8, 12)
        Me.trgValorParaTeto.Name = "trgValorParaTeto"
        Me.trgValorParaTeto.RemoveEmptyRowOnExit = True
        Me.trgValorParaTeto.Size = New System.Drawing.Size(597, 268)
        Me.trgValorParaTeto.TabIndex = 2
        '
        'SSTabVerbas_TabPage2
        '
        Me.SSTabVerbas_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage2.Controls.Add(Me.trgValorAbateTeto)
        Me.SSTabVerbas_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage2.Name = "SSTabVerbas_TabPage2"
        Me.SSTabVerbas_TabPage2.Size = New System.Drawing.Size(609, 285)
        Me.SSTabVerbas_TabPage2.TabIndex = 2
        Me.SSTabVerbas_TabPage2.Text = "Valor Abate do Teto"
        '
        'trgValorAbateTeto
        '
        Me.trgValorAbateTeto.AutoRedraw = True
        Me.trgValorAbateTeto.Editable = True
        Me.trgValorAbateTeto.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgValorAbateTeto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgValorAbateTeto.KeyPreview = True
        SUGridColumn3.Editable = True
        SUGridColumn3.Length = 0
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 0
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn3)
        Me.trgValorAbateTeto.Layouts.Add(SUGridLayout3)
        Me.trgValorAbateTeto.LineInsertType = SUControls.SUGridLineInsertType.Default
        Me.trgValorAbateTeto.Location = New System.Drawing.Point(8, 12)
        Me.trgValorAbateTeto.Name = "trgValorAbateTeto"
        Me.trgValorAbateTeto.RemoveEmptyRowOnExit = True
        Me.trgValorAbateTeto.Size = New System.Drawing.Size(597, 268)
        Me.trgValorAbateTeto.TabIndex = 3
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(633, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'frmTCMVerbas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(633, 360)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.SSTabVerbas)
        Me.HelpContextID = 112226
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(247, 135)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCMVerbas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas"
        CType(Me.SSTabVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas.ResumeLayout(False)
        Me.SSTabVerbas_TabPage0.ResumeLayout(False)
        CType(Me.trgValorBruto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas_TabPage1.ResumeLayout(False)
        CType(Me.trgValorParaTeto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas_TabPage2.ResumeLayout(False)
        CType(Me.trgValorAbateTeto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents SSTabVerbas As SUControls.SUSSTab
    Public WithEvents SSTabVerbas_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents trgValorBruto As SUControls.SUGrid
    Public WithEvents SSTabVerbas_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trgValorParaTeto As SUControls.SUGrid
    Public WithEvents SSTabVerbas_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents trgValorAbateTeto As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region
End Class
