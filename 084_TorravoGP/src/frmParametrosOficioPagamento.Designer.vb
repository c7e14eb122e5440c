<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrosOficioPagamento
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Call Me.InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub

    'Form substitui o método Dispose para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim tgrnrCampo_Layout27 As SUControls.SUGridLayout = (New SUControls.SUGridLayout())
		Dim SUGridColumn27 As SUControls.SUGridColumn = (New SUControls.SUGridColumn())
		Dim SUGridColumn28 As SUControls.SUGridColumn = (New SUControls.SUGridColumn())
		Dim SUGridColumn33 As SUControls.SUGridColumn = (New SUControls.SUGridColumn())
		Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = (New SUControls.SUButtonBarButton())
		Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = (New SUControls.SUButtonBarButton())
		Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = (New SUControls.SUButtonBarButton())
		Me.Frame1 = New SUControls.SUFrame()
		Me.cboGrupo = New SUControls.SUComboBox()
		Me.Label1 = New SUControls.SULabel()
		Me.frmTopico = New SUControls.SUFrame()
		Me.txtDsTopico = New SUControls.SUMask()
		Me.mskcdTopico = New SUControls.SUMask()
		Me.frmVerbas = New SUControls.SUFrame()
		Me.tgrnrCampo = New SUControls.SUGrid()
		Me.sbbButtonBar = New SUControls.SUButtonBar()
		Me.Frame1.SuspendLayout()
		Me.frmTopico.SuspendLayout()
		CType(Me.txtDsTopico, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskcdTopico, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.frmVerbas.SuspendLayout()
		CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.cboGrupo)
		Me.Frame1.Controls.Add(Me.Label1)
		Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(7, 46)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Size = New System.Drawing.Size(445, 52)
		Me.Frame1.TabIndex = 0
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Agrupamento"
		'
		'cboGrupo
		'
		Me.cboGrupo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboGrupo.Location = New System.Drawing.Point(84, 20)
		Me.cboGrupo.Name = "cboGrupo"
		Me.cboGrupo.Size = New System.Drawing.Size(140, 21)
		Me.cboGrupo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
		Me.cboGrupo.TabIndex = 0
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(42, 21)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(41, 18)
		Me.Label1.TabIndex = 8
		Me.Label1.Text = "Grupo:"
		'
		'frmTopico
		'
		Me.frmTopico.BackColor = System.Drawing.SystemColors.Control
		Me.frmTopico.Controls.Add(Me.txtDsTopico)
		Me.frmTopico.Controls.Add(Me.mskcdTopico)
		Me.frmTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmTopico.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmTopico.Location = New System.Drawing.Point(7, 103)
		Me.frmTopico.Name = "frmTopico"
		Me.frmTopico.Size = New System.Drawing.Size(446, 63)
		Me.frmTopico.TabIndex = 1
		Me.frmTopico.TabStop = False
		Me.frmTopico.Text = "Tópico"
		'
		'txtDsTopico
		'
		Me.txtDsTopico.Caption = "Descrição:"
		Me.txtDsTopico.ConsiderNullAsZero = False
		Me.txtDsTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDsTopico.KeyPreview = True
		Me.txtDsTopico.Location = New System.Drawing.Point(23, 35)
		Me.txtDsTopico.MaxLength = 50
		Me.txtDsTopico.Name = "txtDsTopico"
		Me.txtDsTopico.Size = New System.Drawing.Size(413, 20)
		Me.txtDsTopico.TabIndex = 2
		'
		'mskcdTopico
		'
		Me.mskcdTopico.Alignment = SUControls.SUMaskAlignment.horRight
		Me.mskcdTopico.Caption = "Sequência:"
		Me.mskcdTopico.ConsiderNullAsZero = False
		Me.mskcdTopico.DataType = SUControls.SUMaskDataType.Int
		Me.mskcdTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskcdTopico.HelpButton = True
		Me.mskcdTopico.KeyPreview = True
		Me.mskcdTopico.Location = New System.Drawing.Point(19, 12)
		Me.mskcdTopico.Mask = "####"
		Me.mskcdTopico.Name = "mskcdTopico"
		Me.mskcdTopico.Scrollbars = SUControls.SUMaskScrollbars.horAutomatic
		Me.mskcdTopico.Size = New System.Drawing.Size(119, 20)
		Me.mskcdTopico.TabIndex = 1
		'
		'frmVerbas
		'
		Me.frmVerbas.BackColor = System.Drawing.SystemColors.Control
		Me.frmVerbas.Controls.Add(Me.tgrnrCampo)
		Me.frmVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmVerbas.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmVerbas.Location = New System.Drawing.Point(8, 169)
		Me.frmVerbas.Name = "frmVerbas"
		Me.frmVerbas.Size = New System.Drawing.Size(445, 205)
		Me.frmVerbas.TabIndex = 3
		Me.frmVerbas.TabStop = False
		Me.frmVerbas.Text = "Verbas"
		'
		'tgrnrCampo
		'
		Me.tgrnrCampo.AutoRedraw = True
		Me.tgrnrCampo.Editable = True
		Me.tgrnrCampo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
		Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tgrnrCampo.InsertEmptyRowOnEnter = True
		Me.tgrnrCampo.KeyPreview = True
		SUGridColumn27.Alignment = SUControls.SUGridAlignment.horRight
		SUGridColumn27.DataType = SUControls.SUGridColumnDataType.Int
		SUGridColumn27.Editable = True
		SUGridColumn27.Field = "cdVerba"
		SUGridColumn27.Header = "Código"
		SUGridColumn27.HeaderAlign = SUControls.SUGridAlignment.horRight
		SUGridColumn27.LeaveIfEmpty = True
		SUGridColumn27.LeaveIfZero = True
		SUGridColumn27.Length = 0
		SUGridColumn27.Mask = "####"
		SUGridColumn27.Scrollbar = SUControls.SUGridScrollBar.None
		SUGridColumn27.VListStyle = 0
		SUGridColumn27.Width = 12
		SUGridColumn27.ZeroIsValid = False
		SUGridColumn28.Alignment = SUControls.SUGridAlignment.horLeft
		SUGridColumn28.Field = "dsVerba"
		SUGridColumn28.Header = "Descrição"
		SUGridColumn28.HeaderAlign = SUControls.SUGridAlignment.horLeft
		SUGridColumn28.Length = 0
		SUGridColumn28.Scrollbar = SUControls.SUGridScrollBar.None
		SUGridColumn28.VListStyle = 0
		SUGridColumn28.Width = 43
		SUGridColumn28.ZeroIsValid = False
		SUGridColumn33.Alignment = SUControls.SUGridAlignment.horLeft
		SUGridColumn33.Editable = True
		SUGridColumn33.Header = "(+/-)"
		SUGridColumn33.HeaderAlign = SUControls.SUGridAlignment.horLeft
		SUGridColumn33.Length = 1
		SUGridColumn33.Scrollbar = SUControls.SUGridScrollBar.None
		SUGridColumn33.VListStyle = 0
		SUGridColumn33.Width = 4
		SUGridColumn33.ZeroIsValid = False
		tgrnrCampo_Layout27.Columns.Add(SUGridColumn27)
		tgrnrCampo_Layout27.Columns.Add(SUGridColumn28)
		tgrnrCampo_Layout27.Columns.Add(SUGridColumn33)
		Me.tgrnrCampo.Layouts.Add(tgrnrCampo_Layout27)
		Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.Divided
		Me.tgrnrCampo.Location = New System.Drawing.Point(18, 20)
		Me.tgrnrCampo.Name = "tgrnrCampo"
		Me.tgrnrCampo.Size = New System.Drawing.Size(410, 178)
		Me.tgrnrCampo.TabIndex = 3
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
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(463, 39)
		Me.sbbButtonBar.TabIndex = 5
		'
		'frmParametrosOficioPagamento
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(463, 377)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.frmTopico)
		Me.Controls.Add(Me.frmVerbas)
		Me.HelpContextID = 365000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(272, 332)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmParametrosOficioPagamento"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Ofício para Autorização de Pagamento"
		Me.Frame1.ResumeLayout(False)
		Me.frmTopico.ResumeLayout(False)
		CType(Me.txtDsTopico, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskcdTopico, System.ComponentModel.ISupportInitialize).EndInit()
		Me.frmVerbas.ResumeLayout(False)
		CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents Frame1 As SUControls.SUFrame
	Public WithEvents cboGrupo As SUControls.SUComboBox
	Public WithEvents Label1 As SUControls.SULabel
	Public WithEvents frmTopico As SUControls.SUFrame
	Public WithEvents txtDsTopico As SUControls.SUMask
	Public WithEvents mskcdTopico As SUControls.SUMask
	Public WithEvents frmVerbas As SUControls.SUFrame
	Public WithEvents tgrnrCampo As SUControls.SUGrid
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
