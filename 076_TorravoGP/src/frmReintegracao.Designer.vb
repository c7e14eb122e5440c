<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReintegracao
#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponents()

        'Add any initialization after the InitializeComponent() call

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.cbocdTipoReintegracao = New SUControls.SUComboBox()
        Me.cbonrLeiAnistia = New SUControls.SUComboBox()
        Me.cboindPagtoJuizo = New SUControls.SUComboBox()
        Me.msknrProcessoJudicialReintegracao = New SUControls.SUMask()
        Me.mskDtReintegracao = New SUControls.SUMask()
        Me.Label9 = New SUControls.SULabel()
        Me.Label10 = New SUControls.SULabel()
        Me.Label11 = New SUControls.SULabel()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.TextBoxGambiarraFocoSaidaMatricula = New SUControls.SUTextBox()
        Me.Frame1.SuspendLayout()
        CType(Me.msknrProcessoJudicialReintegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtReintegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cbocdTipoReintegracao)
        Me.Frame1.Controls.Add(Me.cbonrLeiAnistia)
        Me.Frame1.Controls.Add(Me.cboindPagtoJuizo)
        Me.Frame1.Controls.Add(Me.msknrProcessoJudicialReintegracao)
        Me.Frame1.Controls.Add(Me.mskDtReintegracao)
        Me.Frame1.Controls.Add(Me.Label9)
        Me.Frame1.Controls.Add(Me.Label10)
        Me.Frame1.Controls.Add(Me.Label11)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 96)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(801, 153)
        Me.Frame1.TabIndex = 3
        Me.Frame1.TabStop = False
        '
        'cbocdTipoReintegracao
        '
        Me.cbocdTipoReintegracao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbocdTipoReintegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbocdTipoReintegracao.Location = New System.Drawing.Point(224, 40)
        Me.cbocdTipoReintegracao.Name = "cbocdTipoReintegracao"
        Me.cbocdTipoReintegracao.Size = New System.Drawing.Size(387, 21)
        Me.cbocdTipoReintegracao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbocdTipoReintegracao.TabIndex = 4
        '
        'cbonrLeiAnistia
        '
        Me.cbonrLeiAnistia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbonrLeiAnistia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbonrLeiAnistia.Location = New System.Drawing.Point(224, 90)
        Me.cbonrLeiAnistia.Name = "cbonrLeiAnistia"
        Me.cbonrLeiAnistia.Size = New System.Drawing.Size(387, 21)
        Me.cbonrLeiAnistia.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbonrLeiAnistia.TabIndex = 6
        '
        'cboindPagtoJuizo
        '
        Me.cboindPagtoJuizo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboindPagtoJuizo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboindPagtoJuizo.Location = New System.Drawing.Point(224, 116)
        Me.cboindPagtoJuizo.Name = "cboindPagtoJuizo"
        Me.cboindPagtoJuizo.Size = New System.Drawing.Size(387, 21)
        Me.cboindPagtoJuizo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboindPagtoJuizo.TabIndex = 7
        '
        'msknrProcessoJudicialReintegracao
        '
        Me.msknrProcessoJudicialReintegracao.Alignment = SUControls.SUMaskAlignment.suMaskAlignmentCenter
        Me.msknrProcessoJudicialReintegracao.Caption = "Processo Judicial:"
        Me.msknrProcessoJudicialReintegracao.ConsiderNullAsZero = False
        Me.msknrProcessoJudicialReintegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrProcessoJudicialReintegracao.KeyPreview = True
        Me.msknrProcessoJudicialReintegracao.Location = New System.Drawing.Point(128, 66)
        Me.msknrProcessoJudicialReintegracao.MaxLength = 20
        Me.msknrProcessoJudicialReintegracao.Name = "msknrProcessoJudicialReintegracao"
        Me.msknrProcessoJudicialReintegracao.Size = New System.Drawing.Size(243, 20)
        Me.msknrProcessoJudicialReintegracao.TabIndex = 5
        '
        'mskDtReintegracao
        '
        Me.mskDtReintegracao.Caption = "Data de Reintegração:"
        Me.mskDtReintegracao.ConsiderNullAsZero = False
        Me.mskDtReintegracao.DataType = SUControls.SUMaskDataType.sudtDate
        Me.mskDtReintegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtReintegracao.HelpButton = True
        Me.mskDtReintegracao.KeyPreview = True
        Me.mskDtReintegracao.Location = New System.Drawing.Point(108, 16)
        Me.mskDtReintegracao.Mask = "DD/MM/YYYY"
        Me.mskDtReintegracao.Name = "mskDtReintegracao"
        Me.mskDtReintegracao.Scrollbars = SUControls.SUMaskScrollbars.suMskSbHorizontal
        Me.mskDtReintegracao.Size = New System.Drawing.Size(213, 20)
        Me.mskDtReintegracao.TabIndex = 3
        Me.mskDtReintegracao.Version = SUControls.SUMaskButton.suMaskCalendar
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.SystemColors.Control
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(110, 42)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(113, 15)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "Tipo de Reintegração:"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(150, 92)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(73, 15)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Lei de Anistia:"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(9, 118)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(214, 15)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "Remunerações do Período pagas em Juizo:"
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.HelpContextID = 99290
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(336, 66)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 9
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpContextID = 330040
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(252, 66)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.suMskSbHorizontal
        Me.mskSqContrato.Size = New System.Drawing.Size(77, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 330010
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(82, 41)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(436, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 330020
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(74, 66)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(138, 20)
        Me.txtCdMatricula.TabIndex = 1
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(816, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'TextBoxGambiarraFocoSaidaMatricula
        '
        Me.TextBoxGambiarraFocoSaidaMatricula.Location = New System.Drawing.Point(632, 151)
        Me.TextBoxGambiarraFocoSaidaMatricula.Name = "TextBoxGambiarraFocoSaidaMatricula"
        Me.TextBoxGambiarraFocoSaidaMatricula.Size = New System.Drawing.Size(100, 20)
        Me.TextBoxGambiarraFocoSaidaMatricula.TabIndex = 13
        '
        'frmReintegracao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(816, 256)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.TextBoxGambiarraFocoSaidaMatricula)
        Me.HelpContextID = 954000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(238, 186)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmReintegracao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuReintegra"
        Me.Text = "Registro de Reintegração"
        Me.Frame1.ResumeLayout(False)
        CType(Me.msknrProcessoJudicialReintegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtReintegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents cbocdTipoReintegracao As SUControls.SUComboBox
    Public WithEvents cbonrLeiAnistia As SUControls.SUComboBox
    Public WithEvents cboindPagtoJuizo As SUControls.SUComboBox
    Public WithEvents msknrProcessoJudicialReintegracao As SUControls.SUMask
    Public WithEvents mskDtReintegracao As SUControls.SUMask
    Public WithEvents Label9 As SUControls.SULabel
    Public WithEvents Label10 As SUControls.SULabel
    Public WithEvents Label11 As SUControls.SULabel
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents TextBoxGambiarraFocoSaidaMatricula As SUControls.SUTextBox
#End Region
End Class
