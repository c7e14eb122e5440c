<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmINSS
    Inherits frmBase
#Region "Windows Form Designer generated code "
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
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmINSS))
		Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
		Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
		Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
		Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Me.mskDtReferencia = New SUControls.SUMask
		Me.cmdPrimeiroINSS = New SUControls.SUFocusButton
		Me.cmdProximoINSS = New SUControls.SUFocusButton
		Me.cmdINSSAnterior = New SUControls.SUFocusButton
		Me.cmdUltimoINSS = New SUControls.SUFocusButton
		Me.Frame3D1 = New SUControls.SUFrame
		Me.trgContribPrev = New SUControls.SUGrid
		Me.sbbButtonBar = New SUControls.SUButtonBar
		CType(Me.mskDtReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame3D1.SuspendLayout()
		CType(Me.trgContribPrev, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'mskDtReferencia
		'
		Me.mskDtReferencia.Caption = "Data de Referência:"
		Me.mskDtReferencia.ConsiderNullAsZero = False
		Me.mskDtReferencia.DataType = SUControls.SUMaskDataType.Date
		Me.mskDtReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDtReferencia.HelpButton = True
		Me.mskDtReferencia.HelpContextID = 112402
		Me.mskDtReferencia.KeyPreview = True
		Me.mskDtReferencia.Location = New System.Drawing.Point(62, 43)
		Me.mskDtReferencia.Mask = "MM/YYYY"
		Me.mskDtReferencia.Name = "mskDtReferencia"
		Me.mskDtReferencia.Scrollbars = SUControls.SUMaskScrollbars.none
		Me.mskDtReferencia.Size = New System.Drawing.Size(189, 20)
		Me.mskDtReferencia.TabIndex = 0
		Me.mskDtReferencia.Version = SUControls.SUMaskButton.Version8
		'
		'cmdPrimeiroINSS
		'
		Me.cmdPrimeiroINSS.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.cmdPrimeiroINSS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdPrimeiroINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPrimeiroINSS.HelpContextID = 112402
		Me.cmdPrimeiroINSS.Image = CType(resources.GetObject("cmdPrimeiroINSS.Image"), System.Drawing.Image)
		Me.cmdPrimeiroINSS.Location = New System.Drawing.Point(251, 43)
		Me.cmdPrimeiroINSS.Name = "cmdPrimeiroINSS"
		Me.cmdPrimeiroINSS.Picture = CType(resources.GetObject("cmdPrimeiroINSS.Picture"), System.Drawing.Image)
		Me.cmdPrimeiroINSS.Size = New System.Drawing.Size(17, 19)
		Me.cmdPrimeiroINSS.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
		Me.cmdPrimeiroINSS.TabIndex = 2
		Me.cmdPrimeiroINSS.TabStop = False
		Me.cmdPrimeiroINSS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.cmdPrimeiroINSS.UseVisualStyleBackColor = False
		'
		'cmdProximoINSS
		'
		Me.cmdProximoINSS.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.cmdProximoINSS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdProximoINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdProximoINSS.HelpContextID = 112402
		Me.cmdProximoINSS.Image = CType(resources.GetObject("cmdProximoINSS.Image"), System.Drawing.Image)
		Me.cmdProximoINSS.Location = New System.Drawing.Point(284, 43)
		Me.cmdProximoINSS.Name = "cmdProximoINSS"
		Me.cmdProximoINSS.Picture = CType(resources.GetObject("cmdProximoINSS.Picture"), System.Drawing.Image)
		Me.cmdProximoINSS.Size = New System.Drawing.Size(16, 19)
		Me.cmdProximoINSS.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
		Me.cmdProximoINSS.TabIndex = 3
		Me.cmdProximoINSS.TabStop = False
		Me.cmdProximoINSS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.cmdProximoINSS.UseVisualStyleBackColor = False
		'
		'cmdINSSAnterior
		'
		Me.cmdINSSAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.cmdINSSAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdINSSAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdINSSAnterior.HelpContextID = 112402
		Me.cmdINSSAnterior.Image = CType(resources.GetObject("cmdINSSAnterior.Image"), System.Drawing.Image)
		Me.cmdINSSAnterior.Location = New System.Drawing.Point(267, 43)
		Me.cmdINSSAnterior.Name = "cmdINSSAnterior"
		Me.cmdINSSAnterior.Picture = CType(resources.GetObject("cmdINSSAnterior.Picture"), System.Drawing.Image)
		Me.cmdINSSAnterior.Size = New System.Drawing.Size(17, 19)
		Me.cmdINSSAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
		Me.cmdINSSAnterior.TabIndex = 4
		Me.cmdINSSAnterior.TabStop = False
		Me.cmdINSSAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.cmdINSSAnterior.UseVisualStyleBackColor = False
		'
		'cmdUltimoINSS
		'
		Me.cmdUltimoINSS.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.cmdUltimoINSS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdUltimoINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdUltimoINSS.HelpContextID = 112402
		Me.cmdUltimoINSS.Image = CType(resources.GetObject("cmdUltimoINSS.Image"), System.Drawing.Image)
		Me.cmdUltimoINSS.Location = New System.Drawing.Point(299, 43)
		Me.cmdUltimoINSS.Name = "cmdUltimoINSS"
		Me.cmdUltimoINSS.Picture = CType(resources.GetObject("cmdUltimoINSS.Picture"), System.Drawing.Image)
		Me.cmdUltimoINSS.Size = New System.Drawing.Size(17, 19)
		Me.cmdUltimoINSS.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
		Me.cmdUltimoINSS.TabIndex = 5
		Me.cmdUltimoINSS.TabStop = False
		Me.cmdUltimoINSS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.cmdUltimoINSS.UseVisualStyleBackColor = False
		'
		'Frame3D1
		'
		Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D1.Controls.Add(Me.trgContribPrev)
		Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D1.Location = New System.Drawing.Point(10, 76)
		Me.Frame3D1.Name = "Frame3D1"
		Me.Frame3D1.Size = New System.Drawing.Size(575, 240)
		Me.Frame3D1.TabIndex = 1
		Me.Frame3D1.TabStop = False
		Me.Frame3D1.Text = "Salário de Contribuição"
		'
		'trgContribPrev
		'
		Me.trgContribPrev.AutoRedraw = True
		Me.trgContribPrev.Editable = True
        Me.trgContribPrev.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
		Me.trgContribPrev.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgContribPrev.HelpContextID = 112402
		Me.trgContribPrev.KeyPreview = True
		SUGridColumn1.Alignment = SUControls.SUGridAlignment.aCenter
		SUGridColumn1.Header = "De"
		SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.aCenter
		SUGridColumn1.Length = 0
		SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.vbHorizontal
		SUGridColumn1.VListStyle = SUControls.SUVListStyle.vbVLDropDown
		SUGridColumn1.Width = 20
		SUGridColumn1.ZeroIsValid = False
		SUGridColumn2.Alignment = SUControls.SUGridAlignment.aCenter
		SUGridColumn2.DataType = SUControls.SUGridColumnDataType.dtNumeric
		SUGridColumn2.Editable = True
		SUGridColumn2.Header = "Até"
		SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.aCenter
		SUGridColumn2.LeaveIfEmpty = True
		SUGridColumn2.LeaveIfZero = True
		SUGridColumn2.Length = 0
		SUGridColumn2.Mask = "#########.00"
		SUGridColumn2.Required = True
		SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.vbHorizontal
		SUGridVListItem1.Data = "N 9,2"
		SUGridVListItem1.Text = "N"
		SUGridVListItem2.Data = "O"
		SUGridVListItem2.Text = "O"
		SUGridVListItem3.Data = "S"
		SUGridVListItem3.Text = "S"
		SUGridColumn2.VList.Add(SUGridVListItem1)
		SUGridColumn2.VList.Add(SUGridVListItem2)
		SUGridColumn2.VList.Add(SUGridVListItem3)
		SUGridColumn2.VListDefault = 1
		SUGridColumn2.VListStyle = SUControls.SUVListStyle.vbVLDropDown
		SUGridColumn2.Width = 19
		SUGridColumn2.ZeroIsValid = False
		SUGridColumn3.Alignment = SUControls.SUGridAlignment.aCenter
		SUGridColumn3.DataType = SUControls.SUGridColumnDataType.dtNumeric
		SUGridColumn3.Editable = True
		SUGridColumn3.Header = "Alíquota (%)"
		SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.aCenter
		SUGridColumn3.Length = 0
		SUGridColumn3.Mask = "###.00"
		SUGridColumn3.Required = True
		SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.vbHorizontal
		SUGridVListItem4.Data = "N 3,2"
		SUGridVListItem4.Text = "A"
		SUGridVListItem5.Data = "O"
		SUGridVListItem5.Text = "O"
		SUGridColumn3.VList.Add(SUGridVListItem4)
		SUGridColumn3.VList.Add(SUGridVListItem5)
		SUGridColumn3.VListDefault = 1
		SUGridColumn3.VListStyle = SUControls.SUVListStyle.vbVLDropDown
		SUGridColumn3.Width = 14
		SUGridColumn3.ZeroIsValid = False
		SUGridColumn4.Alignment = SUControls.SUGridAlignment.aCenter
		SUGridColumn4.DataType = SUControls.SUGridColumnDataType.dtNumeric
		SUGridColumn4.Editable = True
		SUGridColumn4.Header = "Alíquota (% IR)"
		SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.aCenter
		SUGridColumn4.Length = 15
		SUGridColumn4.Mask = "###.00"
		SUGridColumn4.Required = True
		SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.vbHorizontal
		SUGridVListItem6.Data = "N 3,2"
		SUGridVListItem6.Text = "N 3,2"
		SUGridVListItem7.Data = "O"
		SUGridVListItem7.Text = "O"
		SUGridColumn4.VList.Add(SUGridVListItem6)
		SUGridColumn4.VList.Add(SUGridVListItem7)
		SUGridColumn4.VListDefault = 1
		SUGridColumn4.VListStyle = SUControls.SUVListStyle.vbVLDropDown
		SUGridColumn4.Width = 20
		SUGridColumn4.ZeroIsValid = False
		SUGridLayout1.Columns.Add(SUGridColumn1)
		SUGridLayout1.Columns.Add(SUGridColumn2)
		SUGridLayout1.Columns.Add(SUGridColumn3)
		SUGridLayout1.Columns.Add(SUGridColumn4)
		Me.trgContribPrev.Layouts.Add(SUGridLayout1)
		Me.trgContribPrev.LineInsertType = SUControls.SUGridLineInsertType.vbLineInsertLast
		Me.trgContribPrev.Location = New System.Drawing.Point(48, 22)
		Me.trgContribPrev.Name = "trgContribPrev"
		Me.trgContribPrev.RemoveEmptyRowOnExit = True
		Me.trgContribPrev.Size = New System.Drawing.Size(489, 196)
		Me.trgContribPrev.TabIndex = 1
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
		SUButtonBarButton3.AccessKey = "I"
		SUButtonBarButton3.Default = True
		SUButtonBarButton3.Text = "Imprime"
		SUButtonBarButton4.AccessKey = "L"
		SUButtonBarButton4.CausesValidation = False
		SUButtonBarButton4.Default = True
		SUButtonBarButton4.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.HelpContextID = 112402
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(593, 39)
		Me.sbbButtonBar.TabIndex = 7
		'
		'frmINSS
		'
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(593, 324)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.mskDtReferencia)
		Me.Controls.Add(Me.cmdPrimeiroINSS)
		Me.Controls.Add(Me.cmdProximoINSS)
		Me.Controls.Add(Me.cmdINSSAnterior)
		Me.Controls.Add(Me.cmdUltimoINSS)
		Me.Controls.Add(Me.Frame3D1)
		Me.HelpContextID = 112402
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(56, 118)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmINSS"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Contribuição Previdenciária (RGPS)"
		CType(Me.mskDtReferencia, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame3D1.ResumeLayout(False)
		CType(Me.trgContribPrev, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
    Public WithEvents mskDtReferencia As SUControls.SUMask
    Public WithEvents cmdPrimeiroINSS As SUControls.SUFocusButton
    Public WithEvents cmdProximoINSS As SUControls.SUFocusButton
    Public WithEvents cmdINSSAnterior As SUControls.SUFocusButton
    Public WithEvents cmdUltimoINSS As SUControls.SUFocusButton
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents trgContribPrev As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region
End Class
