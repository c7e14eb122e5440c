<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrizacaoIntegracao
    Inherits frmBase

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
        Me.ocxFrame3 = New SUControls.SUFrame()
        Me.chkCargaInicialAtualizada = New SUControls.SUCheckBox()
        Me.mskResponsavelMentorWeb = New SUControls.SUMask()
        Me.mskDtUltimaAtualizacao = New SUControls.SUMask()
        Me.mskDtCorte = New SUControls.SUMask()
        Me.mskDtReferencia = New SUControls.SUMask()
        Me.ocxFrame2 = New SUControls.SUFrame()
        Me.mskDtDesligamento = New SUControls.SUMask()
        Me.mskDtAlteracao = New SUControls.SUMask()
        Me.mskDtGeraAdmissao = New SUControls.SUMask()
        Me.mskDtGeraDado = New SUControls.SUMask()
        Me.mskResponsavelTorravo = New SUControls.SUMask()
        Me.mskMaisVinculo = New SUControls.SUMask()
        Me.mskUmVinculo = New SUControls.SUMask()
        Me.ocxFrame1 = New SUControls.SUFrame()
        Me.mskDtCargaInicial = New SUControls.SUMask()
        Me.chkCargaInicial = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.ocxFrame3.SuspendLayout()
        CType(Me.mskResponsavelMentorWeb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtUltimaAtualizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtCorte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxFrame2.SuspendLayout()
        CType(Me.mskDtDesligamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAlteracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtGeraAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtGeraDado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskResponsavelTorravo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMaisVinculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskUmVinculo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ocxFrame1.SuspendLayout()
        CType(Me.mskDtCargaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ocxFrame3
        '
        Me.ocxFrame3.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrame3.Controls.Add(Me.chkCargaInicialAtualizada)
        Me.ocxFrame3.Controls.Add(Me.mskResponsavelMentorWeb)
        Me.ocxFrame3.Controls.Add(Me.mskDtUltimaAtualizacao)
        Me.ocxFrame3.Controls.Add(Me.mskDtCorte)
        Me.ocxFrame3.Controls.Add(Me.mskDtReferencia)
        Me.ocxFrame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFrame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrame3.Location = New System.Drawing.Point(4, 296)
        Me.ocxFrame3.Name = "ocxFrame3"
        Me.ocxFrame3.Size = New System.Drawing.Size(673, 143)
        Me.ocxFrame3.TabIndex = 11
        Me.ocxFrame3.TabStop = False
        Me.ocxFrame3.Text = "Parâmetros do EDUSOFT"
        '
        'chkCargaInicialAtualizada
        '
        Me.chkCargaInicialAtualizada.BackColor = System.Drawing.SystemColors.Control
        Me.chkCargaInicialAtualizada.Enabled = False
        Me.chkCargaInicialAtualizada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCargaInicialAtualizada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCargaInicialAtualizada.Location = New System.Drawing.Point(302, 112)
        Me.chkCargaInicialAtualizada.Name = "chkCargaInicialAtualizada"
        Me.chkCargaInicialAtualizada.Size = New System.Drawing.Size(159, 18)
        Me.chkCargaInicialAtualizada.TabIndex = 16
        Me.chkCargaInicialAtualizada.Text = "Carga Inicial &Atualizada"
        Me.chkCargaInicialAtualizada.UseVisualStyleBackColor = False
        '
        'mskResponsavelMentorWeb
        '
        Me.mskResponsavelMentorWeb.Caption = "Responsável:"
        Me.mskResponsavelMentorWeb.ConsiderNullAsZero = False
        Me.mskResponsavelMentorWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskResponsavelMentorWeb.KeyPreview = True
        Me.mskResponsavelMentorWeb.Location = New System.Drawing.Point(226, 84)
        Me.mskResponsavelMentorWeb.MaxLength = 40
        Me.mskResponsavelMentorWeb.Name = "mskResponsavelMentorWeb"
        Me.mskResponsavelMentorWeb.Size = New System.Drawing.Size(397, 20)
        Me.mskResponsavelMentorWeb.TabIndex = 15
        '
        'mskDtUltimaAtualizacao
        '
        Me.mskDtUltimaAtualizacao.Caption = "Data da última atualização:"
        Me.mskDtUltimaAtualizacao.ConsiderNullAsZero = False
        Me.mskDtUltimaAtualizacao.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDtUltimaAtualizacao.Enabled = False
        Me.mskDtUltimaAtualizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtUltimaAtualizacao.KeyPreview = True
        Me.mskDtUltimaAtualizacao.Location = New System.Drawing.Point(166, 56)
        Me.mskDtUltimaAtualizacao.Mask = "DD/MM/YYYY"
        Me.mskDtUltimaAtualizacao.Name = "mskDtUltimaAtualizacao"
        Me.mskDtUltimaAtualizacao.Size = New System.Drawing.Size(249, 21)
        Me.mskDtUltimaAtualizacao.TabIndex = 14
        '
        'mskDtCorte
        '
        Me.mskDtCorte.Caption = "Data de corte:"
        Me.mskDtCorte.ConsiderNullAsZero = False
        Me.mskDtCorte.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDtCorte.Enabled = False
        Me.mskDtCorte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCorte.KeyPreview = True
        Me.mskDtCorte.Location = New System.Drawing.Point(226, 32)
        Me.mskDtCorte.Mask = "DD/MM/YYYY"
        Me.mskDtCorte.Name = "mskDtCorte"
        Me.mskDtCorte.Size = New System.Drawing.Size(189, 20)
        Me.mskDtCorte.TabIndex = 13
        '
        'mskDtReferencia
        '
        Me.mskDtReferencia.Caption = "Mês/ano de referência:"
        Me.mskDtReferencia.ConsiderNullAsZero = False
        Me.mskDtReferencia.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDtReferencia.Enabled = False
        Me.mskDtReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtReferencia.KeyPreview = True
        Me.mskDtReferencia.Location = New System.Drawing.Point(302, 144)
        Me.mskDtReferencia.Mask = "MM/YYYY"
        Me.mskDtReferencia.Name = "mskDtReferencia"
        Me.mskDtReferencia.Size = New System.Drawing.Size(193, 20)
        Me.mskDtReferencia.TabIndex = 12
        '
        'ocxFrame2
        '
        Me.ocxFrame2.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrame2.Controls.Add(Me.mskDtDesligamento)
        Me.ocxFrame2.Controls.Add(Me.mskDtAlteracao)
        Me.ocxFrame2.Controls.Add(Me.mskDtGeraAdmissao)
        Me.ocxFrame2.Controls.Add(Me.mskDtGeraDado)
        Me.ocxFrame2.Controls.Add(Me.mskResponsavelTorravo)
        Me.ocxFrame2.Controls.Add(Me.mskMaisVinculo)
        Me.ocxFrame2.Controls.Add(Me.mskUmVinculo)
        Me.ocxFrame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFrame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrame2.Location = New System.Drawing.Point(4, 98)
        Me.ocxFrame2.Name = "ocxFrame2"
        Me.ocxFrame2.Size = New System.Drawing.Size(673, 193)
        Me.ocxFrame2.TabIndex = 3
        Me.ocxFrame2.TabStop = False
        Me.ocxFrame2.Text = "Parâmetros do TORRAVO - GP"
        '
        'mskDtDesligamento
        '
        Me.mskDtDesligamento.Caption = "Data da última geração de desligamentos:"
        Me.mskDtDesligamento.ConsiderNullAsZero = False
        Me.mskDtDesligamento.Enabled = False
        Me.mskDtDesligamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDesligamento.KeyPreview = True
        Me.mskDtDesligamento.Location = New System.Drawing.Point(94, 160)
        Me.mskDtDesligamento.MaxLength = 32767
        Me.mskDtDesligamento.Name = "mskDtDesligamento"
        Me.mskDtDesligamento.Size = New System.Drawing.Size(325, 20)
        Me.mskDtDesligamento.TabIndex = 10
        '
        'mskDtAlteracao
        '
        Me.mskDtAlteracao.Caption = "Data da última geração de alterações cadastrais:"
        Me.mskDtAlteracao.ConsiderNullAsZero = False
        Me.mskDtAlteracao.Enabled = False
        Me.mskDtAlteracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAlteracao.KeyPreview = True
        Me.mskDtAlteracao.Location = New System.Drawing.Point(62, 136)
        Me.mskDtAlteracao.MaxLength = 32767
        Me.mskDtAlteracao.Name = "mskDtAlteracao"
        Me.mskDtAlteracao.Size = New System.Drawing.Size(357, 20)
        Me.mskDtAlteracao.TabIndex = 9
        '
        'mskDtGeraAdmissao
        '
        Me.mskDtGeraAdmissao.Caption = "Data da última geração de novas admissões:"
        Me.mskDtGeraAdmissao.ConsiderNullAsZero = False
        Me.mskDtGeraAdmissao.Enabled = False
        Me.mskDtGeraAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtGeraAdmissao.KeyPreview = True
        Me.mskDtGeraAdmissao.Location = New System.Drawing.Point(82, 112)
        Me.mskDtGeraAdmissao.MaxLength = 32767
        Me.mskDtGeraAdmissao.Name = "mskDtGeraAdmissao"
        Me.mskDtGeraAdmissao.Size = New System.Drawing.Size(337, 20)
        Me.mskDtGeraAdmissao.TabIndex = 8
        '
        'mskDtGeraDado
        '
        Me.mskDtGeraDado.Caption = "Data da última geração de dados:"
        Me.mskDtGeraDado.ConsiderNullAsZero = False
        Me.mskDtGeraDado.Enabled = False
        Me.mskDtGeraDado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtGeraDado.KeyPreview = True
        Me.mskDtGeraDado.Location = New System.Drawing.Point(134, 88)
        Me.mskDtGeraDado.MaxLength = 32767
        Me.mskDtGeraDado.Name = "mskDtGeraDado"
        Me.mskDtGeraDado.Size = New System.Drawing.Size(285, 20)
        Me.mskDtGeraDado.TabIndex = 7
        '
        'mskResponsavelTorravo
        '
        Me.mskResponsavelTorravo.Caption = "Responsável:"
        Me.mskResponsavelTorravo.ConsiderNullAsZero = False
        Me.mskResponsavelTorravo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskResponsavelTorravo.KeyPreview = True
        Me.mskResponsavelTorravo.Location = New System.Drawing.Point(226, 64)
        Me.mskResponsavelTorravo.MaxLength = 40
        Me.mskResponsavelTorravo.Name = "mskResponsavelTorravo"
        Me.mskResponsavelTorravo.Size = New System.Drawing.Size(401, 20)
        Me.mskResponsavelTorravo.TabIndex = 6
        '
        'mskMaisVinculo
        '
        Me.mskMaisVinculo.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.mskMaisVinculo.Caption = "Limite de Horas Aula para mais de um Vínculo Empregatício:"
        Me.mskMaisVinculo.ConsiderNullAsZero = False
        Me.mskMaisVinculo.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskMaisVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMaisVinculo.KeyPreview = True
        Me.mskMaisVinculo.Location = New System.Drawing.Point(6, 40)
        Me.mskMaisVinculo.Mask = "###"
        Me.mskMaisVinculo.Name = "mskMaisVinculo"
        Me.mskMaisVinculo.Size = New System.Drawing.Size(413, 20)
        Me.mskMaisVinculo.TabIndex = 5
        '
        'mskUmVinculo
        '
        Me.mskUmVinculo.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.mskUmVinculo.Caption = "Limite de Horas Aula para um Vínculo Empregatício:"
        Me.mskUmVinculo.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskUmVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUmVinculo.KeyPreview = True
        Me.mskUmVinculo.Location = New System.Drawing.Point(46, 16)
        Me.mskUmVinculo.Mask = "###"
        Me.mskUmVinculo.Name = "mskUmVinculo"
        Me.mskUmVinculo.Size = New System.Drawing.Size(373, 20)
        Me.mskUmVinculo.TabIndex = 4
        '
        'ocxFrame1
        '
        Me.ocxFrame1.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrame1.Controls.Add(Me.mskDtCargaInicial)
        Me.ocxFrame1.Controls.Add(Me.chkCargaInicial)
        Me.ocxFrame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFrame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrame1.Location = New System.Drawing.Point(4, 44)
        Me.ocxFrame1.Name = "ocxFrame1"
        Me.ocxFrame1.Size = New System.Drawing.Size(673, 49)
        Me.ocxFrame1.TabIndex = 0
        Me.ocxFrame1.TabStop = False
        Me.ocxFrame1.Text = "Carga inicial de dados"
        '
        'mskDtCargaInicial
        '
        Me.mskDtCargaInicial.Caption = "Data:"
        Me.mskDtCargaInicial.ConsiderNullAsZero = False
        Me.mskDtCargaInicial.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDtCargaInicial.Enabled = False
        Me.mskDtCargaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCargaInicial.KeyPreview = True
        Me.mskDtCargaInicial.Location = New System.Drawing.Point(408, 20)
        Me.mskDtCargaInicial.Mask = "DD/MM/YYYY"
        Me.mskDtCargaInicial.Name = "mskDtCargaInicial"
        Me.mskDtCargaInicial.Size = New System.Drawing.Size(129, 20)
        Me.mskDtCargaInicial.TabIndex = 2
        '
        'chkCargaInicial
        '
        Me.chkCargaInicial.BackColor = System.Drawing.SystemColors.Control
        Me.chkCargaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCargaInicial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCargaInicial.Location = New System.Drawing.Point(32, 24)
        Me.chkCargaInicial.Name = "chkCargaInicial"
        Me.chkCargaInicial.Size = New System.Drawing.Size(103, 18)
        Me.chkCargaInicial.TabIndex = 1
        Me.chkCargaInicial.Text = "Carga &Inicial"
        Me.chkCargaInicial.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(684, 39)
        Me.sbbButtonBar.TabIndex = 17
        '
        'frmParametrizacaoIntegracao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(684, 445)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.ocxFrame3)
        Me.Controls.Add(Me.ocxFrame2)
        Me.Controls.Add(Me.ocxFrame1)
        Me.HelpContextID = 842000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(201, 95)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmParametrizacaoIntegracao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parâmetros de Integração"
        Me.ocxFrame3.ResumeLayout(False)
        CType(Me.mskResponsavelMentorWeb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtUltimaAtualizacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtCorte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxFrame2.ResumeLayout(False)
        CType(Me.mskDtDesligamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAlteracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtGeraAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtGeraDado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskResponsavelTorravo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMaisVinculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskUmVinculo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ocxFrame1.ResumeLayout(False)
        CType(Me.mskDtCargaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ocxFrame3 As SUControls.SUFrame
    Public WithEvents chkCargaInicialAtualizada As SUControls.SUCheckBox
    Public WithEvents mskResponsavelMentorWeb As SUControls.SUMask
    Public WithEvents mskDtUltimaAtualizacao As SUControls.SUMask
    Public WithEvents mskDtCorte As SUControls.SUMask
    Public WithEvents mskDtReferencia As SUControls.SUMask
    Public WithEvents ocxFrame2 As SUControls.SUFrame
    Public WithEvents mskDtDesligamento As SUControls.SUMask
    Public WithEvents mskDtAlteracao As SUControls.SUMask
    Public WithEvents mskDtGeraAdmissao As SUControls.SUMask
    Public WithEvents mskDtGeraDado As SUControls.SUMask
    Public WithEvents mskResponsavelTorravo As SUControls.SUMask
    Public WithEvents mskMaisVinculo As SUControls.SUMask
    Public WithEvents mskUmVinculo As SUControls.SUMask
    Public WithEvents ocxFrame1 As SUControls.SUFrame
    Public WithEvents mskDtCargaInicial As SUControls.SUMask
    Public WithEvents chkCargaInicial As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
