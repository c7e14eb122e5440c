<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContasIntegracaoLotacao
    Inherits frmBase

    Public WithEvents msknrSequenciaIndicador As SUControls.SUMask
    Public WithEvents cboNaturezaConta As SUControls.SUComboBox
    Public WithEvents mskcdtipointegracao As SUControls.SUMask
    Public WithEvents cmdConsultaTipo As SUControls.SUFocusButton
    Public WithEvents cmdConsultaLotacao As SUControls.SUFocusButton
    Public WithEvents txtcdTipo As SUControls.SUMask
    Public WithEvents txtcdLotacao As SUControls.SUMask
    Public WithEvents tgrContas As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents label16 As SUControls.SULabel
    Public WithEvents label11 As SUControls.SULabel
    Public WithEvents label10 As SUControls.SULabel

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        ' Required by the Visual Basic Form Designer
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Visual Basic Form Designer
    'It can be modified using the Visual Basic Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout13 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim suGridColumn49 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim suGridColumn50 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim suGridColumn51 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim suGridColumn52 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton49 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton50 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton51 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton52 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.msknrSequenciaIndicador = New SUControls.SUMask()
        Me.cboNaturezaConta = New SUControls.SUComboBox()
        Me.mskcdtipointegracao = New SUControls.SUMask()
        Me.cmdConsultaTipo = New SUControls.SUFocusButton()
        Me.cmdConsultaLotacao = New SUControls.SUFocusButton()
        Me.txtcdTipo = New SUControls.SUMask()
        Me.txtcdLotacao = New SUControls.SUMask()
        Me.tgrContas = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.label16 = New SUControls.SULabel()
        Me.label11 = New SUControls.SULabel()
        Me.label10 = New SUControls.SULabel()
        CType(Me.msknrSequenciaIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdtipointegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdTipo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrContas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'msknrSequenciaIndicador
        '
        Me.msknrSequenciaIndicador.Caption = "Sequência Indicador:"
        Me.msknrSequenciaIndicador.ConsiderNullAsZero = False
        Me.msknrSequenciaIndicador.DataType = SUControls.SUMaskDataType.Integer
        Me.msknrSequenciaIndicador.DescriptionLength = 25
        Me.msknrSequenciaIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrSequenciaIndicador.HelpButton = True
        Me.msknrSequenciaIndicador.KeyPreview = True
        Me.msknrSequenciaIndicador.Location = New System.Drawing.Point(17, 61)
        Me.msknrSequenciaIndicador.Mask = "####"
        Me.msknrSequenciaIndicador.Name = "msknrSequenciaIndicador"
        Me.msknrSequenciaIndicador.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.msknrSequenciaIndicador.Size = New System.Drawing.Size(451, 20)
        Me.msknrSequenciaIndicador.TabIndex = 1
        '
        'cboNaturezaConta
        '
        Me.cboNaturezaConta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNaturezaConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboNaturezaConta.Location = New System.Drawing.Point(129, 127)
        Me.cboNaturezaConta.Name = "cboNaturezaConta"
        Me.cboNaturezaConta.Size = New System.Drawing.Size(171, 21)
        Me.cboNaturezaConta.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboNaturezaConta.TabIndex = 7
        '
        'mskcdtipointegracao
        '
        Me.mskcdtipointegracao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdtipointegracao.Caption = "Tipo de Integração:"
        Me.mskcdtipointegracao.ConsiderNullAsZero = False
        Me.mskcdtipointegracao.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdtipointegracao.DescriptionLength = 25
        Me.mskcdtipointegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdtipointegracao.HelpButton = True
        Me.mskcdtipointegracao.KeyPreview = True
        Me.mskcdtipointegracao.Location = New System.Drawing.Point(25, 39)
        Me.mskcdtipointegracao.Mask = "##"
        Me.mskcdtipointegracao.Name = "mskcdtipointegracao"
        Me.mskcdtipointegracao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdtipointegracao.Size = New System.Drawing.Size(432, 20)
        Me.mskcdtipointegracao.TabIndex = 0
        '
        'cmdConsultaTipo
        '
        Me.cmdConsultaTipo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaTipo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaTipo.HelpContextID = 99290
        Me.cmdConsultaTipo.Location = New System.Drawing.Point(288, 105)
        Me.cmdConsultaTipo.Name = "cmdConsultaTipo"
        Me.cmdConsultaTipo.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaTipo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaTipo.TabIndex = 9
        Me.cmdConsultaTipo.TabStop = False
        Me.cmdConsultaTipo.Text = "?"
        Me.cmdConsultaTipo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaTipo.UseVisualStyleBackColor = False
        '
        'cmdConsultaLotacao
        '
        Me.cmdConsultaLotacao.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaLotacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaLotacao.HelpContextID = 99290
        Me.cmdConsultaLotacao.Location = New System.Drawing.Point(288, 83)
        Me.cmdConsultaLotacao.Name = "cmdConsultaLotacao"
        Me.cmdConsultaLotacao.Size = New System.Drawing.Size(17, 19)
        Me.cmdConsultaLotacao.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsultaLotacao.TabIndex = 5
        Me.cmdConsultaLotacao.TabStop = False
        Me.cmdConsultaLotacao.Text = "?"
        Me.cmdConsultaLotacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsultaLotacao.UseVisualStyleBackColor = False
        '
        'txtcdTipo
        '
        Me.txtcdTipo.ConsiderNullAsZero = False
        Me.txtcdTipo.DescriptionLength = 25
        Me.txtcdTipo.DescriptionSpace = 200
        Me.txtcdTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdTipo.HelpButton = True
        Me.txtcdTipo.KeyPreview = True
        Me.txtcdTipo.Location = New System.Drawing.Point(129, 105)
        Me.txtcdTipo.MaxLength = 2
        Me.txtcdTipo.Name = "txtcdTipo"
        Me.txtcdTipo.Size = New System.Drawing.Size(453, 20)
        Me.txtcdTipo.TabIndex = 6
        '
        'txtcdLotacao
        '
        Me.txtcdLotacao.Alignment = SUControls.SUMaskAlignment.Right
        Me.txtcdLotacao.ConsiderNullAsZero = False
        Me.txtcdLotacao.DataType = SUControls.SUMaskDataType.Integer
        Me.txtcdLotacao.DescriptionLength = 25
        Me.txtcdLotacao.DescriptionSpace = 200
        Me.txtcdLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdLotacao.HelpButton = True
        Me.txtcdLotacao.KeyPreview = True
        Me.txtcdLotacao.Location = New System.Drawing.Point(129, 83)
        Me.txtcdLotacao.Mask = "###0"
        Me.txtcdLotacao.Name = "txtcdLotacao"
        Me.txtcdLotacao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.txtcdLotacao.Size = New System.Drawing.Size(453, 20)
        Me.txtcdLotacao.TabIndex = 3
        '
        'tgrContas
        '
        Me.tgrContas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tgrContas.AutoRedraw = True
        Me.tgrContas.Editable = True
        Me.tgrContas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrContas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrContas.HeaderAlign = SUControls.SUGridAlignment.Left
        Me.tgrContas.KeyPreview = True
        suGridColumn49.Alignment = SUControls.SUGridAlignment.Right
        suGridColumn49.Editable = True
        suGridColumn49.HeaderAlign = SUControls.SUGridAlignment.Right
        suGridColumn49.Length = 0
        suGridColumn49.Scrollbar = SUControls.SUGridScrollBar.None
        suGridColumn49.VListStyle = 0
        suGridColumn49.Width = 10
        suGridColumn49.ZeroIsValid = False
        suGridColumn50.Alignment = SUControls.SUGridAlignment.Left
        suGridColumn50.Editable = True
        suGridColumn50.HeaderAlign = SUControls.SUGridAlignment.Left
        suGridColumn50.Length = 0
        suGridColumn50.Scrollbar = SUControls.SUGridScrollBar.None
        suGridColumn50.VListStyle = 0
        suGridColumn50.Width = 20
        suGridColumn50.ZeroIsValid = False
        suGridColumn51.Length = 3
        suGridColumn51.Scrollbar = SUControls.SUGridScrollBar.None
        suGridColumn51.VListStyle = 0
        suGridColumn51.Width = 26
        suGridColumn51.ZeroIsValid = False
        suGridColumn52.Editable = True
        suGridColumn52.Length = 0
        suGridColumn52.Scrollbar = SUControls.SUGridScrollBar.None
        suGridColumn52.VListStyle = 0
        suGridColumn52.Width = 60
        suGridColumn52.ZeroIsValid = False
        SuGridLayout13.Columns.Add(suGridColumn49)
        SuGridLayout13.Columns.Add(suGridColumn50)
        SuGridLayout13.Columns.Add(suGridColumn51)
        SuGridLayout13.Columns.Add(suGridColumn52)
        Me.tgrContas.Layouts.Add(SuGridLayout13)
        Me.tgrContas.LineInsertType = SUControls.SUGridLineInsertType.InsertBefore
        Me.tgrContas.Location = New System.Drawing.Point(5, 152)
        Me.tgrContas.Name = "tgrContas"
        Me.tgrContas.Size = New System.Drawing.Size(774, 268)
        Me.tgrContas.TabIndex = 10
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton49.AccessKey = "G"
        SuButtonBarButton49.Default = True
        SuButtonBarButton49.Enabled = False
        SuButtonBarButton49.Text = "Grava"
        SuButtonBarButton50.AccessKey = "E"
        SuButtonBarButton50.CausesValidation = False
        SuButtonBarButton50.Default = True
        SuButtonBarButton50.Enabled = False
        SuButtonBarButton50.Text = "Exclui"
        SuButtonBarButton51.AccessKey = "I"
        SuButtonBarButton51.Default = True
        SuButtonBarButton51.Text = "Imprime"
        SuButtonBarButton52.AccessKey = "L"
        SuButtonBarButton52.CausesValidation = False
        SuButtonBarButton52.Default = True
        SuButtonBarButton52.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton49)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton50)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton51)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton52)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(785, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'label16
        '
        Me.label16.BackColor = System.Drawing.SystemColors.Control
        Me.label16.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label16.Location = New System.Drawing.Point(21, 131)
        Me.label16.Name = "label16"
        Me.label16.Size = New System.Drawing.Size(107, 13)
        Me.label16.TabIndex = 8
        Me.label16.Text = "Natureza da Conta:"
        Me.label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label11
        '
        Me.label11.BackColor = System.Drawing.SystemColors.Control
        Me.label11.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label11.Location = New System.Drawing.Point(19, 108)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(109, 17)
        Me.label11.TabIndex = 13
        Me.label11.Text = "Sequência da Conta:"
        Me.label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label10
        '
        Me.label10.BackColor = System.Drawing.SystemColors.Control
        Me.label10.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.label10.Location = New System.Drawing.Point(26, 87)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(102, 13)
        Me.label10.TabIndex = 14
        Me.label10.Text = "Local Contábil:"
        Me.label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmContasIntegracaoLotacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(785, 427)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.msknrSequenciaIndicador)
        Me.Controls.Add(Me.cboNaturezaConta)
        Me.Controls.Add(Me.mskcdtipointegracao)
        Me.Controls.Add(Me.cmdConsultaTipo)
        Me.Controls.Add(Me.cmdConsultaLotacao)
        Me.Controls.Add(Me.txtcdTipo)
        Me.Controls.Add(Me.txtcdLotacao)
        Me.Controls.Add(Me.tgrContas)
        Me.Controls.Add(Me.label16)
        Me.Controls.Add(Me.label11)
        Me.Controls.Add(Me.label10)
        Me.HelpContextID = 112170
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(232, 187)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmContasIntegracaoLotacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Contas Integração por Lotação"
        CType(Me.msknrSequenciaIndicador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdtipointegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdTipo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrContas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
