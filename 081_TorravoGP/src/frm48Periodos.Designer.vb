Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frm48Periodos
    Inherits Torravo.GP.frmBase

    'Required by the Windows Form Designer 
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso Not components Is Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor. 
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm48Periodos))
        Me.trgGrade = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.frmIndividual = New SUControls.SUFrame()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.cmdPessoaUltima = New SUControls.SUFocusButton()
        Me.cmdPessoaPrimeira = New SUControls.SUFocusButton()
        Me.cmdPessoaAnterior = New SUControls.SUFocusButton()
        Me.cmdPessoaProxima = New SUControls.SUFocusButton()
        Me.cmdFuncionarioUltimo = New SUControls.SUFocusButton()
        Me.cmdFuncionarioPrimeiro = New SUControls.SUFocusButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.cmdFuncionarioAnterior = New SUControls.SUFocusButton()
        Me.cmdFuncionarioProximo = New SUControls.SUFocusButton()
        Me.mskDataAdmissao = New SUControls.SUMask()
        Me.mskDataNascimento = New SUControls.SUMask()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmIndividual.SuspendLayout()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataNascimento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgGrade
        '
        Me.trgGrade.AutoRedraw = True
        Me.trgGrade.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrade.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.GridRight
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.GridCurrency
        SUGridColumn1.Header = "Valor Pago"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.GridRight
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "###,###,##"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.ZeroIsValid = False
        GridLayout1.Columns.Add(SUGridColumn1)
        Me.trgGrade.Layouts.Add(GridLayout1)
        Me.trgGrade.LineInsertType = SUControls.SUGridLineInsertType.InsertEnd
        Me.trgGrade.Location = New System.Drawing.Point(6, 137)
        Me.trgGrade.Name = "trgGrade"
        Me.trgGrade.RemoveEmptyRowOnExit = True
        Me.trgGrade.Size = New System.Drawing.Size(768, 322)
        Me.trgGrade.TabIndex = 4
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton6.AccessKey = "G"
        SUButtonBarButton6.[Default] = True
        SUButtonBarButton6.Enabled = False
        SUButtonBarButton6.Text = "Grava"
        SUButtonBarButton7.AccessKey = "E"
        SUButtonBarButton7.CausesValidation = False
        SUButtonBarButton7.[Default] = True
        SUButtonBarButton7.Enabled = False
        SUButtonBarButton7.Text = "Exclui"
        SUButtonBarButton8.AccessKey = "I"
        SUButtonBarButton8.CausesValidation = False
        SUButtonBarButton8.[Default] = True
        SUButtonBarButton8.Enabled = False
        SUButtonBarButton8.Text = "Imprime"
        SUButtonBarButton5.AccessKey = "L"
        SUButtonBarButton5.CausesValidation = False
        SUButtonBarButton5.[Default] = True
        SUButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton8)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(780, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'frmIndividual
        '
        Me.frmIndividual.BackColor = System.Drawing.SystemColors.Control
        Me.frmIndividual.Controls.Add(Me.txtCdMatricula)
        Me.frmIndividual.Controls.Add(Me.txtNmFuncionario)
        Me.frmIndividual.Controls.Add(Me.cmdPessoaUltima)
        Me.frmIndividual.Controls.Add(Me.cmdPessoaPrimeira)
        Me.frmIndividual.Controls.Add(Me.cmdPessoaAnterior)
        Me.frmIndividual.Controls.Add(Me.cmdPessoaProxima)
        Me.frmIndividual.Controls.Add(Me.cmdFuncionarioUltimo)
        Me.frmIndividual.Controls.Add(Me.cmdFuncionarioPrimeiro)
        Me.frmIndividual.Controls.Add(Me.mskSqContrato)
        Me.frmIndividual.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.frmIndividual.Controls.Add(Me.cmdFuncionarioAnterior)
        Me.frmIndividual.Controls.Add(Me.cmdFuncionarioProximo)
        Me.frmIndividual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmIndividual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmIndividual.Location = New System.Drawing.Point(13, 41)
        Me.frmIndividual.Name = "frmIndividual"
        Me.frmIndividual.Size = New System.Drawing.Size(624, 57)
        Me.frmIndividual.TabIndex = 0
        Me.frmIndividual.TabStop = False
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtCdMatricula.Caption = "Matrícula/Contrato:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(6, 33)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(203, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(62, 12)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(491, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'cmdPessoaUltima
        '
        Me.cmdPessoaUltima.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaUltima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaUltima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaUltima.Image = CType(resources.GetObject("cmdPessoaUltima.Image"), System.Drawing.Image)
        Me.cmdPessoaUltima.Location = New System.Drawing.Point(597, 12)
        Me.cmdPessoaUltima.Name = "cmdPessoaUltima"
        Me.cmdPessoaUltima.Picture = CType(resources.GetObject("cmdPessoaUltima.Picture"), System.Drawing.Image)
        Me.cmdPessoaUltima.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaUltima.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaUltima.TabIndex = 6
        Me.cmdPessoaUltima.TabStop = False
        Me.cmdPessoaUltima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaUltima.UseVisualStyleBackColor = False
        '
        'cmdPessoaPrimeira
        '
        Me.cmdPessoaPrimeira.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaPrimeira.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaPrimeira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaPrimeira.Image = CType(resources.GetObject("cmdPessoaPrimeira.Image"), System.Drawing.Image)
        Me.cmdPessoaPrimeira.Location = New System.Drawing.Point(555, 12)
        Me.cmdPessoaPrimeira.Name = "cmdPessoaPrimeira"
        Me.cmdPessoaPrimeira.Picture = CType(resources.GetObject("cmdPessoaPrimeira.Picture"), System.Drawing.Image)
        Me.cmdPessoaPrimeira.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaPrimeira.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaPrimeira.TabIndex = 7
        Me.cmdPessoaPrimeira.TabStop = False
        Me.cmdPessoaPrimeira.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaPrimeira.UseVisualStyleBackColor = False
        '
        'cmdPessoaAnterior
        '
        Me.cmdPessoaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaAnterior.Image = CType(resources.GetObject("cmdPessoaAnterior.Image"), System.Drawing.Image)
        Me.cmdPessoaAnterior.Location = New System.Drawing.Point(567, 12)
        Me.cmdPessoaAnterior.Name = "cmdPessoaAnterior"
        Me.cmdPessoaAnterior.Picture = CType(resources.GetObject("cmdPessoaAnterior.Picture"), System.Drawing.Image)
        Me.cmdPessoaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaAnterior.TabIndex = 8
        Me.cmdPessoaAnterior.TabStop = False
        Me.cmdPessoaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPessoaProxima
        '
        Me.cmdPessoaProxima.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaProxima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaProxima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaProxima.Image = CType(resources.GetObject("cmdPessoaProxima.Image"), System.Drawing.Image)
        Me.cmdPessoaProxima.Location = New System.Drawing.Point(583, 12)
        Me.cmdPessoaProxima.Name = "cmdPessoaProxima"
        Me.cmdPessoaProxima.Picture = CType(resources.GetObject("cmdPessoaProxima.Picture"), System.Drawing.Image)
        Me.cmdPessoaProxima.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaProxima.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaProxima.TabIndex = 9
        Me.cmdPessoaProxima.TabStop = False
        Me.cmdPessoaProxima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaProxima.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioUltimo
        '
        Me.cmdFuncionarioUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioUltimo.Image = CType(resources.GetObject("cmdFuncionarioUltimo.Image"), System.Drawing.Image)
        Me.cmdFuncionarioUltimo.Location = New System.Drawing.Point(252, 33)
        Me.cmdFuncionarioUltimo.Name = "cmdFuncionarioUltimo"
        Me.cmdFuncionarioUltimo.Picture = CType(resources.GetObject("cmdFuncionarioUltimo.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioUltimo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioUltimo.TabIndex = 10
        Me.cmdFuncionarioUltimo.TabStop = False
        Me.cmdFuncionarioUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioUltimo.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioPrimeiro
        '
        Me.cmdFuncionarioPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioPrimeiro.Image = CType(resources.GetObject("cmdFuncionarioPrimeiro.Image"), System.Drawing.Image)
        Me.cmdFuncionarioPrimeiro.Location = New System.Drawing.Point(209, 33)
        Me.cmdFuncionarioPrimeiro.Name = "cmdFuncionarioPrimeiro"
        Me.cmdFuncionarioPrimeiro.Picture = CType(resources.GetObject("cmdFuncionarioPrimeiro.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioPrimeiro.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioPrimeiro.TabIndex = 11
        Me.cmdFuncionarioPrimeiro.TabStop = False
        Me.cmdFuncionarioPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioPrimeiro.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Integer
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpButton = True
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(284, 33)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Required = True
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskSqContrato.Size = New System.Drawing.Size(45, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(330, 33)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 12
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioAnterior
        '
        Me.cmdFuncionarioAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioAnterior.Image = CType(resources.GetObject("cmdFuncionarioAnterior.Image"), System.Drawing.Image)
        Me.cmdFuncionarioAnterior.Location = New System.Drawing.Point(222, 33)
        Me.cmdFuncionarioAnterior.Name = "cmdFuncionarioAnterior"
        Me.cmdFuncionarioAnterior.Picture = CType(resources.GetObject("cmdFuncionarioAnterior.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioAnterior.TabIndex = 15
        Me.cmdFuncionarioAnterior.TabStop = False
        Me.cmdFuncionarioAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioAnterior.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioProximo
        '
        Me.cmdFuncionarioProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioProximo.Image = CType(resources.GetObject("cmdFuncionarioProximo.Image"), System.Drawing.Image)
        Me.cmdFuncionarioProximo.Location = New System.Drawing.Point(238, 33)
        Me.cmdFuncionarioProximo.Name = "cmdFuncionarioProximo"
        Me.cmdFuncionarioProximo.Picture = CType(resources.GetObject("cmdFuncionarioProximo.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioProximo.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioProximo.TabIndex = 16
        Me.cmdFuncionarioProximo.TabStop = False
        Me.cmdFuncionarioProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioProximo.UseVisualStyleBackColor = False
        '
        'mskDataAdmissao
        '
        Me.mskDataAdmissao.Caption = "Data de Admissão:"
        Me.mskDataAdmissao.ConsiderNullAsZero = False
        Me.mskDataAdmissao.DataType = SUControls.SUMaskDataType.Data
        Me.mskDataAdmissao.Enabled = False
        Me.mskDataAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataAdmissao.KeyPreview = True
        Me.mskDataAdmissao.Location = New System.Drawing.Point(10, 110)
        Me.mskDataAdmissao.Mask = "DD/MM/YYYY"
        Me.mskDataAdmissao.Name = "mskDataAdmissao"
        Me.mskDataAdmissao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDataAdmissao.Size = New System.Drawing.Size(183, 21)
        Me.mskDataAdmissao.TabIndex = 13
        '
        'mskDataNascimento
        '
        Me.mskDataNascimento.Caption = "Data de Nascimento:"
        Me.mskDataNascimento.ConsiderNullAsZero = False
        Me.mskDataNascimento.DataType = SUControls.SUMaskDataType.Data
        Me.mskDataNascimento.Enabled = False
        Me.mskDataNascimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataNascimento.KeyPreview = True
        Me.mskDataNascimento.Location = New System.Drawing.Point(201, 111)
        Me.mskDataNascimento.Mask = "DD/MM/YYYY"
        Me.mskDataNascimento.Name = "mskDataNascimento"
        Me.mskDataNascimento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDataNascimento.Size = New System.Drawing.Size(191, 20)
        Me.mskDataNascimento.TabIndex = 14
        '
        'frm48Periodos
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(780, 465)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgGrade)
        Me.Controls.Add(Me.frmIndividual)
        Me.Controls.Add(Me.mskDataAdmissao)
        Me.Controls.Add(Me.mskDataNascimento)
        Me.HelpContextID = 796000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(283, 131)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frm48Periodos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuEspE48"
        Me.Text = "Período do Prêmio Assiduidade"
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmIndividual.ResumeLayout(False)
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataNascimento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents trgGrade As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents frmIndividual As SUControls.SUFrame
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents cmdPessoaUltima As SUControls.SUFocusButton
    Public WithEvents cmdPessoaPrimeira As SUControls.SUFocusButton
    Public WithEvents cmdPessoaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPessoaProxima As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioUltimo As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioPrimeiro As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioAnterior As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioProximo As SUControls.SUFocusButton
    Public WithEvents mskDataAdmissao As SUControls.SUMask
    Public WithEvents mskDataNascimento As SUControls.SUMask
End Class
