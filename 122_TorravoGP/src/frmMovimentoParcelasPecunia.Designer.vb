<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMovimentoParcelasPecunia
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
        Dim sugrdParcelaPecuniaLayout As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim sugrdParcelaPecuniaColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim sugrdParcelaPecuniaColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskInicioConcessao = New SUControls.SUMask()
        Me.mskInicioPeriodo = New SUControls.SUMask()
        Me.mskFaixaTempo = New SUControls.SUMask()
        Me.trgParcelaPecunia = New SUControls.SUGrid()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.msknrInscricao = New SUControls.SUMask()
        Me.LabelPessoa3 = New SUControls.SULabel()
        CType(Me.mskInicioConcessao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskInicioPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskFaixaTempo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgParcelaPecunia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrInscricao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskInicioConcessao
        '
        Me.mskInicioConcessao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskInicioConcessao.Caption = "Data de Início da Concessão:"
        Me.mskInicioConcessao.ConsiderNullAsZero = False
        Me.mskInicioConcessao.DataType = SUControls.SUMaskDataType.Date
        Me.mskInicioConcessao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskInicioConcessao.HelpButton = True
        Me.mskInicioConcessao.KeyPreview = True
        Me.mskInicioConcessao.Location = New System.Drawing.Point(8, 144)
        Me.mskInicioConcessao.Mask = "DD/MM/YYYY"
        Me.mskInicioConcessao.Name = "mskInicioConcessao"
        Me.mskInicioConcessao.Size = New System.Drawing.Size(236, 20)
        Me.mskInicioConcessao.TabIndex = 5
        Me.mskInicioConcessao.Version = SUControls.SUMaskButton.DropDownCalendar
        '
        'mskInicioPeriodo
        '
        Me.mskInicioPeriodo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskInicioPeriodo.Caption = "Início do Período:"
        Me.mskInicioPeriodo.ConsiderNullAsZero = False
        Me.mskInicioPeriodo.DataType = SUControls.SUMaskDataType.Date
        Me.mskInicioPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskInicioPeriodo.HelpButton = True
        Me.mskInicioPeriodo.KeyPreview = True
        Me.mskInicioPeriodo.Location = New System.Drawing.Point(64, 120)
        Me.mskInicioPeriodo.Mask = "DD/MM/YYYY"
        Me.mskInicioPeriodo.Name = "mskInicioPeriodo"
        Me.mskInicioPeriodo.Size = New System.Drawing.Size(179, 20)
        Me.mskInicioPeriodo.TabIndex = 4
        Me.mskInicioPeriodo.Version = SUControls.SUMaskButton.DropDownCalendar
        '
        'mskFaixaTempo
        '
        Me.mskFaixaTempo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskFaixaTempo.Caption = "Faixa de Tempo:"
        Me.mskFaixaTempo.ConsiderNullAsZero = False
        Me.mskFaixaTempo.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskFaixaTempo.DescriptionLength = 20
        Me.mskFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFaixaTempo.HelpButton = True
        Me.mskFaixaTempo.KeyPreview = True
        Me.mskFaixaTempo.Location = New System.Drawing.Point(72, 96)
        Me.mskFaixaTempo.Mask = "###0"
        Me.mskFaixaTempo.Name = "mskFaixaTempo"
        Me.mskFaixaTempo.Size = New System.Drawing.Size(369, 20)
        Me.mskFaixaTempo.TabIndex = 3
        '
        'trgParcelaPecunia
        '
        Me.trgParcelaPecunia.AutoRedraw = True
        Me.trgParcelaPecunia.FillStyle = VBLibrary.VBRUN.FillStyleConstants.Solid
        Me.trgParcelaPecunia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgParcelaPecunia.KeyPreview = True
        sugrdParcelaPecuniaColumn1.Editable = True
        sugrdParcelaPecuniaColumn1.Mask = "&&&&&"
        sugrdParcelaPecuniaColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        sugrdParcelaPecuniaColumn1.VListStyle = 0
        sugrdParcelaPecuniaColumn1.ZeroIsValid = False
        sugrdParcelaPecuniaColumn2.Editable = True
        sugrdParcelaPecuniaColumn2.Mask = "&&&&&"
        sugrdParcelaPecuniaColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        sugrdParcelaPecuniaColumn2.VListStyle = 0
        sugrdParcelaPecuniaColumn2.ZeroIsValid = False
        sugrdParcelaPecuniaLayout.Columns.Add(sugrdParcelaPecuniaColumn1)
        sugrdParcelaPecuniaLayout.Columns.Add(sugrdParcelaPecuniaColumn2)
        Me.trgParcelaPecunia.Layouts.Add(sugrdParcelaPecuniaLayout)
        Me.trgParcelaPecunia.Location = New System.Drawing.Point(8, 176)
        Me.trgParcelaPecunia.Name = "trgParcelaPecunia"
        Me.trgParcelaPecunia.Size = New System.Drawing.Size(665, 214)
        Me.trgParcelaPecunia.TabIndex = 6
        Me.trgParcelaPecunia.UserLayout = False
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(343, 73)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.Graphical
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
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(262, 73)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskSqContrato.Size = New System.Drawing.Size(75, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(112, 47)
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
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(104, 72)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "I"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Imprime"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(682, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'msknrInscricao
        '
        Me.msknrInscricao.Caption = "Inscrição:"
        Me.msknrInscricao.ConsiderNullAsZero = False
        Me.msknrInscricao.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrInscricao.Enabled = False
        Me.msknrInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrInscricao.HelpContextID = 139550
        Me.msknrInscricao.KeyPreview = True
        Me.msknrInscricao.Location = New System.Drawing.Point(358, 667)
        Me.msknrInscricao.Mask = "0"
        Me.msknrInscricao.Name = "msknrInscricao"
        Me.msknrInscricao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrInscricao.Size = New System.Drawing.Size(180, 20)
        Me.msknrInscricao.TabIndex = 10
        '
        'LabelPessoa3
        '
        Me.LabelPessoa3.AutoSize = True
        Me.LabelPessoa3.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa3.Location = New System.Drawing.Point(112, 49)
        Me.LabelPessoa3.Name = "LabelPessoa3"
        Me.LabelPessoa3.Size = New System.Drawing.Size(0, 13)
        Me.LabelPessoa3.TabIndex = 8
        Me.LabelPessoa3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmMovimentoParcelasPecunia
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(682, 400)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskInicioConcessao)
        Me.Controls.Add(Me.mskInicioPeriodo)
        Me.Controls.Add(Me.mskFaixaTempo)
        Me.Controls.Add(Me.trgParcelaPecunia)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.msknrInscricao)
        Me.Controls.Add(Me.LabelPessoa3)
        Me.HelpContextID = 827000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(245, 137)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMovimentoParcelasPecunia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuTempoServico2T"
        Me.Text = "Parcelas de Pecúnia de Licença Prêmio"
        CType(Me.mskInicioConcessao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskInicioPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskFaixaTempo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgParcelaPecunia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrInscricao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskInicioConcessao As SUControls.SUMask
    Public WithEvents mskInicioPeriodo As SUControls.SUMask
    Public WithEvents mskFaixaTempo As SUControls.SUMask
    Public WithEvents trgParcelaPecunia As SUControls.SUGrid
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents msknrInscricao As SUControls.SUMask
    Public WithEvents LabelPessoa3 As SUControls.SULabel
End Class
