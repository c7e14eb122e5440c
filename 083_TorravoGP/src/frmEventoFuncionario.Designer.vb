<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEventoFuncionario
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
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.CmdBotaoConsultaEspecifica_000 = New SUControls.SUFocusButton()
        Me.CmdBotaoConsultaEspecifica_001 = New SUControls.SUFocusButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.cboNatureza = New SUControls.SUComboBox()
        Me.TrgEvento = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.LabelPessoa_053 = New SUControls.SULabel()
        Me.Label1_003 = New SUControls.SULabel()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrgEvento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdBotaoConsultaEspecifica_000
        '
        Me.CmdBotaoConsultaEspecifica_000.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica_000.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica_000.Location = New System.Drawing.Point(301, 89)
        Me.CmdBotaoConsultaEspecifica_000.Name = "CmdBotaoConsultaEspecifica_000"
        Me.CmdBotaoConsultaEspecifica_000.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica_000.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica_000.TabIndex = 5
        Me.CmdBotaoConsultaEspecifica_000.TabStop = False
        Me.CmdBotaoConsultaEspecifica_000.Text = "?"
        Me.CmdBotaoConsultaEspecifica_000.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica_000.UseVisualStyleBackColor = False
        '
        'CmdBotaoConsultaEspecifica_001
        '
        Me.CmdBotaoConsultaEspecifica_001.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica_001.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica_001.Location = New System.Drawing.Point(516, 66)
        Me.CmdBotaoConsultaEspecifica_001.Name = "CmdBotaoConsultaEspecifica_001"
        Me.CmdBotaoConsultaEspecifica_001.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica_001.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica_001.TabIndex = 2
        Me.CmdBotaoConsultaEspecifica_001.TabStop = False
        Me.CmdBotaoConsultaEspecifica_001.Text = "?"
        Me.CmdBotaoConsultaEspecifica_001.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica_001.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(220, 89)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Enabled
        Me.mskSqContrato.Size = New System.Drawing.Size(75, 20)
        Me.mskSqContrato.TabIndex = 4
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(68, 65)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(442, 20)
        Me.txtNmFuncionario.TabIndex = 1
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(60, 89)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 3
        '
        'cboNatureza
        '
        Me.cboNatureza.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNatureza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNatureza.Location = New System.Drawing.Point(116, 41)
        Me.cboNatureza.Name = "cboNatureza"
        Me.cboNatureza.Size = New System.Drawing.Size(130, 21)
        Me.cboNatureza.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboNatureza.TabIndex = 0
        '
        'TrgEvento
        '
        Me.TrgEvento.AutoRedraw = True
        Me.TrgEvento.Editable = True
        Me.TrgEvento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TrgEvento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrgEvento.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Data
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Data de Início"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 10
        SUGridColumn1.Mask = "DD/MM/YYYY"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.SemScroll
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Data
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Data de Fim"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = True
        SUGridColumn2.Length = 10
        SUGridColumn2.Mask = "DD/MM/YYYY"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.SemScroll
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Inteiro
        SUGridColumn3.Editable = True
        SUGridColumn3.Field = "cdCodigo"
        SUGridColumn3.Header = "Evento"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "####"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.SemScroll
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 8
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn4.Field = "dsDescricao"
        SUGridColumn4.Header = "Descrição do Evento"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn4.Length = 30
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.SemScroll
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 30
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn5.DataType = SUControls.SUGridColumnDataType.Inteiro
        SUGridColumn5.Editable = True
        SUGridColumn5.Header = "Ocorrência"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn5.LeaveIfEmpty = True
        SUGridColumn5.LeaveIfZero = True
        SUGridColumn5.Length = 0
        SUGridColumn5.Mask = "####"
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.SemScroll
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 13
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn6.Header = "Descrição da Ocorrência"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn6.Length = 30
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.SemScroll
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 62
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.Inteiro
        SUGridColumn7.Editable = True
        SUGridColumn7.Header = "Nível"
        SUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn7.LeaveIfEmpty = True
        SUGridColumn7.LeaveIfZero = True
        SUGridColumn7.Length = 0
        SUGridColumn7.Mask = "####"
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.SemScroll
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 12
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn8.Header = "Descrição do Nível"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn8.Length = 30
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.SemScroll
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 62
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn9.Editable = True
        SUGridColumn9.Header = "Anotações"
        SUGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn9.LeaveIfEmpty = True
        SUGridColumn9.LeaveIfZero = True
        SUGridColumn9.Length = 600
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.SemScroll
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 60
        SUGridColumn9.ZeroIsValid = False
        GridLayout1.Columns.Add(SUGridColumn1)
        GridLayout1.Columns.Add(SUGridColumn2)
        GridLayout1.Columns.Add(SUGridColumn3)
        GridLayout1.Columns.Add(SUGridColumn4)
        GridLayout1.Columns.Add(SUGridColumn5)
        GridLayout1.Columns.Add(SUGridColumn6)
        GridLayout1.Columns.Add(SUGridColumn7)
        GridLayout1.Columns.Add(SUGridColumn8)
        GridLayout1.Columns.Add(SUGridColumn9)
        Me.TrgEvento.Layouts.Add(GridLayout1)
        Me.TrgEvento.LineInsertType = SUControls.SUGridLineInsertType.CampoMandatorio
        Me.TrgEvento.Location = New System.Drawing.Point(8, 110)
        Me.TrgEvento.Name = "TrgEvento"
        Me.TrgEvento.RemoveEmptyRowOnExit = True
        Me.TrgEvento.Size = New System.Drawing.Size(776, 286)
        Me.TrgEvento.TabIndex = 6
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(792, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.AutoSize = True
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(69, 67)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(45, 13)
        Me.LabelPessoa_053.TabIndex = 13
        Me.LabelPessoa_053.Text = "Pessoa:"
        Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_003
        '
        Me.Label1_003.AutoSize = True
        Me.Label1_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_003.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_003.Location = New System.Drawing.Point(60, 46)
        Me.Label1_003.Name = "Label1_003"
        Me.Label1_003.Size = New System.Drawing.Size(53, 13)
        Me.Label1_003.TabIndex = 10
        Me.Label1_003.Text = "Natureza:"
        Me.Label1_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmEventoFuncionario
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(792, 408)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica_000)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica_001)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.cboNatureza)
        Me.Controls.Add(Me.TrgEvento)
        Me.Controls.Add(Me.LabelPessoa_053)
        Me.Controls.Add(Me.Label1_003)
        Me.HelpContextID = 139700
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(144, 349)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEventoFuncionario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuEventos2E"
        Me.Text = "Evento (Pessoal/Contratual)"
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrgEvento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents CmdBotaoConsultaEspecifica_000 As SUControls.SUFocusButton
    Public WithEvents CmdBotaoConsultaEspecifica_001 As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents cboNatureza As SUControls.SUComboBox
    Public WithEvents TrgEvento As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents LabelPessoa_053 As SUControls.SULabel
    Public WithEvents Label1_003 As SUControls.SULabel
End Class
