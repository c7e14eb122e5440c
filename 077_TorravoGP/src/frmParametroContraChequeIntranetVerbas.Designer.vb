<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametroContraChequeIntranetVerbas
    Inherits frmBase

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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDtCompetencia = New SUControls.SUMask()
        Me.trgBases = New SUControls.SUGrid()
        Me.trgVerbas = New SUControls.SUGrid()
        Me.lbldsBase = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgBases, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.HelpContextID = 361002
        Me.cboTpCalculo.Location = New System.Drawing.Point(176, 76)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(179, 21)
        Me.cboTpCalculo.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 2
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.HelpContextID = 361003
        Me.cboSqCalculo.Location = New System.Drawing.Point(176, 107)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(47, 21)
        Me.cboSqCalculo.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 3
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(672, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'mskDtCompetencia
        '
        Me.mskDtCompetencia.Caption = "Competência:"
        Me.mskDtCompetencia.ConsiderNullAsZero = False
        Me.mskDtCompetencia.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskDtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCompetencia.HelpButton = True
        Me.mskDtCompetencia.HelpContextID = 361001
        Me.mskDtCompetencia.KeyPreview = True
        Me.mskDtCompetencia.Location = New System.Drawing.Point(101, 47)
        Me.mskDtCompetencia.Mask = "MM/YYYY"
        Me.mskDtCompetencia.Name = "mskDtCompetencia"
        Me.mskDtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskDtCompetencia.Size = New System.Drawing.Size(155, 20)
        Me.mskDtCompetencia.TabIndex = 0
        '
        'trgBases
        '
        Me.trgBases.AutoRedraw = True
        Me.trgBases.ExitMode = SUControls.SUGridSelectionExitMode.Cell
        Me.trgBases.FillStyle = Global.VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgBases.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgBases.HelpContextID = 361004
        Me.trgBases.HorzScrollBar = SUControls.SUGridScrollBar.None
        Me.trgBases.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.Header = "Base"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 30
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 30
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgBases.Layouts.Add(SUGridLayout1)
        Me.trgBases.LineInsertType = SUControls.SUGridLineInsertType.AfterCurrentLine
        Me.trgBases.Location = New System.Drawing.Point(12, 152)
        Me.trgBases.Name = "trgBases"
        Me.trgBases.Size = New System.Drawing.Size(204, 160)
        Me.trgBases.TabIndex = 4
        Me.trgBases.VertScrollBar = SUControls.SUGridScrollBar.None
        '
        'trgVerbas
        '
        Me.trgVerbas.AutoRedraw = True
        Me.trgVerbas.Editable = True
        Me.trgVerbas.FillStyle = Global.VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas.HelpContextID = 361005
        Me.trgVerbas.InsertEmptyRowOnEnter = True
        Me.trgVerbas.KeyPreview = True
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Raw
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Verba"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn2.HelpButton = True
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = True
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "####"
        SUGridColumn2.Required = True
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 8
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Raw
        SUGridColumn3.Header = "Descrição"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "##0"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 30
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn2)
        SUGridLayout2.Columns.Add(SUGridColumn3)
        Me.trgVerbas.Layouts.Add(SUGridLayout2)
        Me.trgVerbas.LineInsertType = SUControls.SUGridLineInsertType.AfterCurrentLine
        Me.trgVerbas.Location = New System.Drawing.Point(237, 150)
        Me.trgVerbas.Name = "trgVerbas"
        Me.trgVerbas.Size = New System.Drawing.Size(428, 160)
        Me.trgVerbas.TabIndex = 5
        '
        'lbldsBase
        '
        Me.lbldsBase.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsBase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsBase.Location = New System.Drawing.Point(235, 129)
        Me.lbldsBase.Name = "lbldsBase"
        Me.lbldsBase.Size = New System.Drawing.Size(424, 17)
        Me.lbldsBase.TabIndex = 8
        Me.lbldsBase.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = Global.VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(83, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Tipo de Cálculo:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = Global.VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(32, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(134, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Sequência de Habilitação:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmParametroContraChequeIntranetVerbas
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(672, 324)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.mskDtCompetencia)
        Me.Controls.Add(Me.trgBases)
        Me.Controls.Add(Me.trgVerbas)
        Me.Controls.Add(Me.lbldsBase)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 361000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(312, 161)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmParametroContraChequeIntranetVerbas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas do Contracheque Web"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgBases, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDtCompetencia As SUControls.SUMask
    Public WithEvents trgBases As SUControls.SUGrid
    Public WithEvents trgVerbas As SUControls.SUGrid
    Public WithEvents lbldsBase As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel

End Class
