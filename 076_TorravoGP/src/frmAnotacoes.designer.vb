<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnotacoes
    Inherits Torravo.GP.frmBase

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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnotacoes))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.ChkImprimiFormatador = New SUControls.SUCheckBox()
        Me.mskCdSequencia = New SUControls.SUMask()
        Me.cmdUltimoHistorico = New SUControls.SUFocusButton()
        Me.cmdPrimeiroHistorico = New SUControls.SUFocusButton()
        Me.cmdHistoricoAnterior = New SUControls.SUFocusButton()
        Me.cmdProximoHistorico = New SUControls.SUFocusButton()
        Me.txtAnotacoes = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.LabelMatricula0 = New SUControls.SULabel()
        Me.LabelPessoa0 = New SUControls.SULabel()
        CType(Me.mskCdSequencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAnotacoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.HelpContextID = 99290
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(326, 64)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = CType(VBLibrary.VBRUN.ButtonConstants.vbFlat, VBLibrary.VBRUN.ButtonConstants)
        Me.CmdBotaoConsultaEspecifica.TabIndex = 17
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'ChkImprimiFormatador
        '
        Me.ChkImprimiFormatador.BackColor = System.Drawing.SystemColors.Control
        Me.ChkImprimiFormatador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkImprimiFormatador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkImprimiFormatador.HelpContextID = 20740
        Me.ChkImprimiFormatador.Location = New System.Drawing.Point(329, 92)
        Me.ChkImprimiFormatador.Name = "ChkImprimiFormatador"
        Me.ChkImprimiFormatador.Size = New System.Drawing.Size(275, 18)
        Me.ChkImprimiFormatador.TabIndex = 4
        Me.ChkImprimiFormatador.Text = "&Permitir Impressão no Formatador de Documentos"
        Me.ChkImprimiFormatador.UseVisualStyleBackColor = False
        '
        'mskCdSequencia
        '
        Me.mskCdSequencia.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskCdSequencia.Caption = "Sequência:"
        Me.mskCdSequencia.ConsiderNullAsZero = False
        Me.mskCdSequencia.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskCdSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdSequencia.HelpButton = True
        Me.mskCdSequencia.HelpContextID = 20697
        Me.mskCdSequencia.KeyPreview = True
        Me.mskCdSequencia.Location = New System.Drawing.Point(67, 88)
        Me.mskCdSequencia.Mask = "###0"
        Me.mskCdSequencia.Name = "mskCdSequencia"
        Me.mskCdSequencia.Scrollbars = SUControls.SUMaskScrollbars.ssNone
        Me.mskCdSequencia.Size = New System.Drawing.Size(120, 20)
        Me.mskCdSequencia.TabIndex = 3
        '
        'cmdUltimoHistorico
        '
        Me.cmdUltimoHistorico.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoHistorico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoHistorico.HelpContextID = 20730
        Me.cmdUltimoHistorico.Image = CType(resources.GetObject("cmdUltimoHistorico.Image"), System.Drawing.Image)
        Me.cmdUltimoHistorico.Location = New System.Drawing.Point(238, 88)
        Me.cmdUltimoHistorico.Name = "cmdUltimoHistorico"
        Me.cmdUltimoHistorico.Picture = CType(resources.GetObject("cmdUltimoHistorico.Picture"), System.Drawing.Image)
        Me.cmdUltimoHistorico.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoHistorico.Style = CType(VBLibrary.VBRUN.ButtonConstants.vbFlat, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdUltimoHistorico.TabIndex = 6
        Me.cmdUltimoHistorico.TabStop = False
        Me.cmdUltimoHistorico.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoHistorico.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroHistorico
        '
        Me.cmdPrimeiroHistorico.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroHistorico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroHistorico.HelpContextID = 20720
        Me.cmdPrimeiroHistorico.Image = CType(resources.GetObject("cmdPrimeiroHistorico.Image"), System.Drawing.Image)
        Me.cmdPrimeiroHistorico.Location = New System.Drawing.Point(187, 88)
        Me.cmdPrimeiroHistorico.Name = "cmdPrimeiroHistorico"
        Me.cmdPrimeiroHistorico.Picture = CType(resources.GetObject("cmdPrimeiroHistorico.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroHistorico.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroHistorico.Style = CType(VBLibrary.VBRUN.ButtonConstants.vbFlat, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdPrimeiroHistorico.TabIndex = 7
        Me.cmdPrimeiroHistorico.TabStop = False
        Me.cmdPrimeiroHistorico.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroHistorico.UseVisualStyleBackColor = False
        '
        'cmdHistoricoAnterior
        '
        Me.cmdHistoricoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdHistoricoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdHistoricoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHistoricoAnterior.HelpContextID = 20710
        Me.cmdHistoricoAnterior.Image = CType(resources.GetObject("cmdHistoricoAnterior.Image"), System.Drawing.Image)
        Me.cmdHistoricoAnterior.Location = New System.Drawing.Point(204, 88)
        Me.cmdHistoricoAnterior.Name = "cmdHistoricoAnterior"
        Me.cmdHistoricoAnterior.Picture = CType(resources.GetObject("cmdHistoricoAnterior.Picture"), System.Drawing.Image)
        Me.cmdHistoricoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdHistoricoAnterior.Style = CType(VBLibrary.VBRUN.ButtonConstants.vbFlat, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdHistoricoAnterior.TabIndex = 8
        Me.cmdHistoricoAnterior.TabStop = False
        Me.cmdHistoricoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdHistoricoAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximoHistorico
        '
        Me.cmdProximoHistorico.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoHistorico.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoHistorico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoHistorico.HelpContextID = 20700
        Me.cmdProximoHistorico.Image = CType(resources.GetObject("cmdProximoHistorico.Image"), System.Drawing.Image)
        Me.cmdProximoHistorico.Location = New System.Drawing.Point(221, 88)
        Me.cmdProximoHistorico.Name = "cmdProximoHistorico"
        Me.cmdProximoHistorico.Picture = CType(resources.GetObject("cmdProximoHistorico.Picture"), System.Drawing.Image)
        Me.cmdProximoHistorico.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoHistorico.Style = CType(VBLibrary.VBRUN.ButtonConstants.vbFlat, VBLibrary.VBRUN.ButtonConstants)
        Me.cmdProximoHistorico.TabIndex = 9
        Me.cmdProximoHistorico.TabStop = False
        Me.cmdProximoHistorico.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoHistorico.UseVisualStyleBackColor = False
        '
        'txtAnotacoes
        '
        Me.txtAnotacoes.ConsiderNullAsZero = False
        Me.txtAnotacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAnotacoes.KeyPreview = True
        Me.txtAnotacoes.Location = New System.Drawing.Point(30, 117)
        Me.txtAnotacoes.MaxLength = 32000
        Me.txtAnotacoes.MultiLine = True
        Me.txtAnotacoes.Name = "txtAnotacoes"
        Me.txtAnotacoes.Size = New System.Drawing.Size(597, 131)
        Me.txtAnotacoes.TabIndex = 5
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpContextID = 20060
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(240, 64)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.ssNone
        Me.mskSqContrato.Size = New System.Drawing.Size(78, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 10870
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(83, 40)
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
        Me.txtCdMatricula.HelpContextID = 30010
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(75, 63)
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
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton9.AccessKey = "S"
        SuButtonBarButton9.CausesValidation = False
        SuButtonBarButton9.Picture = CType(resources.GetObject("SuButtonBarButton9.Picture"), System.Drawing.Image)
        SuButtonBarButton9.Text = "Seleciona"
        SuButtonBarButton10.AccessKey = "L"
        SuButtonBarButton10.CausesValidation = False
        SuButtonBarButton10.Default = True
        SuButtonBarButton10.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton10)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(660, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'LabelMatricula0
        '
        Me.LabelMatricula0.AutoSize = True
        Me.LabelMatricula0.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula0.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelMatricula0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMatricula0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula0.Location = New System.Drawing.Point(122, 67)
        Me.LabelMatricula0.Name = "LabelMatricula0"
        Me.LabelMatricula0.Size = New System.Drawing.Size(0, 13)
        Me.LabelMatricula0.TabIndex = 13
        Me.LabelMatricula0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelPessoa0
        '
        Me.LabelPessoa0.AutoSize = True
        Me.LabelPessoa0.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa0.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa0.Location = New System.Drawing.Point(122, 43)
        Me.LabelPessoa0.Name = "LabelPessoa0"
        Me.LabelPessoa0.Size = New System.Drawing.Size(0, 13)
        Me.LabelPessoa0.TabIndex = 14
        Me.LabelPessoa0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAnotacoes
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(660, 260)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.ChkImprimiFormatador)
        Me.Controls.Add(Me.mskCdSequencia)
        Me.Controls.Add(Me.cmdUltimoHistorico)
        Me.Controls.Add(Me.cmdPrimeiroHistorico)
        Me.Controls.Add(Me.cmdHistoricoAnterior)
        Me.Controls.Add(Me.cmdProximoHistorico)
        Me.Controls.Add(Me.txtAnotacoes)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.LabelMatricula0)
        Me.Controls.Add(Me.LabelPessoa0)
        Me.HelpContextID = 447000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(148, 250)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAnotacoes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "frmAnotacoes"
        Me.Text = "Anotações da Ficha"
        CType(Me.mskCdSequencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAnotacoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents ChkImprimiFormatador As SUControls.SUCheckBox
    Public WithEvents mskCdSequencia As SUControls.SUMask
    Public WithEvents cmdUltimoHistorico As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroHistorico As SUControls.SUFocusButton
    Public WithEvents cmdHistoricoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoHistorico As SUControls.SUFocusButton
    Public WithEvents txtAnotacoes As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents LabelMatricula0 As SUControls.SULabel
    Public WithEvents LabelPessoa0 As SUControls.SULabel
End Class
