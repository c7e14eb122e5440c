<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVerbaSIAPCxGP
    Inherits frmBase

    'Dispose overrides dispose to clean up the component list.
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
    
    'Required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
		Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
		Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Me.cboTpCalculo = New SUControls.SUComboBox()
		Me.sbbButtonBar = New SUControls.SUButtonBar()
		Me.mskDtCompetencia = New SUControls.SUMask()
		Me.trgBases = New SUControls.SUGrid()
		Me.trgVerbas = New SUControls.SUGrid()
		Me.lbldsBase = New SUControls.SULabel()
		Me.lbltpCalculo = New SUControls.SULabel()
		CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.mskDtCompetencia,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.trgBases,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.trgVerbas,System.ComponentModel.ISupportInitialize).BeginInit
		Me.SuspendLayout
		'
		'cboTpCalculo
		'
		Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cboTpCalculo.Location = New System.Drawing.Point(176, 76)
		Me.cboTpCalculo.Name = "cboTpCalculo"
		Me.cboTpCalculo.Size = New System.Drawing.Size(179, 21)
		Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
		Me.cboTpCalculo.TabIndex = 2
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SUButtonBarButton1.AccessKey = "G"
		SUButtonBarButton1.[Default] = True
		SUButtonBarButton1.Enabled = false
		SUButtonBarButton1.Text = "Grava"
		SUButtonBarButton2.AccessKey = "E"
		SUButtonBarButton2.CausesValidation = false
		SUButtonBarButton2.[Default] = True
		SUButtonBarButton2.Enabled = false
		SUButtonBarButton2.Text = "Exclui"
		SUButtonBarButton3.AccessKey = "L"
		SUButtonBarButton3.CausesValidation = false
		SUButtonBarButton3.[Default] = True
		SUButtonBarButton3.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.sbbButtonBar.KeyPreview = true
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(662, 39)
		Me.sbbButtonBar.TabIndex = 1
		'
		'mskDtCompetencia
		'
		Me.mskDtCompetencia.Caption = "Início de Validade:"
		Me.mskDtCompetencia.ConsiderNullAsZero = false
		Me.mskDtCompetencia.DataType = SUControls.SUMaskDataType.Date
		Me.mskDtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.mskDtCompetencia.HelpButton = true
		Me.mskDtCompetencia.KeyPreview = true
		Me.mskDtCompetencia.Location = New System.Drawing.Point(77, 47)
		Me.mskDtCompetencia.Mask = "MM/YYYY"
		Me.mskDtCompetencia.Name = "mskDtCompetencia"
		Me.mskDtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.suMaskScrollbarBoth
		Me.mskDtCompetencia.Size = New System.Drawing.Size(179, 20)
		Me.mskDtCompetencia.TabIndex = 0
		Me.mskDtCompetencia.Version = SUControls.SUMaskButton.[New]
		'
		'trgBases
		'
		Me.trgBases.AutoRedraw = true
		Me.trgBases.ExitMode = SUControls.SUGridSelectionExitMode.suRight
		Me.trgBases.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
		Me.trgBases.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.trgBases.Header = "Verbas do SIAPC"
		Me.trgBases.HorzScrollBar = SUControls.SUGridScrollBar.suGridScrollbarNone
		Me.trgBases.KeyPreview = true
		SUGridColumn1.Alignment = SUControls.SUGridAlignment.suGridAlignCenter
		SUGridColumn1.DataType = SUControls.SUGridColumnDataType.suNumber
		SUGridColumn1.Header = "Verba"
		SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.suGridAlignCenter
		SUGridColumn1.Length = 0
		SUGridColumn1.Mask = "####"
		SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suGridScrollbarNone
		SUGridColumn1.VListStyle = 0
		SUGridColumn1.Width = 5
		SUGridColumn1.ZeroIsValid = false
		SUGridColumn2.Alignment = SUControls.SUGridAlignment.suGridAlignLeft
		SUGridColumn2.Header = "Descrição"
		SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.suGridAlignLeft
		SUGridColumn2.LeaveIfEmpty = true
		SUGridColumn2.LeaveIfZero = true
		SUGridColumn2.Length = 30
		SUGridColumn2.Required = true
		SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suGridScrollbarNone
		SUGridColumn2.VListStyle = 0
		SUGridColumn2.Width = 25
		SUGridColumn2.ZeroIsValid = false
		SUGridLayout1.Columns.Add(SUGridColumn1)
		SUGridLayout1.Columns.Add(SUGridColumn2)
		Me.trgBases.Layouts.Add(SUGridLayout1)
		Me.trgBases.LineInsertType = SUControls.SUGridLineInsertType.suGridInsertAfter
		Me.trgBases.Location = New System.Drawing.Point(8, 112)
		Me.trgBases.Name = "trgBases"
		Me.trgBases.Size = New System.Drawing.Size(204, 283)
		Me.trgBases.TabIndex = 3
		'
		'trgVerbas
		'
		Me.trgVerbas.AutoRedraw = true
		Me.trgVerbas.Editable = true
		Me.trgVerbas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
		Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.trgVerbas.Header = "Verbas do Sistema GP"
		Me.trgVerbas.HorzScrollBar = SUControls.SUGridScrollBar.suGridScrollbarNone
		Me.trgVerbas.InsertEmptyRowOnEnter = true
		Me.trgVerbas.KeyPreview = true
		SUGridColumn3.Alignment = SUControls.SUGridAlignment.suGridAlignCenter
		SUGridColumn3.DataType = SUControls.SUGridColumnDataType.suNumber
		SUGridColumn3.Editable = true
		SUGridColumn3.Header = "Verba"
		SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.suGridAlignCenter
		SUGridColumn3.HelpButton = true
		SUGridColumn3.LeaveIfEmpty = true
		SUGridColumn3.LeaveIfZero = true
		SUGridColumn3.Length = 0
		SUGridColumn3.Mask = "####"
		SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suGridScrollbarNone
		SUGridColumn3.VListStyle = 0
		SUGridColumn3.Width = 8
		SUGridColumn3.ZeroIsValid = false
		SUGridColumn4.Alignment = SUControls.SUGridAlignment.suGridAlignLeft
		SUGridColumn4.DataType = SUControls.SUGridColumnDataType.suNumber
		SUGridColumn4.Header = "Descrição"
		SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.suGridAlignLeft
		SUGridColumn4.Length = 0
		SUGridColumn4.Mask = "##0"
		SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.suGridScrollbarNone
		SUGridColumn4.VListStyle = 0
		SUGridColumn4.Width = 30
		SUGridColumn4.ZeroIsValid = false
		SUGridLayout2.Columns.Add(SUGridColumn3)
		SUGridLayout2.Columns.Add(SUGridColumn4)
		Me.trgVerbas.Layouts.Add(SUGridLayout2)
		Me.trgVerbas.LineInsertType = SUControls.SUGridLineInsertType.suGridInsertAfter
		Me.trgVerbas.Location = New System.Drawing.Point(224, 112)
		Me.trgVerbas.Name = "trgVerbas"
		Me.trgVerbas.Size = New System.Drawing.Size(428, 283)
		Me.trgVerbas.TabIndex = 4
		'
		'lbldsBase
		'
		Me.lbldsBase.BackColor = System.Drawing.SystemColors.Control
		Me.lbldsBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbldsBase.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbldsBase.Location = New System.Drawing.Point(235, 129)
		Me.lbldsBase.Name = "lbldsBase"
		Me.lbldsBase.Size = New System.Drawing.Size(424, 17)
		Me.lbldsBase.TabIndex = 6
		Me.lbldsBase.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lbltpCalculo
		'
		Me.lbltpCalculo.BackColor = System.Drawing.SystemColors.Control
		Me.lbltpCalculo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.lbltpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbltpCalculo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbltpCalculo.Location = New System.Drawing.Point(80, 80)
		Me.lbltpCalculo.Name = "lbltpCalculo"
		Me.lbltpCalculo.Size = New System.Drawing.Size(90, 14)
		Me.lbltpCalculo.TabIndex = 5
		Me.lbltpCalculo.Text = "Tipo de Cálculo:"
		Me.lbltpCalculo.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmVerbaSIAPCxGP
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(662, 402)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.cboTpCalculo)
		Me.Controls.Add(Me.mskDtCompetencia)
		Me.Controls.Add(Me.trgBases)
		Me.Controls.Add(Me.trgVerbas)
		Me.Controls.Add(Me.lbldsBase)
		Me.Controls.Add(Me.lbltpCalculo)
		Me.HelpContextID = 437000
		Me.KeyPreview = true
		Me.Location = New System.Drawing.Point(188, 170)
		Me.MaxButton = false
		Me.MDIChild = true
		Me.Name = "frmVerbaSIAPCxGP"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Verbas do SIAPC x Verbas do Sistema GP"
		CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.mskDtCompetencia,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.trgBases,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.trgVerbas,System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)

End Sub
	Public WithEvents cboTpCalculo As SUControls.SUComboBox
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents mskDtCompetencia As SUControls.SUMask
	Public WithEvents trgBases As SUControls.SUGrid
	Public WithEvents trgVerbas As SUControls.SUGrid
	Public WithEvents lbldsBase As SUControls.SULabel
	Public WithEvents lbltpCalculo As SUControls.SULabel
End Class
