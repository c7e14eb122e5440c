<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeracaoLC
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeracaoLC))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.cbGeraDispensaSemContrato = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.mskCodigoUgTceGeracao = New System.Windows.Forms.MaskedTextBox()
        Me.gerandoArquivo = New System.Windows.Forms.Label()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.cmdGerarArquivos = New System.Windows.Forms.Button()
        Me.btnFiltrar = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.mskDtFinal = New System.Windows.Forms.MaskedTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.mskDtInicial = New System.Windows.Forms.MaskedTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblBimestes = New System.Windows.Forms.Label()
        Me.panBimestres = New System.Windows.Forms.Panel()
        Me.optBimestre6 = New System.Windows.Forms.RadioButton()
        Me.optBimestre5 = New System.Windows.Forms.RadioButton()
        Me.optBimestre4 = New System.Windows.Forms.RadioButton()
        Me.optBimestre3 = New System.Windows.Forms.RadioButton()
        Me.optBimestre2 = New System.Windows.Forms.RadioButton()
        Me.optBimestre1 = New System.Windows.Forms.RadioButton()
        Me.lblDescUG = New System.Windows.Forms.Label()
        Me.mskUnidadeGestora = New System.Windows.Forms.MaskedTextBox()
        Me.lblUnidadeGestora = New System.Windows.Forms.Label()
        Me.lblExercicio = New System.Windows.Forms.Label()
        Me.mskExercicio = New System.Windows.Forms.MaskedTextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnLimpar = New System.Windows.Forms.Button()
        Me.chkMarcaTodosModalidade = New System.Windows.Forms.CheckBox()
        Me.chkMarcaTodosArquivos = New System.Windows.Forms.CheckBox()
        Me.lstArquivos = New System.Windows.Forms.CheckedListBox()
        Me.lstModalidades = New System.Windows.Forms.CheckedListBox()
        Me.btnCaminhoGeracao = New System.Windows.Forms.Button()
        Me.txtCaminho = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.mskCodigoUgTceTransmissao = New System.Windows.Forms.MaskedTextBox()
        Me.enviandoArquivo = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.mskCompetenciaAlterar = New System.Windows.Forms.MaskedTextBox()
        Me.chkControleInterno = New System.Windows.Forms.CheckBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.btnTransmitirArquivos = New System.Windows.Forms.Button()
        Me.bntMudarCompetencia = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.panBimestresTransmissao = New System.Windows.Forms.Panel()
        Me.bimestre6 = New System.Windows.Forms.RadioButton()
        Me.bimestre5 = New System.Windows.Forms.RadioButton()
        Me.bimestre4 = New System.Windows.Forms.RadioButton()
        Me.bimestre3 = New System.Windows.Forms.RadioButton()
        Me.bimestre2 = New System.Windows.Forms.RadioButton()
        Me.bimestre1 = New System.Windows.Forms.RadioButton()
        Me.btnFiltrarTransmissao = New System.Windows.Forms.Button()
        Me.lblDescUGTransmissao = New System.Windows.Forms.Label()
        Me.mskUnidadeGestoraTransmissao = New System.Windows.Forms.MaskedTextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.mskExercicioTransmissao = New System.Windows.Forms.MaskedTextBox()
        Me.panResultadoTransmissao = New System.Windows.Forms.Panel()
        Me.lstResultado = New System.Windows.Forms.ListView()
        Me.idStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.dsOperacao = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.nmWebServices = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.nrBloco = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.idRetorno = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.nomeArquivoXml = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.imgStatus = New System.Windows.Forms.ImageList(Me.components)
        Me.btnCaminhoTransmissao = New System.Windows.Forms.Button()
        Me.txtCaminhoTrasmissao = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkMarcarTodosTransmissao = New System.Windows.Forms.CheckBox()
        Me.btnCancelarToken = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btnLimpaTrasmissao = New System.Windows.Forms.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.lstArquivoTransmissao = New System.Windows.Forms.CheckedListBox()
        Me.fbdCaminho = New System.Windows.Forms.FolderBrowserDialog()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.panBimestres.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panBimestresTransmissao.SuspendLayout()
        Me.panResultadoTransmissao.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(932, 594)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage1.Controls.Add(Me.cbGeraDispensaSemContrato)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.mskCodigoUgTceGeracao)
        Me.TabPage1.Controls.Add(Me.gerandoArquivo)
        Me.TabPage1.Controls.Add(Me.ProgressBar2)
        Me.TabPage1.Controls.Add(Me.cmdGerarArquivos)
        Me.TabPage1.Controls.Add(Me.btnFiltrar)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.lblBimestes)
        Me.TabPage1.Controls.Add(Me.panBimestres)
        Me.TabPage1.Controls.Add(Me.lblDescUG)
        Me.TabPage1.Controls.Add(Me.mskUnidadeGestora)
        Me.TabPage1.Controls.Add(Me.lblUnidadeGestora)
        Me.TabPage1.Controls.Add(Me.lblExercicio)
        Me.TabPage1.Controls.Add(Me.mskExercicio)
        Me.TabPage1.Controls.Add(Me.Panel2)
        Me.TabPage1.Controls.Add(Me.chkMarcaTodosModalidade)
        Me.TabPage1.Controls.Add(Me.chkMarcaTodosArquivos)
        Me.TabPage1.Controls.Add(Me.lstArquivos)
        Me.TabPage1.Controls.Add(Me.lstModalidades)
        Me.TabPage1.Controls.Add(Me.btnCaminhoGeracao)
        Me.TabPage1.Controls.Add(Me.txtCaminho)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(924, 568)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Geração"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'cbGeraDispensaSemContrato
        '
        Me.cbGeraDispensaSemContrato.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGeraDispensaSemContrato.FormattingEnabled = True
        Me.cbGeraDispensaSemContrato.Items.AddRange(New Object() {"Não", "Sim"})
        Me.cbGeraDispensaSemContrato.Location = New System.Drawing.Point(864, 127)
        Me.cbGeraDispensaSemContrato.Name = "cbGeraDispensaSemContrato"
        Me.cbGeraDispensaSemContrato.Size = New System.Drawing.Size(52, 21)
        Me.cbGeraDispensaSemContrato.TabIndex = 53
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(518, 131)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(327, 13)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = "Gerar Dispensas de Licitação por Valor que não possuam Contrato?"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(727, 47)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(116, 13)
        Me.Label13.TabIndex = 52
        Me.Label13.Text = "Código da UG do TCE:"
        '
        'mskCodigoUgTceGeracao
        '
        Me.mskCodigoUgTceGeracao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskCodigoUgTceGeracao.Enabled = False
        Me.mskCodigoUgTceGeracao.Location = New System.Drawing.Point(847, 45)
        Me.mskCodigoUgTceGeracao.Name = "mskCodigoUgTceGeracao"
        Me.mskCodigoUgTceGeracao.Size = New System.Drawing.Size(68, 20)
        Me.mskCodigoUgTceGeracao.TabIndex = 51
        '
        'gerandoArquivo
        '
        Me.gerandoArquivo.AutoSize = True
        Me.gerandoArquivo.Location = New System.Drawing.Point(4, 515)
        Me.gerandoArquivo.Name = "gerandoArquivo"
        Me.gerandoArquivo.Size = New System.Drawing.Size(82, 13)
        Me.gerandoArquivo.TabIndex = 22
        Me.gerandoArquivo.Tag = ""
        Me.gerandoArquivo.Text = "gerandoArquivo"
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(6, 532)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(911, 23)
        Me.ProgressBar2.TabIndex = 23
        Me.ProgressBar2.Value = 1
        '
        'cmdGerarArquivos
        '
        Me.cmdGerarArquivos.Location = New System.Drawing.Point(394, 495)
        Me.cmdGerarArquivos.Name = "cmdGerarArquivos"
        Me.cmdGerarArquivos.Size = New System.Drawing.Size(116, 25)
        Me.cmdGerarArquivos.TabIndex = 21
        Me.cmdGerarArquivos.Text = "&Gerar Arquivos XML"
        Me.cmdGerarArquivos.UseVisualStyleBackColor = True
        '
        'btnFiltrar
        '
        Me.btnFiltrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFiltrar.ForeColor = System.Drawing.SystemColors.Control
        Me.btnFiltrar.Image = My.Resources.Resources.lookup
        Me.btnFiltrar.Location = New System.Drawing.Point(232, 41)
        Me.btnFiltrar.Name = "btnFiltrar"
        Me.btnFiltrar.Size = New System.Drawing.Size(23, 24)
        Me.btnFiltrar.TabIndex = 4
        Me.btnFiltrar.TabStop = False
        Me.btnFiltrar.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 125)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Período"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.mskDtFinal)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.mskDtInicial)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(11, 141)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(281, 43)
        Me.Panel1.TabIndex = 9
        '
        'mskDtFinal
        '
        Me.mskDtFinal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskDtFinal.Enabled = False
        Me.mskDtFinal.Location = New System.Drawing.Point(206, 11)
        Me.mskDtFinal.Mask = "00/00/0000"
        Me.mskDtFinal.Name = "mskDtFinal"
        Me.mskDtFinal.Size = New System.Drawing.Size(66, 20)
        Me.mskDtFinal.TabIndex = 3
        Me.mskDtFinal.ValidatingType = GetType(Date)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(142, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Data Final:"
        '
        'mskDtInicial
        '
        Me.mskDtInicial.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskDtInicial.Enabled = False
        Me.mskDtInicial.Location = New System.Drawing.Point(70, 11)
        Me.mskDtInicial.Mask = "00/00/0000"
        Me.mskDtInicial.Name = "mskDtInicial"
        Me.mskDtInicial.Size = New System.Drawing.Size(66, 20)
        Me.mskDtInicial.TabIndex = 1
        Me.mskDtInicial.ValidatingType = GetType(Date)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(1, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Data Inicial:"
        '
        'lblBimestes
        '
        Me.lblBimestes.AutoSize = True
        Me.lblBimestes.Location = New System.Drawing.Point(8, 69)
        Me.lblBimestes.Name = "lblBimestes"
        Me.lblBimestes.Size = New System.Drawing.Size(52, 13)
        Me.lblBimestes.TabIndex = 6
        Me.lblBimestes.Text = "Bimestres"
        '
        'panBimestres
        '
        Me.panBimestres.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panBimestres.Controls.Add(Me.optBimestre6)
        Me.panBimestres.Controls.Add(Me.optBimestre5)
        Me.panBimestres.Controls.Add(Me.optBimestre4)
        Me.panBimestres.Controls.Add(Me.optBimestre3)
        Me.panBimestres.Controls.Add(Me.optBimestre2)
        Me.panBimestres.Controls.Add(Me.optBimestre1)
        Me.panBimestres.Location = New System.Drawing.Point(11, 84)
        Me.panBimestres.Name = "panBimestres"
        Me.panBimestres.Size = New System.Drawing.Size(905, 38)
        Me.panBimestres.TabIndex = 7
        '
        'optBimestre6
        '
        Me.optBimestre6.AutoSize = True
        Me.optBimestre6.Location = New System.Drawing.Point(720, 10)
        Me.optBimestre6.Name = "optBimestre6"
        Me.optBimestre6.Size = New System.Drawing.Size(78, 17)
        Me.optBimestre6.TabIndex = 5
        Me.optBimestre6.TabStop = True
        Me.optBimestre6.Text = "6º Bimestre"
        Me.optBimestre6.UseVisualStyleBackColor = True
        '
        'optBimestre5
        '
        Me.optBimestre5.AutoSize = True
        Me.optBimestre5.Location = New System.Drawing.Point(580, 10)
        Me.optBimestre5.Name = "optBimestre5"
        Me.optBimestre5.Size = New System.Drawing.Size(78, 17)
        Me.optBimestre5.TabIndex = 4
        Me.optBimestre5.TabStop = True
        Me.optBimestre5.Text = "5º Bimestre"
        Me.optBimestre5.UseVisualStyleBackColor = True
        '
        'optBimestre4
        '
        Me.optBimestre4.AutoSize = True
        Me.optBimestre4.Location = New System.Drawing.Point(440, 10)
        Me.optBimestre4.Name = "optBimestre4"
        Me.optBimestre4.Size = New System.Drawing.Size(78, 17)
        Me.optBimestre4.TabIndex = 3
        Me.optBimestre4.TabStop = True
        Me.optBimestre4.Text = "4º Bimestre"
        Me.optBimestre4.UseVisualStyleBackColor = True
        '
        'optBimestre3
        '
        Me.optBimestre3.AutoSize = True
        Me.optBimestre3.Location = New System.Drawing.Point(300, 10)
        Me.optBimestre3.Name = "optBimestre3"
        Me.optBimestre3.Size = New System.Drawing.Size(78, 17)
        Me.optBimestre3.TabIndex = 2
        Me.optBimestre3.TabStop = True
        Me.optBimestre3.Text = "3º Bimestre"
        Me.optBimestre3.UseVisualStyleBackColor = True
        '
        'optBimestre2
        '
        Me.optBimestre2.AutoSize = True
        Me.optBimestre2.Location = New System.Drawing.Point(160, 10)
        Me.optBimestre2.Name = "optBimestre2"
        Me.optBimestre2.Size = New System.Drawing.Size(78, 17)
        Me.optBimestre2.TabIndex = 1
        Me.optBimestre2.TabStop = True
        Me.optBimestre2.Text = "2º Bimestre"
        Me.optBimestre2.UseVisualStyleBackColor = True
        '
        'optBimestre1
        '
        Me.optBimestre1.AutoSize = True
        Me.optBimestre1.Location = New System.Drawing.Point(20, 10)
        Me.optBimestre1.Name = "optBimestre1"
        Me.optBimestre1.Size = New System.Drawing.Size(78, 17)
        Me.optBimestre1.TabIndex = 0
        Me.optBimestre1.Text = "1º Bimestre"
        Me.optBimestre1.UseVisualStyleBackColor = True
        '
        'lblDescUG
        '
        Me.lblDescUG.AutoSize = True
        Me.lblDescUG.Location = New System.Drawing.Point(261, 47)
        Me.lblDescUG.Name = "lblDescUG"
        Me.lblDescUG.Size = New System.Drawing.Size(48, 13)
        Me.lblDescUG.TabIndex = 5
        Me.lblDescUG.Text = "desc_ug"
        '
        'mskUnidadeGestora
        '
        Me.mskUnidadeGestora.AsciiOnly = True
        Me.mskUnidadeGestora.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskUnidadeGestora.Location = New System.Drawing.Point(199, 44)
        Me.mskUnidadeGestora.Name = "mskUnidadeGestora"
        Me.mskUnidadeGestora.Size = New System.Drawing.Size(31, 20)
        Me.mskUnidadeGestora.TabIndex = 3
        '
        'lblUnidadeGestora
        '
        Me.lblUnidadeGestora.AutoSize = True
        Me.lblUnidadeGestora.Location = New System.Drawing.Point(106, 47)
        Me.lblUnidadeGestora.Name = "lblUnidadeGestora"
        Me.lblUnidadeGestora.Size = New System.Drawing.Size(90, 13)
        Me.lblUnidadeGestora.TabIndex = 2
        Me.lblUnidadeGestora.Text = "Unidade Gestora:"
        '
        'lblExercicio
        '
        Me.lblExercicio.AutoSize = True
        Me.lblExercicio.Location = New System.Drawing.Point(8, 47)
        Me.lblExercicio.Name = "lblExercicio"
        Me.lblExercicio.Size = New System.Drawing.Size(55, 13)
        Me.lblExercicio.TabIndex = 0
        Me.lblExercicio.Text = "Exercício:"
        '
        'mskExercicio
        '
        Me.mskExercicio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskExercicio.Enabled = False
        Me.mskExercicio.Location = New System.Drawing.Point(69, 44)
        Me.mskExercicio.Name = "mskExercicio"
        Me.mskExercicio.Size = New System.Drawing.Size(31, 20)
        Me.mskExercicio.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.HighlightText
        Me.Panel2.Controls.Add(Me.btnLimpar)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(916, 29)
        Me.Panel2.TabIndex = 22
        '
        'btnLimpar
        '
        Me.btnLimpar.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnLimpar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLimpar.ForeColor = System.Drawing.SystemColors.Control
        Me.btnLimpar.Image = My.Resources.Resources.LargeEraser
        Me.btnLimpar.Location = New System.Drawing.Point(0, 0)
        Me.btnLimpar.Name = "btnLimpar"
        Me.btnLimpar.Size = New System.Drawing.Size(28, 29)
        Me.btnLimpar.TabIndex = 0
        Me.btnLimpar.UseVisualStyleBackColor = True
        '
        'chkMarcaTodosModalidade
        '
        Me.chkMarcaTodosModalidade.AutoSize = True
        Me.chkMarcaTodosModalidade.Checked = True
        Me.chkMarcaTodosModalidade.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkMarcaTodosModalidade.Location = New System.Drawing.Point(456, 185)
        Me.chkMarcaTodosModalidade.Name = "chkMarcaTodosModalidade"
        Me.chkMarcaTodosModalidade.Size = New System.Drawing.Size(183, 17)
        Me.chkMarcaTodosModalidade.TabIndex = 18
        Me.chkMarcaTodosModalidade.Text = "Desmarcar todas as Modalidades"
        Me.chkMarcaTodosModalidade.UseVisualStyleBackColor = True
        '
        'chkMarcaTodosArquivos
        '
        Me.chkMarcaTodosArquivos.AutoSize = True
        Me.chkMarcaTodosArquivos.Location = New System.Drawing.Point(13, 185)
        Me.chkMarcaTodosArquivos.Name = "chkMarcaTodosArquivos"
        Me.chkMarcaTodosArquivos.Size = New System.Drawing.Size(163, 17)
        Me.chkMarcaTodosArquivos.TabIndex = 15
        Me.chkMarcaTodosArquivos.Text = "Selecionar todos os Arquivos"
        Me.chkMarcaTodosArquivos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkMarcaTodosArquivos.UseVisualStyleBackColor = True
        '
        'lstArquivos
        '
        Me.lstArquivos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstArquivos.FormattingEnabled = True
        Me.lstArquivos.Location = New System.Drawing.Point(11, 203)
        Me.lstArquivos.Name = "lstArquivos"
        Me.lstArquivos.Size = New System.Drawing.Size(437, 272)
        Me.lstArquivos.TabIndex = 17
        '
        'lstModalidades
        '
        Me.lstModalidades.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstModalidades.FormattingEnabled = True
        Me.lstModalidades.Location = New System.Drawing.Point(454, 203)
        Me.lstModalidades.Name = "lstModalidades"
        Me.lstModalidades.Size = New System.Drawing.Size(462, 272)
        Me.lstModalidades.TabIndex = 20
        '
        'btnCaminhoGeracao
        '
        Me.btnCaminhoGeracao.Image = My.Resources.Resources.OpenAttach1
        Me.btnCaminhoGeracao.Location = New System.Drawing.Point(474, 153)
        Me.btnCaminhoGeracao.Name = "btnCaminhoGeracao"
        Me.btnCaminhoGeracao.Size = New System.Drawing.Size(23, 21)
        Me.btnCaminhoGeracao.TabIndex = 13
        Me.btnCaminhoGeracao.UseVisualStyleBackColor = True
        '
        'txtCaminho
        '
        Me.txtCaminho.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCaminho.Location = New System.Drawing.Point(500, 154)
        Me.txtCaminho.Name = "txtCaminho"
        Me.txtCaminho.Size = New System.Drawing.Size(416, 20)
        Me.txtCaminho.TabIndex = 14
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(300, 157)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(169, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Diretório de geração dos arquivos:"
        '
        'TabPage2
        '
        Me.TabPage2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Panel4)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.mskCodigoUgTceTransmissao)
        Me.TabPage2.Controls.Add(Me.enviandoArquivo)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.mskCompetenciaAlterar)
        Me.TabPage2.Controls.Add(Me.chkControleInterno)
        Me.TabPage2.Controls.Add(Me.ProgressBar1)
        Me.TabPage2.Controls.Add(Me.btnTransmitirArquivos)
        Me.TabPage2.Controls.Add(Me.bntMudarCompetencia)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.panBimestresTransmissao)
        Me.TabPage2.Controls.Add(Me.btnFiltrarTransmissao)
        Me.TabPage2.Controls.Add(Me.lblDescUGTransmissao)
        Me.TabPage2.Controls.Add(Me.mskUnidadeGestoraTransmissao)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.mskExercicioTransmissao)
        Me.TabPage2.Controls.Add(Me.panResultadoTransmissao)
        Me.TabPage2.Controls.Add(Me.btnCaminhoTransmissao)
        Me.TabPage2.Controls.Add(Me.txtCaminhoTrasmissao)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.chkMarcarTodosTransmissao)
        Me.TabPage2.Controls.Add(Me.btnCancelarToken)
        Me.TabPage2.Controls.Add(Me.Panel3)
        Me.TabPage2.Controls.Add(Me.Panel5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(924, 568)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Transmissão"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(256, 488)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 13)
        Me.Label5.TabIndex = 56
        Me.Label5.Text = "Legenda"
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.PictureBox1)
        Me.Panel4.Controls.Add(Me.PictureBox3)
        Me.Panel4.Controls.Add(Me.PictureBox2)
        Me.Panel4.Controls.Add(Me.Label16)
        Me.Panel4.Controls.Add(Me.Label9)
        Me.Panel4.Controls.Add(Me.Label6)
        Me.Panel4.Location = New System.Drawing.Point(259, 501)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(164, 25)
        Me.Panel4.TabIndex = 55
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Status_OK
        Me.PictureBox1.Location = New System.Drawing.Point(3, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(15, 15)
        Me.PictureBox1.TabIndex = 64
        Me.PictureBox1.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.Status_ERRO
        Me.PictureBox3.Location = New System.Drawing.Point(113, 4)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(15, 15)
        Me.PictureBox3.TabIndex = 63
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.Status_Warning
        Me.PictureBox2.Location = New System.Drawing.Point(50, 4)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(15, 15)
        Me.PictureBox2.TabIndex = 62
        Me.PictureBox2.TabStop = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(127, 5)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(26, 13)
        Me.Label16.TabIndex = 61
        Me.Label16.Text = "Erro"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(65, 5)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(33, 13)
        Me.Label9.TabIndex = 60
        Me.Label9.Text = "Aviso"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(22, 13)
        Me.Label6.TabIndex = 57
        Me.Label6.Text = "OK"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(726, 41)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(116, 13)
        Me.Label14.TabIndex = 54
        Me.Label14.Text = "Código da UG do TCE:"
        '
        'mskCodigoUgTceTransmissao
        '
        Me.mskCodigoUgTceTransmissao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskCodigoUgTceTransmissao.Enabled = False
        Me.mskCodigoUgTceTransmissao.Location = New System.Drawing.Point(848, 39)
        Me.mskCodigoUgTceTransmissao.Name = "mskCodigoUgTceTransmissao"
        Me.mskCodigoUgTceTransmissao.Size = New System.Drawing.Size(68, 20)
        Me.mskCodigoUgTceTransmissao.TabIndex = 53
        '
        'enviandoArquivo
        '
        Me.enviandoArquivo.AutoSize = True
        Me.enviandoArquivo.Location = New System.Drawing.Point(2, 515)
        Me.enviandoArquivo.Name = "enviandoArquivo"
        Me.enviandoArquivo.Size = New System.Drawing.Size(87, 13)
        Me.enviandoArquivo.TabIndex = 49
        Me.enviandoArquivo.Tag = ""
        Me.enviandoArquivo.Text = "enviandoArquivo"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(261, 162)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(132, 13)
        Me.Label12.TabIndex = 44
        Me.Label12.Text = "Resultado da Transmissão"
        '
        'mskCompetenciaAlterar
        '
        Me.mskCompetenciaAlterar.AsciiOnly = True
        Me.mskCompetenciaAlterar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskCompetenciaAlterar.Location = New System.Drawing.Point(430, 40)
        Me.mskCompetenciaAlterar.Mask = "000000"
        Me.mskCompetenciaAlterar.Name = "mskCompetenciaAlterar"
        Me.mskCompetenciaAlterar.Size = New System.Drawing.Size(50, 20)
        Me.mskCompetenciaAlterar.TabIndex = 47
        Me.mskCompetenciaAlterar.TabStop = False
        Me.mskCompetenciaAlterar.Visible = False
        '
        'chkControleInterno
        '
        Me.chkControleInterno.AutoSize = True
        Me.chkControleInterno.Location = New System.Drawing.Point(619, 41)
        Me.chkControleInterno.Name = "chkControleInterno"
        Me.chkControleInterno.Size = New System.Drawing.Size(101, 17)
        Me.chkControleInterno.TabIndex = 1
        Me.chkControleInterno.Text = "Controle Interno"
        Me.chkControleInterno.UseVisualStyleBackColor = True
        Me.chkControleInterno.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(4, 532)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(911, 23)
        Me.ProgressBar1.TabIndex = 46
        Me.ProgressBar1.Value = 1
        '
        'btnTransmitirArquivos
        '
        Me.btnTransmitirArquivos.Location = New System.Drawing.Point(518, 502)
        Me.btnTransmitirArquivos.Name = "btnTransmitirArquivos"
        Me.btnTransmitirArquivos.Size = New System.Drawing.Size(112, 25)
        Me.btnTransmitirArquivos.TabIndex = 7
        Me.btnTransmitirArquivos.Text = "&Transmitir Arquivos"
        Me.btnTransmitirArquivos.UseVisualStyleBackColor = True
        '
        'bntMudarCompetencia
        '
        Me.bntMudarCompetencia.Location = New System.Drawing.Point(483, 38)
        Me.bntMudarCompetencia.Name = "bntMudarCompetencia"
        Me.bntMudarCompetencia.Size = New System.Drawing.Size(130, 23)
        Me.bntMudarCompetencia.TabIndex = 44
        Me.bntMudarCompetencia.TabStop = False
        Me.bntMudarCompetencia.Text = "Mudar Competência"
        Me.bntMudarCompetencia.UseVisualStyleBackColor = True
        Me.bntMudarCompetencia.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(5, 63)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 43
        Me.Label8.Text = "Bimestres"
        '
        'panBimestresTransmissao
        '
        Me.panBimestresTransmissao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panBimestresTransmissao.Controls.Add(Me.bimestre6)
        Me.panBimestresTransmissao.Controls.Add(Me.bimestre5)
        Me.panBimestresTransmissao.Controls.Add(Me.bimestre4)
        Me.panBimestresTransmissao.Controls.Add(Me.bimestre3)
        Me.panBimestresTransmissao.Controls.Add(Me.bimestre2)
        Me.panBimestresTransmissao.Controls.Add(Me.bimestre1)
        Me.panBimestresTransmissao.Location = New System.Drawing.Point(10, 74)
        Me.panBimestresTransmissao.Name = "panBimestresTransmissao"
        Me.panBimestresTransmissao.Size = New System.Drawing.Size(905, 38)
        Me.panBimestresTransmissao.TabIndex = 2
        Me.panBimestresTransmissao.Tag = ""
        '
        'bimestre6
        '
        Me.bimestre6.AutoSize = True
        Me.bimestre6.Location = New System.Drawing.Point(774, 10)
        Me.bimestre6.Name = "bimestre6"
        Me.bimestre6.Size = New System.Drawing.Size(78, 17)
        Me.bimestre6.TabIndex = 5
        Me.bimestre6.Text = "6º Bimestre"
        Me.bimestre6.UseVisualStyleBackColor = True
        '
        'bimestre5
        '
        Me.bimestre5.AutoSize = True
        Me.bimestre5.Location = New System.Drawing.Point(614, 10)
        Me.bimestre5.Name = "bimestre5"
        Me.bimestre5.Size = New System.Drawing.Size(78, 17)
        Me.bimestre5.TabIndex = 4
        Me.bimestre5.Text = "5º Bimestre"
        Me.bimestre5.UseVisualStyleBackColor = True
        '
        'bimestre4
        '
        Me.bimestre4.AutoSize = True
        Me.bimestre4.Location = New System.Drawing.Point(456, 10)
        Me.bimestre4.Name = "bimestre4"
        Me.bimestre4.Size = New System.Drawing.Size(78, 17)
        Me.bimestre4.TabIndex = 3
        Me.bimestre4.Text = "4º Bimestre"
        Me.bimestre4.UseVisualStyleBackColor = True
        '
        'bimestre3
        '
        Me.bimestre3.AutoSize = True
        Me.bimestre3.Location = New System.Drawing.Point(311, 10)
        Me.bimestre3.Name = "bimestre3"
        Me.bimestre3.Size = New System.Drawing.Size(78, 17)
        Me.bimestre3.TabIndex = 2
        Me.bimestre3.Text = "3º Bimestre"
        Me.bimestre3.UseVisualStyleBackColor = True
        '
        'bimestre2
        '
        Me.bimestre2.AutoSize = True
        Me.bimestre2.Location = New System.Drawing.Point(159, 10)
        Me.bimestre2.Name = "bimestre2"
        Me.bimestre2.Size = New System.Drawing.Size(78, 17)
        Me.bimestre2.TabIndex = 1
        Me.bimestre2.Text = "2º Bimestre"
        Me.bimestre2.UseVisualStyleBackColor = True
        '
        'bimestre1
        '
        Me.bimestre1.AutoSize = True
        Me.bimestre1.Checked = True
        Me.bimestre1.Location = New System.Drawing.Point(13, 10)
        Me.bimestre1.Name = "bimestre1"
        Me.bimestre1.Size = New System.Drawing.Size(78, 17)
        Me.bimestre1.TabIndex = 2
        Me.bimestre1.TabStop = True
        Me.bimestre1.Text = "1º Bimestre"
        Me.bimestre1.UseVisualStyleBackColor = True
        '
        'btnFiltrarTransmissao
        '
        Me.btnFiltrarTransmissao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFiltrarTransmissao.ForeColor = System.Drawing.SystemColors.Control
        Me.btnFiltrarTransmissao.Image = My.Resources.Resources.lookup
        Me.btnFiltrarTransmissao.Location = New System.Drawing.Point(227, 35)
        Me.btnFiltrarTransmissao.Name = "btnFiltrarTransmissao"
        Me.btnFiltrarTransmissao.Size = New System.Drawing.Size(23, 24)
        Me.btnFiltrarTransmissao.TabIndex = 40
        Me.btnFiltrarTransmissao.TabStop = False
        Me.btnFiltrarTransmissao.UseVisualStyleBackColor = True
        '
        'lblDescUGTransmissao
        '
        Me.lblDescUGTransmissao.AutoSize = True
        Me.lblDescUGTransmissao.Location = New System.Drawing.Point(256, 41)
        Me.lblDescUGTransmissao.Name = "lblDescUGTransmissao"
        Me.lblDescUGTransmissao.Size = New System.Drawing.Size(132, 13)
        Me.lblDescUGTransmissao.TabIndex = 41
        Me.lblDescUGTransmissao.Text = "descrição unidade gestora"
        '
        'mskUnidadeGestoraTransmissao
        '
        Me.mskUnidadeGestoraTransmissao.AsciiOnly = True
        Me.mskUnidadeGestoraTransmissao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskUnidadeGestoraTransmissao.Location = New System.Drawing.Point(193, 38)
        Me.mskUnidadeGestoraTransmissao.Name = "mskUnidadeGestoraTransmissao"
        Me.mskUnidadeGestoraTransmissao.Size = New System.Drawing.Size(31, 20)
        Me.mskUnidadeGestoraTransmissao.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(101, 41)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(90, 13)
        Me.Label10.TabIndex = 38
        Me.Label10.Text = "Unidade Gestora:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 41)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(55, 13)
        Me.Label11.TabIndex = 36
        Me.Label11.Text = "Exercício:"
        '
        'mskExercicioTransmissao
        '
        Me.mskExercicioTransmissao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskExercicioTransmissao.Enabled = False
        Me.mskExercicioTransmissao.Location = New System.Drawing.Point(64, 38)
        Me.mskExercicioTransmissao.Name = "mskExercicioTransmissao"
        Me.mskExercicioTransmissao.Size = New System.Drawing.Size(31, 20)
        Me.mskExercicioTransmissao.TabIndex = 37
        '
        'panResultadoTransmissao
        '
        Me.panResultadoTransmissao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panResultadoTransmissao.Controls.Add(Me.lstResultado)
        Me.panResultadoTransmissao.Location = New System.Drawing.Point(259, 173)
        Me.panResultadoTransmissao.Name = "panResultadoTransmissao"
        Me.panResultadoTransmissao.Size = New System.Drawing.Size(657, 314)
        Me.panResultadoTransmissao.TabIndex = 35
        '
        'lstResultado
        '
        Me.lstResultado.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.idStatus, Me.dsOperacao, Me.nmWebServices, Me.nrBloco, Me.idRetorno, Me.nomeArquivoXml})
        Me.lstResultado.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lstResultado.FullRowSelect = True
        Me.lstResultado.GridLines = True
        Me.lstResultado.LargeImageList = Me.imgStatus
        Me.lstResultado.Location = New System.Drawing.Point(3, 6)
        Me.lstResultado.Name = "lstResultado"
        Me.lstResultado.ShowItemToolTips = True
        Me.lstResultado.Size = New System.Drawing.Size(651, 303)
        Me.lstResultado.SmallImageList = Me.imgStatus
        Me.lstResultado.TabIndex = 0
        Me.lstResultado.TabStop = False
        Me.lstResultado.UseCompatibleStateImageBehavior = False
        Me.lstResultado.View = System.Windows.Forms.View.Details
        '
        'idStatus
        '
        Me.idStatus.Text = "Status"
        Me.idStatus.Width = 42
        '
        'dsOperacao
        '
        Me.dsOperacao.Text = "Operação"
        Me.dsOperacao.Width = 200
        '
        'nmWebServices
        '
        Me.nmWebServices.Text = "Retorno do Web Service"
        Me.nmWebServices.Width = 347
        '
        'nrBloco
        '
        Me.nrBloco.Text = "Bloco"
        Me.nrBloco.Width = 40
        '
        'idRetorno
        '
        Me.idRetorno.Text = ""
        Me.idRetorno.Width = 0
        '
        'nomeArquivoXml
        '
        Me.nomeArquivoXml.Text = ""
        Me.nomeArquivoXml.Width = 0
        '
        'imgStatus
        '
        Me.imgStatus.ImageStream = CType(resources.GetObject("imgStatus.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgStatus.TransparentColor = System.Drawing.Color.Fuchsia
        Me.imgStatus.Images.SetKeyName(0, "Status_OK.bmp")
        Me.imgStatus.Images.SetKeyName(1, "Status_ERRO.bmp")
        Me.imgStatus.Images.SetKeyName(2, "Status_New.bmp")
        Me.imgStatus.Images.SetKeyName(3, "Status_Warning.bmp")
        '
        'btnCaminhoTransmissao
        '
        Me.btnCaminhoTransmissao.Image = My.Resources.Resources.OpenAttach1
        Me.btnCaminhoTransmissao.Location = New System.Drawing.Point(178, 128)
        Me.btnCaminhoTransmissao.Name = "btnCaminhoTransmissao"
        Me.btnCaminhoTransmissao.Size = New System.Drawing.Size(25, 21)
        Me.btnCaminhoTransmissao.TabIndex = 3
        Me.btnCaminhoTransmissao.UseVisualStyleBackColor = True
        '
        'txtCaminhoTrasmissao
        '
        Me.txtCaminhoTrasmissao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCaminhoTrasmissao.Location = New System.Drawing.Point(209, 129)
        Me.txtCaminhoTrasmissao.Name = "txtCaminhoTrasmissao"
        Me.txtCaminhoTrasmissao.Size = New System.Drawing.Size(706, 20)
        Me.txtCaminhoTrasmissao.TabIndex = 4
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 133)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(169, 13)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "Diretório de geração dos arquivos:"
        '
        'chkMarcarTodosTransmissao
        '
        Me.chkMarcarTodosTransmissao.AutoSize = True
        Me.chkMarcarTodosTransmissao.Location = New System.Drawing.Point(12, 154)
        Me.chkMarcarTodosTransmissao.Name = "chkMarcarTodosTransmissao"
        Me.chkMarcarTodosTransmissao.Size = New System.Drawing.Size(163, 17)
        Me.chkMarcarTodosTransmissao.TabIndex = 5
        Me.chkMarcarTodosTransmissao.Text = "Selecionar todos os Arquivos"
        Me.chkMarcarTodosTransmissao.UseVisualStyleBackColor = True
        '
        'btnCancelarToken
        '
        Me.btnCancelarToken.Location = New System.Drawing.Point(636, 502)
        Me.btnCancelarToken.Name = "btnCancelarToken"
        Me.btnCancelarToken.Size = New System.Drawing.Size(100, 25)
        Me.btnCancelarToken.TabIndex = 8
        Me.btnCancelarToken.Text = "Cancelar Token"
        Me.btnCancelarToken.UseVisualStyleBackColor = True
        Me.btnCancelarToken.Visible = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.HighlightText
        Me.Panel3.Controls.Add(Me.btnLimpaTrasmissao)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(3, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(916, 29)
        Me.Panel3.TabIndex = 23
        '
        'btnLimpaTrasmissao
        '
        Me.btnLimpaTrasmissao.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnLimpaTrasmissao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLimpaTrasmissao.ForeColor = System.Drawing.SystemColors.Control
        Me.btnLimpaTrasmissao.Image = My.Resources.Resources.LargeEraser
        Me.btnLimpaTrasmissao.Location = New System.Drawing.Point(0, 0)
        Me.btnLimpaTrasmissao.Name = "btnLimpaTrasmissao"
        Me.btnLimpaTrasmissao.Size = New System.Drawing.Size(28, 29)
        Me.btnLimpaTrasmissao.TabIndex = 9
        Me.btnLimpaTrasmissao.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.lstArquivoTransmissao)
        Me.Panel5.Location = New System.Drawing.Point(6, 173)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(249, 314)
        Me.Panel5.TabIndex = 48
        '
        'lstArquivoTransmissao
        '
        Me.lstArquivoTransmissao.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstArquivoTransmissao.FormattingEnabled = True
        Me.lstArquivoTransmissao.Location = New System.Drawing.Point(3, 6)
        Me.lstArquivoTransmissao.Name = "lstArquivoTransmissao"
        Me.lstArquivoTransmissao.Size = New System.Drawing.Size(242, 302)
        Me.lstArquivoTransmissao.TabIndex = 6
        '
        'frmGeracaoLC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(948, 609)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmGeracaoLC"
        Me.ShowIcon = False
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.panBimestres.ResumeLayout(False)
        Me.panBimestres.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panBimestresTransmissao.ResumeLayout(False)
        Me.panBimestresTransmissao.PerformLayout()
        Me.panResultadoTransmissao.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents fbdCaminho As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtCaminho As System.Windows.Forms.TextBox
    Friend WithEvents lstArquivos As System.Windows.Forms.CheckedListBox
    Friend WithEvents chkMarcaTodosArquivos As System.Windows.Forms.CheckBox
    Private WithEvents btnFiltrar As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents mskDtFinal As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents mskDtInicial As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblBimestes As System.Windows.Forms.Label
    Friend WithEvents panBimestres As System.Windows.Forms.Panel
    Friend WithEvents optBimestre6 As System.Windows.Forms.RadioButton
    Friend WithEvents optBimestre5 As System.Windows.Forms.RadioButton
    Friend WithEvents optBimestre4 As System.Windows.Forms.RadioButton
    Friend WithEvents optBimestre3 As System.Windows.Forms.RadioButton
    Friend WithEvents optBimestre2 As System.Windows.Forms.RadioButton
    Friend WithEvents optBimestre1 As System.Windows.Forms.RadioButton
    Friend WithEvents lblDescUG As System.Windows.Forms.Label
    Friend WithEvents mskUnidadeGestora As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblUnidadeGestora As System.Windows.Forms.Label
    Friend WithEvents lblExercicio As System.Windows.Forms.Label
    Friend WithEvents mskExercicio As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents btnLimpar As System.Windows.Forms.Button
    Friend WithEvents btnCaminhoGeracao As System.Windows.Forms.Button
    Friend WithEvents chkMarcaTodosModalidade As System.Windows.Forms.CheckBox
    Friend WithEvents lstModalidades As System.Windows.Forms.CheckedListBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Private WithEvents btnLimpaTrasmissao As System.Windows.Forms.Button
    Friend WithEvents btnCancelarToken As System.Windows.Forms.Button
    Friend WithEvents chkMarcarTodosTransmissao As System.Windows.Forms.CheckBox
    Friend WithEvents lstArquivoTransmissao As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnCaminhoTransmissao As System.Windows.Forms.Button
    Friend WithEvents txtCaminhoTrasmissao As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents panResultadoTransmissao As System.Windows.Forms.Panel
    Friend WithEvents lstResultado As System.Windows.Forms.ListView
    Friend WithEvents idStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents dsOperacao As System.Windows.Forms.ColumnHeader
    Friend WithEvents dsResultado As System.Windows.Forms.ColumnHeader
    Friend WithEvents nmWebServices As System.Windows.Forms.ColumnHeader
    Friend WithEvents nrBloco As System.Windows.Forms.ColumnHeader
    Friend WithEvents panBimestresTransmissao As System.Windows.Forms.Panel
    Friend WithEvents bimestre6 As System.Windows.Forms.RadioButton
    Friend WithEvents bimestre5 As System.Windows.Forms.RadioButton
    Friend WithEvents bimestre4 As System.Windows.Forms.RadioButton
    Friend WithEvents bimestre3 As System.Windows.Forms.RadioButton
    Friend WithEvents bimestre2 As System.Windows.Forms.RadioButton
    Friend WithEvents bimestre1 As System.Windows.Forms.RadioButton
    Private WithEvents btnFiltrarTransmissao As System.Windows.Forms.Button
    Friend WithEvents lblDescUGTransmissao As System.Windows.Forms.Label
    Friend WithEvents mskUnidadeGestoraTransmissao As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents mskExercicioTransmissao As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents bntMudarCompetencia As System.Windows.Forms.Button
    Friend WithEvents btnTransmitirArquivos As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents chkControleInterno As System.Windows.Forms.CheckBox
    Friend WithEvents cmdGerarArquivos As System.Windows.Forms.Button
    Friend WithEvents mskCompetenciaAlterar As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents enviandoArquivo As System.Windows.Forms.Label
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents gerandoArquivo As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents mskCodigoUgTceGeracao As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents mskCodigoUgTceTransmissao As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cbGeraDispensaSemContrato As System.Windows.Forms.ComboBox
    Friend WithEvents idRetorno As System.Windows.Forms.ColumnHeader
    Friend WithEvents nomeArquivoXml As System.Windows.Forms.ColumnHeader
    Friend WithEvents imgStatus As System.Windows.Forms.ImageList
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

End Class
