<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmeSocialAmbiente
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Me.InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Me.cboAmbiente = New SUControls.SUComboBox()
        Me.frameControleDatas = New SUControls.SUFrame()
        Me.FrameAmbienteProducao = New SUControls.SUFrame()
        Me.mskdtProducaoIniciais = New SUControls.SUMask()
        Me.mskdtProducaoNaoPeriodico = New SUControls.SUMask()
        Me.mskdtProducaoPeriodico = New SUControls.SUMask()
        Me.FrameAmbienteProducaoRestrita = New SUControls.SUFrame()
        Me.mskdtProducaoRestritaIniciais = New SUControls.SUMask()
        Me.mskdtProducaoRestritaNaoPeriodico = New SUControls.SUMask()
        Me.mskdtProducaoRestritaPeriodico = New SUControls.SUMask()
        Me.trgGrade = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskVersaoeSocial = New SUControls.SUMask()
        Me.lbTipoAmbiente = New SUControls.SULabel()
        Me.frameControleDatas.SuspendLayout()
        Me.FrameAmbienteProducao.SuspendLayout()
        CType(Me.mskdtProducaoIniciais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtProducaoNaoPeriodico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtProducaoPeriodico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrameAmbienteProducaoRestrita.SuspendLayout()
        CType(Me.mskdtProducaoRestritaIniciais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtProducaoRestritaNaoPeriodico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtProducaoRestritaPeriodico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskVersaoeSocial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboAmbiente
        '
        Me.cboAmbiente.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAmbiente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAmbiente.Location = New System.Drawing.Point(152, 44)
        Me.cboAmbiente.Name = "cboAmbiente"
        Me.cboAmbiente.Size = New System.Drawing.Size(163, 21)
        Me.cboAmbiente.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboAmbiente.TabIndex = 11
        '
        'frameControleDatas
        '
        Me.frameControleDatas.BackColor = System.Drawing.SystemColors.Control
        Me.frameControleDatas.Controls.Add(Me.FrameAmbienteProducao)
        Me.frameControleDatas.Controls.Add(Me.FrameAmbienteProducaoRestrita)
        Me.frameControleDatas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameControleDatas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameControleDatas.Location = New System.Drawing.Point(12, 288)
        Me.frameControleDatas.Name = "frameControleDatas"
        Me.frameControleDatas.Size = New System.Drawing.Size(333, 161)
        Me.frameControleDatas.TabIndex = 2
        Me.frameControleDatas.TabStop = False
        Me.frameControleDatas.Text = "Data de Início da Obrigatoriedade para o Esocial"
        '
        'FrameAmbienteProducao
        '
        Me.FrameAmbienteProducao.BackColor = System.Drawing.SystemColors.Control
        Me.FrameAmbienteProducao.Controls.Add(Me.mskdtProducaoIniciais)
        Me.FrameAmbienteProducao.Controls.Add(Me.mskdtProducaoNaoPeriodico)
        Me.FrameAmbienteProducao.Controls.Add(Me.mskdtProducaoPeriodico)
        Me.FrameAmbienteProducao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameAmbienteProducao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameAmbienteProducao.Location = New System.Drawing.Point(261, 16)
        Me.FrameAmbienteProducao.Name = "FrameAmbienteProducao"
        Me.FrameAmbienteProducao.Size = New System.Drawing.Size(301, 129)
        Me.FrameAmbienteProducao.TabIndex = 8
        Me.FrameAmbienteProducao.TabStop = False
        Me.FrameAmbienteProducao.Text = "Produção"
        '
        'mskdtProducaoIniciais
        '
        Me.mskdtProducaoIniciais.Caption = "Eventos Iniciais de Tabelas:"
        Me.mskdtProducaoIniciais.ConsiderNullAsZero = False
        Me.mskdtProducaoIniciais.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtProducaoIniciais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtProducaoIniciais.KeyPreview = True
        Me.mskdtProducaoIniciais.Location = New System.Drawing.Point(16, 36)
        Me.mskdtProducaoIniciais.Mask = "DD/MM/YYYY"
        Me.mskdtProducaoIniciais.Name = "mskdtProducaoIniciais"
        Me.mskdtProducaoIniciais.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtProducaoIniciais.Size = New System.Drawing.Size(227, 20)
        Me.mskdtProducaoIniciais.TabIndex = 8
        '
        'mskdtProducaoNaoPeriodico
        '
        Me.mskdtProducaoNaoPeriodico.Caption = "Eventos Não Periódicos:"
        Me.mskdtProducaoNaoPeriodico.ConsiderNullAsZero = False
        Me.mskdtProducaoNaoPeriodico.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtProducaoNaoPeriodico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtProducaoNaoPeriodico.KeyPreview = True
        Me.mskdtProducaoNaoPeriodico.Location = New System.Drawing.Point(32, 60)
        Me.mskdtProducaoNaoPeriodico.Mask = "DD/MM/YYYY"
        Me.mskdtProducaoNaoPeriodico.Name = "mskdtProducaoNaoPeriodico"
        Me.mskdtProducaoNaoPeriodico.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtProducaoNaoPeriodico.Size = New System.Drawing.Size(211, 20)
        Me.mskdtProducaoNaoPeriodico.TabIndex = 9
        '
        'mskdtProducaoPeriodico
        '
        Me.mskdtProducaoPeriodico.Caption = "Eventos Periódicos:"
        Me.mskdtProducaoPeriodico.ConsiderNullAsZero = False
        Me.mskdtProducaoPeriodico.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtProducaoPeriodico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtProducaoPeriodico.KeyPreview = True
        Me.mskdtProducaoPeriodico.Location = New System.Drawing.Point(56, 84)
        Me.mskdtProducaoPeriodico.Mask = "DD/MM/YYYY"
        Me.mskdtProducaoPeriodico.Name = "mskdtProducaoPeriodico"
        Me.mskdtProducaoPeriodico.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtProducaoPeriodico.Size = New System.Drawing.Size(187, 20)
        Me.mskdtProducaoPeriodico.TabIndex = 10
        '
        'FrameAmbienteProducaoRestrita
        '
        Me.FrameAmbienteProducaoRestrita.BackColor = System.Drawing.SystemColors.Control
        Me.FrameAmbienteProducaoRestrita.Controls.Add(Me.mskdtProducaoRestritaIniciais)
        Me.FrameAmbienteProducaoRestrita.Controls.Add(Me.mskdtProducaoRestritaNaoPeriodico)
        Me.FrameAmbienteProducaoRestrita.Controls.Add(Me.mskdtProducaoRestritaPeriodico)
        Me.FrameAmbienteProducaoRestrita.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameAmbienteProducaoRestrita.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameAmbienteProducaoRestrita.Location = New System.Drawing.Point(12, 16)
        Me.FrameAmbienteProducaoRestrita.Name = "FrameAmbienteProducaoRestrita"
        Me.FrameAmbienteProducaoRestrita.Size = New System.Drawing.Size(305, 129)
        Me.FrameAmbienteProducaoRestrita.TabIndex = 5
        Me.FrameAmbienteProducaoRestrita.TabStop = False
        Me.FrameAmbienteProducaoRestrita.Text = "Produção Restrita(Testes)"
        '
        'mskdtProducaoRestritaIniciais
        '
        Me.mskdtProducaoRestritaIniciais.Caption = "Eventos Iniciais de Tabelas:"
        Me.mskdtProducaoRestritaIniciais.ConsiderNullAsZero = False
        Me.mskdtProducaoRestritaIniciais.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtProducaoRestritaIniciais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtProducaoRestritaIniciais.KeyPreview = True
        Me.mskdtProducaoRestritaIniciais.Location = New System.Drawing.Point(16, 36)
        Me.mskdtProducaoRestritaIniciais.Mask = "DD/MM/YYYY"
        Me.mskdtProducaoRestritaIniciais.Name = "mskdtProducaoRestritaIniciais"
        Me.mskdtProducaoRestritaIniciais.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtProducaoRestritaIniciais.Size = New System.Drawing.Size(227, 20)
        Me.mskdtProducaoRestritaIniciais.TabIndex = 5
        '
        'mskdtProducaoRestritaNaoPeriodico
        '
        Me.mskdtProducaoRestritaNaoPeriodico.Caption = "Eventos Não Periódicos:"
        Me.mskdtProducaoRestritaNaoPeriodico.ConsiderNullAsZero = False
        Me.mskdtProducaoRestritaNaoPeriodico.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtProducaoRestritaNaoPeriodico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtProducaoRestritaNaoPeriodico.KeyPreview = True
        Me.mskdtProducaoRestritaNaoPeriodico.Location = New System.Drawing.Point(32, 60)
        Me.mskdtProducaoRestritaNaoPeriodico.Mask = "DD/MM/YYYY"
        Me.mskdtProducaoRestritaNaoPeriodico.Name = "mskdtProducaoRestritaNaoPeriodico"
        Me.mskdtProducaoRestritaNaoPeriodico.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtProducaoRestritaNaoPeriodico.Size = New System.Drawing.Size(211, 20)
        Me.mskdtProducaoRestritaNaoPeriodico.TabIndex = 6
        '
        'mskdtProducaoRestritaPeriodico
        '
        Me.mskdtProducaoRestritaPeriodico.Caption = "Eventos Periódicos:"
        Me.mskdtProducaoRestritaPeriodico.ConsiderNullAsZero = False
        Me.mskdtProducaoRestritaPeriodico.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtProducaoRestritaPeriodico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtProducaoRestritaPeriodico.KeyPreview = True
        Me.mskdtProducaoRestritaPeriodico.Location = New System.Drawing.Point(56, 84)
        Me.mskdtProducaoRestritaPeriodico.Mask = "DD/MM/YYYY"
        Me.mskdtProducaoRestritaPeriodico.Name = "mskdtProducaoRestritaPeriodico"
        Me.mskdtProducaoRestritaPeriodico.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtProducaoRestritaPeriodico.Size = New System.Drawing.Size(187, 20)
        Me.mskdtProducaoRestritaPeriodico.TabIndex = 7
        '
        'trgGrade
        '
        Me.trgGrade.AutoRedraw = True
        Me.trgGrade.BackColor = System.Drawing.Color.White
        Me.trgGrade.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrade.HelpContextID = 705000
        Me.trgGrade.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.System_String
        SUGridColumn1.Editable = True
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn1.HelpButton = True
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 16
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgGrade.Layouts.Add(SUGridLayout1)
        Me.trgGrade.LineInsertType = SUControls.SUGridLineInsertType.End
        Me.trgGrade.Location = New System.Drawing.Point(12, 100)
        Me.trgGrade.MarqueeStyle = SUControls.SUGridMarqueeStyle.None
        Me.trgGrade.Name = "trgGrade"
        Me.trgGrade.Size = New System.Drawing.Size(333, 178)
        Me.trgGrade.TabIndex = 1
        Me.trgGrade.Tag = "0"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(360, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'mskVersaoeSocial
        '
        Me.mskVersaoeSocial.Caption = "Versão do layout do eSocial:"
        Me.mskVersaoeSocial.ConsiderNullAsZero = False
        Me.mskVersaoeSocial.Enabled = False
        Me.mskVersaoeSocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVersaoeSocial.KeyPreview = True
        Me.mskVersaoeSocial.Location = New System.Drawing.Point(8, 72)
        Me.mskVersaoeSocial.MaxLength = 32767
        Me.mskVersaoeSocial.Name = "mskVersaoeSocial"
        Me.mskVersaoeSocial.Size = New System.Drawing.Size(336, 20)
        Me.mskVersaoeSocial.TabIndex = 13
        '
        'lbTipoAmbiente
        '
        Me.lbTipoAmbiente.BackColor = System.Drawing.SystemColors.Control
        Me.lbTipoAmbiente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTipoAmbiente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbTipoAmbiente.Location = New System.Drawing.Point(58, 47)
        Me.lbTipoAmbiente.Name = "lbTipoAmbiente"
        Me.lbTipoAmbiente.Size = New System.Drawing.Size(93, 17)
        Me.lbTipoAmbiente.TabIndex = 12
        Me.lbTipoAmbiente.Text = "Tipo de Ambiente:"
        '
        'frmeSocialAmbiente
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(360, 461)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboAmbiente)
        Me.Controls.Add(Me.frameControleDatas)
        Me.Controls.Add(Me.trgGrade)
        Me.Controls.Add(Me.mskVersaoeSocial)
        Me.Controls.Add(Me.lbTipoAmbiente)
        Me.HelpContextID = 951000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(381, 184)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmeSocialAmbiente"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Ambiente do eSocial"
        Me.frameControleDatas.ResumeLayout(False)
        Me.FrameAmbienteProducao.ResumeLayout(False)
        CType(Me.mskdtProducaoIniciais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtProducaoNaoPeriodico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtProducaoPeriodico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrameAmbienteProducaoRestrita.ResumeLayout(False)
        CType(Me.mskdtProducaoRestritaIniciais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtProducaoRestritaNaoPeriodico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtProducaoRestritaPeriodico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskVersaoeSocial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents cboAmbiente As SUControls.SUComboBox
    Public WithEvents frameControleDatas As SUControls.SUFrame
    Public WithEvents FrameAmbienteProducao As SUControls.SUFrame
    Public WithEvents mskdtProducaoIniciais As SUControls.SUMask
    Public WithEvents mskdtProducaoNaoPeriodico As SUControls.SUMask
    Public WithEvents mskdtProducaoPeriodico As SUControls.SUMask
    Public WithEvents FrameAmbienteProducaoRestrita As SUControls.SUFrame
    Public WithEvents mskdtProducaoRestritaIniciais As SUControls.SUMask
    Public WithEvents mskdtProducaoRestritaNaoPeriodico As SUControls.SUMask
    Public WithEvents mskdtProducaoRestritaPeriodico As SUControls.SUMask
    Public WithEvents trgGrade As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskVersaoeSocial As SUControls.SUMask
    Public WithEvents lbTipoAmbiente As SUControls.SULabel
End Class
