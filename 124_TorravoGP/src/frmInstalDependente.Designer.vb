<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstalDependente
    Inherits GP.frmBase

    'O formulário substitui o método Dispose para limpar a lista de componentes.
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
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.grdRegistros = New SUControls.SUGrid()
        Me.cboinProporcionalInicio = New SUControls.SUComboBox()
        Me.cboInLimite = New SUControls.SUComboBox()
        Me.mskCdVerba = New SUControls.SUMask()
        Me.mskNrIdadeLimite = New SUControls.SUMask()
        Me.Label1 = New SUControls.SULabel()
        Me.Label10 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D1.SuspendLayout()
        CType(Me.grdRegistros, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrIdadeLimite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.grdRegistros)
        Me.Frame3D1.Controls.Add(Me.cboinProporcionalInicio)
        Me.Frame3D1.Controls.Add(Me.cboInLimite)
        Me.Frame3D1.Controls.Add(Me.mskCdVerba)
        Me.Frame3D1.Controls.Add(Me.mskNrIdadeLimite)
        Me.Frame3D1.Controls.Add(Me.Label1)
        Me.Frame3D1.Controls.Add(Me.Label10)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(4, 43)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(653, 170)
        Me.Frame3D1.TabIndex = 0
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Verbas"
        '
        'grdRegistros
        '
        Me.grdRegistros.AutoRedraw = True
        Me.grdRegistros.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.grdRegistros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdRegistros.KeyPreview = True
        GridColumn1.Editable = True
        GridColumn1.Mask = "&&&&&"
        GridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn1.VListStyle = 0
        GridColumn1.ZeroIsValid = False
        GridColumn2.Editable = True
        GridColumn2.Mask = "&&&&&"
        GridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn2.VListStyle = 0
        GridColumn2.ZeroIsValid = False
        GridLayout1.Columns.Add(GridColumn1)
        GridLayout1.Columns.Add(GridColumn2)
        Me.grdRegistros.Layouts.Add(GridLayout1)
        Me.grdRegistros.Location = New System.Drawing.Point(47, 63)
        Me.grdRegistros.Name = "grdRegistros"
        Me.grdRegistros.Size = New System.Drawing.Size(595, 88)
        Me.grdRegistros.TabIndex = 9
        Me.grdRegistros.UserLayout = False
        '
        'cboinProporcionalInicio
        '
        Me.cboinProporcionalInicio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboinProporcionalInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboinProporcionalInicio.HelpContextID = 50030
        Me.cboinProporcionalInicio.Location = New System.Drawing.Point(592, 31)
        Me.cboinProporcionalInicio.Name = "cboinProporcionalInicio"
        Me.cboinProporcionalInicio.Size = New System.Drawing.Size(49, 21)
        Me.cboinProporcionalInicio.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboinProporcionalInicio.TabIndex = 3
        '
        'cboInLimite
        '
        Me.cboInLimite.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInLimite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInLimite.HelpContextID = 50030
        Me.cboInLimite.Location = New System.Drawing.Point(408, 32)
        Me.cboInLimite.Name = "cboInLimite"
        Me.cboInLimite.Size = New System.Drawing.Size(113, 21)
        Me.cboInLimite.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboInLimite.TabIndex = 2
        '
        'mskCdVerba
        '
        Me.mskCdVerba.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdVerba.Caption = "Verba:"
        Me.mskCdVerba.ConsiderNullAsZero = False
        Me.mskCdVerba.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdVerba.DescriptionLength = 10
        Me.mskCdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba.HelpButton = True
        Me.mskCdVerba.HelpContextID = 50010
        Me.mskCdVerba.KeyPreview = True
        Me.mskCdVerba.Location = New System.Drawing.Point(6, 34)
        Me.mskCdVerba.Mask = "###0"
        Me.mskCdVerba.Name = "mskCdVerba"
        Me.mskCdVerba.Scrollbars = SUControls.SUMaskScrollbars.VBHorizontal
        Me.mskCdVerba.Size = New System.Drawing.Size(216, 20)
        Me.mskCdVerba.TabIndex = 0
        '
        'mskNrIdadeLimite
        '
        Me.mskNrIdadeLimite.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrIdadeLimite.Caption = "Idade Limite:"
        Me.mskNrIdadeLimite.ConsiderNullAsZero = False
        Me.mskNrIdadeLimite.DataType = SUControls.SUMaskDataType.Integer
        Me.mskNrIdadeLimite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrIdadeLimite.HelpContextID = 50020
        Me.mskNrIdadeLimite.KeyPreview = True
        Me.mskNrIdadeLimite.Location = New System.Drawing.Point(228, 34)
        Me.mskNrIdadeLimite.Mask = "#0"
        Me.mskNrIdadeLimite.Name = "mskNrIdadeLimite"
        Me.mskNrIdadeLimite.Scrollbars = SUControls.SUMaskScrollbars.VBHorizontal
        Me.mskNrIdadeLimite.Size = New System.Drawing.Size(90, 20)
        Me.mskNrIdadeLimite.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(530, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 17)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Prop. Início:"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(326, 34)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(79, 17)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Indicador Limite:"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(661, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'frmInstalDependente
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(661, 219)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D1)
        Me.HelpContextID = 50000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(399, 274)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmInstalDependente"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuCustomizacoesD"
        Me.Text = "Verbas Dependentes"
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.grdRegistros, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrIdadeLimite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents grdRegistros As SUControls.SUGrid
    Public WithEvents cboinProporcionalInicio As SUControls.SUComboBox
    Public WithEvents cboInLimite As SUControls.SUComboBox
    Public WithEvents mskCdVerba As SUControls.SUMask
    Public WithEvents mskNrIdadeLimite As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label10 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
