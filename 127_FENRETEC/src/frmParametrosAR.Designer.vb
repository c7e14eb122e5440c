Partial Class frmParametrosAR
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametrosAR))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Grava = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.Limpa = New System.Windows.Forms.ToolStripButton()
        Me.tabParametros = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.gbLogin = New System.Windows.Forms.GroupBox()
        Me.lblSenha = New System.Windows.Forms.Label()
        Me.lblUsuario = New System.Windows.Forms.Label()
        Me.mskSenha = New System.Windows.Forms.MaskedTextBox()
        Me.mskUsuario = New System.Windows.Forms.MaskedTextBox()
        Me.gbCampoBoletim = New System.Windows.Forms.GroupBox()
        Me.mskLogradouro = New System.Windows.Forms.MaskedTextBox()
        Me.lblDescLogradouro = New System.Windows.Forms.Label()
        Me.btnFiltrarLogradouro = New System.Windows.Forms.Button()
        Me.lblLogradouro = New System.Windows.Forms.Label()
        Me.mskBairro = New System.Windows.Forms.MaskedTextBox()
        Me.lblDescBairro = New System.Windows.Forms.Label()
        Me.btnFiltrarBairro = New System.Windows.Forms.Button()
        Me.lblBairro = New System.Windows.Forms.Label()
        Me.mskComplementoEndereco = New System.Windows.Forms.MaskedTextBox()
        Me.lblDescComplementoEndereco = New System.Windows.Forms.Label()
        Me.btnFiltrarComplementoEndereco = New System.Windows.Forms.Button()
        Me.lblComplementoEndereco = New System.Windows.Forms.Label()
        Me.mskNumeroImovel = New System.Windows.Forms.MaskedTextBox()
        Me.lblDescNumeroImovel = New System.Windows.Forms.Label()
        Me.btnFiltrarNumeroImovel = New System.Windows.Forms.Button()
        Me.lblNumeroImovel = New System.Windows.Forms.Label()
        Me.mskEnviaCadastro = New System.Windows.Forms.MaskedTextBox()
        Me.lblDescEnviaCadastro = New System.Windows.Forms.Label()
        Me.btnFiltrarEnviaCadastro = New System.Windows.Forms.Button()
        Me.lblEnviaCadastro = New System.Windows.Forms.Label()
        Me.mskFracaoIdeal = New System.Windows.Forms.MaskedTextBox()
        Me.lblDescFracaoIdeal = New System.Windows.Forms.Label()
        Me.btnFiltrarFracaoIdeal = New System.Windows.Forms.Button()
        Me.lblFracaoIdeal = New System.Windows.Forms.Label()
        Me.mskAreaTerritTot = New System.Windows.Forms.MaskedTextBox()
        Me.lblDescAreaTerritTot = New System.Windows.Forms.Label()
        Me.btnFiltrarAreaEdif = New System.Windows.Forms.Button()
        Me.btnFiltrarAreaTerritTotal = New System.Windows.Forms.Button()
        Me.lblAreaEdificada = New System.Windows.Forms.Label()
        Me.lblAreaTerritTotal = New System.Windows.Forms.Label()
        Me.lblDescAreaEdif = New System.Windows.Forms.Label()
        Me.mskAreaEdif = New System.Windows.Forms.MaskedTextBox()
        Me.mskUGMunicipio = New System.Windows.Forms.MaskedTextBox()
        Me.lblUGMunicipio = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.dgvTipoUtilizacaoImovel = New System.Windows.Forms.DataGridView()
        Me.CODIGO_TABELA_CAMPO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DESCRICAO_TABELA_CAMPO = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CODIGO_TCE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnFiltrarTipoUtilizImovel = New System.Windows.Forms.Button()
        Me.lblDescTipoUtilizImovel = New System.Windows.Forms.Label()
        Me.mskTipoUtilizImovel = New System.Windows.Forms.MaskedTextBox()
        Me.lblTipoUtilizImovel = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.dgvTipoImovel = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnFiltrarTipoImovel = New System.Windows.Forms.Button()
        Me.lblDescTipoImovel = New System.Windows.Forms.Label()
        Me.mskTipoImovel = New System.Windows.Forms.MaskedTextBox()
        Me.lblTipoImovel = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.dgvTipoCondicaoContribuinte = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnFiltrarTipoCondicaoContribuinte = New System.Windows.Forms.Button()
        Me.lblDescTipoCondicaoContribuinte = New System.Windows.Forms.Label()
        Me.mskTipoCondicaoContribuinte = New System.Windows.Forms.MaskedTextBox()
        Me.lblTipoCondicaoContribuinte = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.btnConsultaTipoCadTrib = New System.Windows.Forms.Button()
        Me.dgvTarifas = New System.Windows.Forms.DataGridView()
        Me.Excluir = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.ToolStrip1.SuspendLayout()
        Me.tabParametros.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.gbLogin.SuspendLayout()
        Me.gbCampoBoletim.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgvTipoUtilizacaoImovel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.dgvTipoImovel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.dgvTipoCondicaoContribuinte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.dgvTarifas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Grava, Me.ToolStripButton2, Me.Limpa})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(623, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Grava
        '
        Me.Grava.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Grava.Image = My.Resources.Resources.save
        Me.Grava.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Grava.Name = "Grava"
        Me.Grava.Size = New System.Drawing.Size(23, 22)
        Me.Grava.Text = "ToolStripButton1"
        Me.Grava.ToolTipText = "Grava"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = My.Resources.Resources.print
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton2.Text = "ToolStripButton2"
        Me.ToolStripButton2.Visible = False
        '
        'Limpa
        '
        Me.Limpa.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Limpa.Image = My.Resources.Resources.LargeEraser
        Me.Limpa.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Limpa.Name = "Limpa"
        Me.Limpa.Size = New System.Drawing.Size(23, 22)
        Me.Limpa.Text = "ToolStripButton3"
        Me.Limpa.ToolTipText = "Limpa"
        '
        'tabParametros
        '
        Me.tabParametros.Controls.Add(Me.TabPage1)
        Me.tabParametros.Controls.Add(Me.TabPage2)
        Me.tabParametros.Controls.Add(Me.TabPage3)
        Me.tabParametros.Controls.Add(Me.TabPage4)
        Me.tabParametros.Controls.Add(Me.TabPage5)
        Me.tabParametros.Location = New System.Drawing.Point(12, 28)
        Me.tabParametros.Name = "tabParametros"
        Me.tabParametros.SelectedIndex = 0
        Me.tabParametros.Size = New System.Drawing.Size(602, 418)
        Me.tabParametros.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(594, 392)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Parâmetros"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.gbLogin)
        Me.Panel1.Controls.Add(Me.gbCampoBoletim)
        Me.Panel1.Controls.Add(Me.mskUGMunicipio)
        Me.Panel1.Controls.Add(Me.lblUGMunicipio)
        Me.Panel1.Location = New System.Drawing.Point(6, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(582, 380)
        Me.Panel1.TabIndex = 0
        '
        'gbLogin
        '
        Me.gbLogin.Controls.Add(Me.lblSenha)
        Me.gbLogin.Controls.Add(Me.lblUsuario)
        Me.gbLogin.Controls.Add(Me.mskSenha)
        Me.gbLogin.Controls.Add(Me.mskUsuario)
        Me.gbLogin.Location = New System.Drawing.Point(8, 286)
        Me.gbLogin.Name = "gbLogin"
        Me.gbLogin.Size = New System.Drawing.Size(560, 78)
        Me.gbLogin.TabIndex = 0
        Me.gbLogin.TabStop = False
        Me.gbLogin.Text = "Login"
        '
        'lblSenha
        '
        Me.lblSenha.AutoSize = True
        Me.lblSenha.Location = New System.Drawing.Point(51, 46)
        Me.lblSenha.Name = "lblSenha"
        Me.lblSenha.Size = New System.Drawing.Size(40, 17)
        Me.lblSenha.TabIndex = 21
        Me.lblSenha.Text = "Senha:"
        Me.lblSenha.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblSenha.UseCompatibleTextRendering = True
        '
        'lblUsuario
        '
        Me.lblUsuario.AutoSize = True
        Me.lblUsuario.Location = New System.Drawing.Point(45, 20)
        Me.lblUsuario.Name = "lblUsuario"
        Me.lblUsuario.Size = New System.Drawing.Size(46, 17)
        Me.lblUsuario.TabIndex = 20
        Me.lblUsuario.Text = "Usuário:"
        Me.lblUsuario.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblUsuario.UseCompatibleTextRendering = True
        '
        'mskSenha
        '
        Me.mskSenha.AsciiOnly = True
        Me.mskSenha.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskSenha.Location = New System.Drawing.Point(93, 44)
        Me.mskSenha.Name = "mskSenha"
        Me.mskSenha.PasswordChar = Global.Microsoft.VisualBasic.ChrW(8226)
        Me.mskSenha.Size = New System.Drawing.Size(260, 20)
        Me.mskSenha.TabIndex = 1
        '
        'mskUsuario
        '
        Me.mskUsuario.AsciiOnly = True
        Me.mskUsuario.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskUsuario.Location = New System.Drawing.Point(93, 18)
        Me.mskUsuario.Name = "mskUsuario"
        Me.mskUsuario.Size = New System.Drawing.Size(260, 20)
        Me.mskUsuario.TabIndex = 0
        '
        'gbCampoBoletim
        '
        Me.gbCampoBoletim.Controls.Add(Me.mskLogradouro)
        Me.gbCampoBoletim.Controls.Add(Me.lblDescLogradouro)
        Me.gbCampoBoletim.Controls.Add(Me.btnFiltrarLogradouro)
        Me.gbCampoBoletim.Controls.Add(Me.lblLogradouro)
        Me.gbCampoBoletim.Controls.Add(Me.mskBairro)
        Me.gbCampoBoletim.Controls.Add(Me.lblDescBairro)
        Me.gbCampoBoletim.Controls.Add(Me.btnFiltrarBairro)
        Me.gbCampoBoletim.Controls.Add(Me.lblBairro)
        Me.gbCampoBoletim.Controls.Add(Me.mskComplementoEndereco)
        Me.gbCampoBoletim.Controls.Add(Me.lblDescComplementoEndereco)
        Me.gbCampoBoletim.Controls.Add(Me.btnFiltrarComplementoEndereco)
        Me.gbCampoBoletim.Controls.Add(Me.lblComplementoEndereco)
        Me.gbCampoBoletim.Controls.Add(Me.mskNumeroImovel)
        Me.gbCampoBoletim.Controls.Add(Me.lblDescNumeroImovel)
        Me.gbCampoBoletim.Controls.Add(Me.btnFiltrarNumeroImovel)
        Me.gbCampoBoletim.Controls.Add(Me.lblNumeroImovel)
        Me.gbCampoBoletim.Controls.Add(Me.mskEnviaCadastro)
        Me.gbCampoBoletim.Controls.Add(Me.lblDescEnviaCadastro)
        Me.gbCampoBoletim.Controls.Add(Me.btnFiltrarEnviaCadastro)
        Me.gbCampoBoletim.Controls.Add(Me.lblEnviaCadastro)
        Me.gbCampoBoletim.Controls.Add(Me.mskFracaoIdeal)
        Me.gbCampoBoletim.Controls.Add(Me.lblDescFracaoIdeal)
        Me.gbCampoBoletim.Controls.Add(Me.btnFiltrarFracaoIdeal)
        Me.gbCampoBoletim.Controls.Add(Me.lblFracaoIdeal)
        Me.gbCampoBoletim.Controls.Add(Me.mskAreaTerritTot)
        Me.gbCampoBoletim.Controls.Add(Me.lblDescAreaTerritTot)
        Me.gbCampoBoletim.Controls.Add(Me.btnFiltrarAreaEdif)
        Me.gbCampoBoletim.Controls.Add(Me.btnFiltrarAreaTerritTotal)
        Me.gbCampoBoletim.Controls.Add(Me.lblAreaEdificada)
        Me.gbCampoBoletim.Controls.Add(Me.lblAreaTerritTotal)
        Me.gbCampoBoletim.Controls.Add(Me.lblDescAreaEdif)
        Me.gbCampoBoletim.Controls.Add(Me.mskAreaEdif)
        Me.gbCampoBoletim.Location = New System.Drawing.Point(8, 40)
        Me.gbCampoBoletim.Name = "gbCampoBoletim"
        Me.gbCampoBoletim.Size = New System.Drawing.Size(560, 237)
        Me.gbCampoBoletim.TabIndex = 1
        Me.gbCampoBoletim.TabStop = False
        Me.gbCampoBoletim.Text = "Campo Boletim"
        '
        'mskLogradouro
        '
        Me.mskLogradouro.AsciiOnly = True
        Me.mskLogradouro.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskLogradouro.Location = New System.Drawing.Point(174, 125)
        Me.mskLogradouro.Name = "mskLogradouro"
        Me.mskLogradouro.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.mskLogradouro.Size = New System.Drawing.Size(31, 20)
        Me.mskLogradouro.TabIndex = 4
        '
        'lblDescLogradouro
        '
        Me.lblDescLogradouro.AutoSize = True
        Me.lblDescLogradouro.Location = New System.Drawing.Point(236, 128)
        Me.lblDescLogradouro.Name = "lblDescLogradouro"
        Me.lblDescLogradouro.Size = New System.Drawing.Size(90, 13)
        Me.lblDescLogradouro.TabIndex = 45
        Me.lblDescLogradouro.Text = "desc_Logradouro"
        '
        'btnFiltrarLogradouro
        '
        Me.btnFiltrarLogradouro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFiltrarLogradouro.ForeColor = System.Drawing.SystemColors.Control
        Me.btnFiltrarLogradouro.Image = My.Resources.Resources.lookup
        Me.btnFiltrarLogradouro.Location = New System.Drawing.Point(207, 122)
        Me.btnFiltrarLogradouro.Name = "btnFiltrarLogradouro"
        Me.btnFiltrarLogradouro.Size = New System.Drawing.Size(23, 24)
        Me.btnFiltrarLogradouro.TabIndex = 44
        Me.btnFiltrarLogradouro.TabStop = False
        Me.btnFiltrarLogradouro.UseVisualStyleBackColor = True
        '
        'lblLogradouro
        '
        Me.lblLogradouro.AutoSize = True
        Me.lblLogradouro.Location = New System.Drawing.Point(107, 126)
        Me.lblLogradouro.Name = "lblLogradouro"
        Me.lblLogradouro.Size = New System.Drawing.Size(65, 17)
        Me.lblLogradouro.TabIndex = 43
        Me.lblLogradouro.Text = "Logradouro:"
        Me.lblLogradouro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblLogradouro.UseCompatibleTextRendering = True
        '
        'mskBairro
        '
        Me.mskBairro.AsciiOnly = True
        Me.mskBairro.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskBairro.Location = New System.Drawing.Point(174, 203)
        Me.mskBairro.Name = "mskBairro"
        Me.mskBairro.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.mskBairro.Size = New System.Drawing.Size(31, 20)
        Me.mskBairro.TabIndex = 7
        '
        'lblDescBairro
        '
        Me.lblDescBairro.AutoSize = True
        Me.lblDescBairro.Location = New System.Drawing.Point(236, 206)
        Me.lblDescBairro.Name = "lblDescBairro"
        Me.lblDescBairro.Size = New System.Drawing.Size(63, 13)
        Me.lblDescBairro.TabIndex = 41
        Me.lblDescBairro.Text = "desc_Bairro"
        '
        'btnFiltrarBairro
        '
        Me.btnFiltrarBairro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFiltrarBairro.ForeColor = System.Drawing.SystemColors.Control
        Me.btnFiltrarBairro.Image = My.Resources.Resources.lookup
        Me.btnFiltrarBairro.Location = New System.Drawing.Point(207, 200)
        Me.btnFiltrarBairro.Name = "btnFiltrarBairro"
        Me.btnFiltrarBairro.Size = New System.Drawing.Size(23, 24)
        Me.btnFiltrarBairro.TabIndex = 40
        Me.btnFiltrarBairro.TabStop = False
        Me.btnFiltrarBairro.UseVisualStyleBackColor = True
        '
        'lblBairro
        '
        Me.lblBairro.AutoSize = True
        Me.lblBairro.Location = New System.Drawing.Point(134, 204)
        Me.lblBairro.Name = "lblBairro"
        Me.lblBairro.Size = New System.Drawing.Size(38, 17)
        Me.lblBairro.TabIndex = 39
        Me.lblBairro.Text = "Bairro:"
        Me.lblBairro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblBairro.UseCompatibleTextRendering = True
        '
        'mskComplementoEndereco
        '
        Me.mskComplementoEndereco.AsciiOnly = True
        Me.mskComplementoEndereco.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskComplementoEndereco.Location = New System.Drawing.Point(174, 177)
        Me.mskComplementoEndereco.Name = "mskComplementoEndereco"
        Me.mskComplementoEndereco.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.mskComplementoEndereco.Size = New System.Drawing.Size(31, 20)
        Me.mskComplementoEndereco.TabIndex = 6
        '
        'lblDescComplementoEndereco
        '
        Me.lblDescComplementoEndereco.AutoSize = True
        Me.lblDescComplementoEndereco.Location = New System.Drawing.Point(236, 180)
        Me.lblDescComplementoEndereco.Name = "lblDescComplementoEndereco"
        Me.lblDescComplementoEndereco.Size = New System.Drawing.Size(146, 13)
        Me.lblDescComplementoEndereco.TabIndex = 37
        Me.lblDescComplementoEndereco.Text = "desc_ComplementoEndereco"
        '
        'btnFiltrarComplementoEndereco
        '
        Me.btnFiltrarComplementoEndereco.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFiltrarComplementoEndereco.ForeColor = System.Drawing.SystemColors.Control
        Me.btnFiltrarComplementoEndereco.Image = My.Resources.Resources.lookup
        Me.btnFiltrarComplementoEndereco.Location = New System.Drawing.Point(207, 174)
        Me.btnFiltrarComplementoEndereco.Name = "btnFiltrarComplementoEndereco"
        Me.btnFiltrarComplementoEndereco.Size = New System.Drawing.Size(23, 24)
        Me.btnFiltrarComplementoEndereco.TabIndex = 36
        Me.btnFiltrarComplementoEndereco.TabStop = False
        Me.btnFiltrarComplementoEndereco.UseVisualStyleBackColor = True
        '
        'lblComplementoEndereco
        '
        Me.lblComplementoEndereco.AutoSize = True
        Me.lblComplementoEndereco.Location = New System.Drawing.Point(27, 178)
        Me.lblComplementoEndereco.Name = "lblComplementoEndereco"
        Me.lblComplementoEndereco.Size = New System.Drawing.Size(145, 17)
        Me.lblComplementoEndereco.TabIndex = 35
        Me.lblComplementoEndereco.Text = "Complemento do Endereço:"
        Me.lblComplementoEndereco.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblComplementoEndereco.UseCompatibleTextRendering = True
        '
        'mskNumeroImovel
        '
        Me.mskNumeroImovel.AsciiOnly = True
        Me.mskNumeroImovel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskNumeroImovel.Location = New System.Drawing.Point(174, 151)
        Me.mskNumeroImovel.Name = "mskNumeroImovel"
        Me.mskNumeroImovel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.mskNumeroImovel.Size = New System.Drawing.Size(31, 20)
        Me.mskNumeroImovel.TabIndex = 5
        '
        'lblDescNumeroImovel
        '
        Me.lblDescNumeroImovel.AutoSize = True
        Me.lblDescNumeroImovel.Location = New System.Drawing.Point(236, 154)
        Me.lblDescNumeroImovel.Name = "lblDescNumeroImovel"
        Me.lblDescNumeroImovel.Size = New System.Drawing.Size(104, 13)
        Me.lblDescNumeroImovel.TabIndex = 33
        Me.lblDescNumeroImovel.Text = "desc_NumeroImovel"
        '
        'btnFiltrarNumeroImovel
        '
        Me.btnFiltrarNumeroImovel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFiltrarNumeroImovel.ForeColor = System.Drawing.SystemColors.Control
        Me.btnFiltrarNumeroImovel.Image = My.Resources.Resources.lookup
        Me.btnFiltrarNumeroImovel.Location = New System.Drawing.Point(207, 148)
        Me.btnFiltrarNumeroImovel.Name = "btnFiltrarNumeroImovel"
        Me.btnFiltrarNumeroImovel.Size = New System.Drawing.Size(23, 24)
        Me.btnFiltrarNumeroImovel.TabIndex = 32
        Me.btnFiltrarNumeroImovel.TabStop = False
        Me.btnFiltrarNumeroImovel.UseVisualStyleBackColor = True
        '
        'lblNumeroImovel
        '
        Me.lblNumeroImovel.AutoSize = True
        Me.lblNumeroImovel.Location = New System.Drawing.Point(72, 152)
        Me.lblNumeroImovel.Name = "lblNumeroImovel"
        Me.lblNumeroImovel.Size = New System.Drawing.Size(100, 17)
        Me.lblNumeroImovel.TabIndex = 31
        Me.lblNumeroImovel.Text = "Número do Imóvel:"
        Me.lblNumeroImovel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblNumeroImovel.UseCompatibleTextRendering = True
        '
        'mskEnviaCadastro
        '
        Me.mskEnviaCadastro.AsciiOnly = True
        Me.mskEnviaCadastro.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskEnviaCadastro.Location = New System.Drawing.Point(174, 99)
        Me.mskEnviaCadastro.Name = "mskEnviaCadastro"
        Me.mskEnviaCadastro.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.mskEnviaCadastro.Size = New System.Drawing.Size(31, 20)
        Me.mskEnviaCadastro.TabIndex = 3
        '
        'lblDescEnviaCadastro
        '
        Me.lblDescEnviaCadastro.AutoSize = True
        Me.lblDescEnviaCadastro.Location = New System.Drawing.Point(236, 102)
        Me.lblDescEnviaCadastro.Name = "lblDescEnviaCadastro"
        Me.lblDescEnviaCadastro.Size = New System.Drawing.Size(105, 13)
        Me.lblDescEnviaCadastro.TabIndex = 29
        Me.lblDescEnviaCadastro.Text = "desc_EnviaCadastro"
        '
        'btnFiltrarEnviaCadastro
        '
        Me.btnFiltrarEnviaCadastro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFiltrarEnviaCadastro.ForeColor = System.Drawing.SystemColors.Control
        Me.btnFiltrarEnviaCadastro.Image = My.Resources.Resources.lookup
        Me.btnFiltrarEnviaCadastro.Location = New System.Drawing.Point(207, 96)
        Me.btnFiltrarEnviaCadastro.Name = "btnFiltrarEnviaCadastro"
        Me.btnFiltrarEnviaCadastro.Size = New System.Drawing.Size(23, 24)
        Me.btnFiltrarEnviaCadastro.TabIndex = 28
        Me.btnFiltrarEnviaCadastro.TabStop = False
        Me.btnFiltrarEnviaCadastro.UseVisualStyleBackColor = True
        '
        'lblEnviaCadastro
        '
        Me.lblEnviaCadastro.AutoSize = True
        Me.lblEnviaCadastro.Location = New System.Drawing.Point(46, 100)
        Me.lblEnviaCadastro.Name = "lblEnviaCadastro"
        Me.lblEnviaCadastro.Size = New System.Drawing.Size(126, 17)
        Me.lblEnviaCadastro.TabIndex = 27
        Me.lblEnviaCadastro.Text = "Envia Cadastro ao TCE:"
        Me.lblEnviaCadastro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblEnviaCadastro.UseCompatibleTextRendering = True
        '
        'mskFracaoIdeal
        '
        Me.mskFracaoIdeal.AsciiOnly = True
        Me.mskFracaoIdeal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskFracaoIdeal.Location = New System.Drawing.Point(174, 73)
        Me.mskFracaoIdeal.Name = "mskFracaoIdeal"
        Me.mskFracaoIdeal.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.mskFracaoIdeal.Size = New System.Drawing.Size(31, 20)
        Me.mskFracaoIdeal.TabIndex = 2
        '
        'lblDescFracaoIdeal
        '
        Me.lblDescFracaoIdeal.AutoSize = True
        Me.lblDescFracaoIdeal.Location = New System.Drawing.Point(236, 76)
        Me.lblDescFracaoIdeal.Name = "lblDescFracaoIdeal"
        Me.lblDescFracaoIdeal.Size = New System.Drawing.Size(92, 13)
        Me.lblDescFracaoIdeal.TabIndex = 25
        Me.lblDescFracaoIdeal.Text = "desc_FracaoIdeal"
        '
        'btnFiltrarFracaoIdeal
        '
        Me.btnFiltrarFracaoIdeal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFiltrarFracaoIdeal.ForeColor = System.Drawing.SystemColors.Control
        Me.btnFiltrarFracaoIdeal.Image = My.Resources.Resources.lookup
        Me.btnFiltrarFracaoIdeal.Location = New System.Drawing.Point(207, 70)
        Me.btnFiltrarFracaoIdeal.Name = "btnFiltrarFracaoIdeal"
        Me.btnFiltrarFracaoIdeal.Size = New System.Drawing.Size(23, 24)
        Me.btnFiltrarFracaoIdeal.TabIndex = 24
        Me.btnFiltrarFracaoIdeal.TabStop = False
        Me.btnFiltrarFracaoIdeal.UseVisualStyleBackColor = True
        '
        'lblFracaoIdeal
        '
        Me.lblFracaoIdeal.AutoSize = True
        Me.lblFracaoIdeal.Location = New System.Drawing.Point(102, 74)
        Me.lblFracaoIdeal.Name = "lblFracaoIdeal"
        Me.lblFracaoIdeal.Size = New System.Drawing.Size(70, 17)
        Me.lblFracaoIdeal.TabIndex = 23
        Me.lblFracaoIdeal.Text = "Fração Ideal:"
        Me.lblFracaoIdeal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblFracaoIdeal.UseCompatibleTextRendering = True
        '
        'mskAreaTerritTot
        '
        Me.mskAreaTerritTot.AsciiOnly = True
        Me.mskAreaTerritTot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskAreaTerritTot.Location = New System.Drawing.Point(174, 47)
        Me.mskAreaTerritTot.Name = "mskAreaTerritTot"
        Me.mskAreaTerritTot.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.mskAreaTerritTot.Size = New System.Drawing.Size(31, 20)
        Me.mskAreaTerritTot.TabIndex = 1
        '
        'lblDescAreaTerritTot
        '
        Me.lblDescAreaTerritTot.AutoSize = True
        Me.lblDescAreaTerritTot.Location = New System.Drawing.Point(236, 50)
        Me.lblDescAreaTerritTot.Name = "lblDescAreaTerritTot"
        Me.lblDescAreaTerritTot.Size = New System.Drawing.Size(98, 13)
        Me.lblDescAreaTerritTot.TabIndex = 18
        Me.lblDescAreaTerritTot.Text = "desc_AreaTerritTot"
        '
        'btnFiltrarAreaEdif
        '
        Me.btnFiltrarAreaEdif.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFiltrarAreaEdif.ForeColor = System.Drawing.SystemColors.Control
        Me.btnFiltrarAreaEdif.Image = My.Resources.Resources.lookup
        Me.btnFiltrarAreaEdif.Location = New System.Drawing.Point(207, 18)
        Me.btnFiltrarAreaEdif.Name = "btnFiltrarAreaEdif"
        Me.btnFiltrarAreaEdif.Size = New System.Drawing.Size(23, 24)
        Me.btnFiltrarAreaEdif.TabIndex = 20
        Me.btnFiltrarAreaEdif.TabStop = False
        Me.btnFiltrarAreaEdif.UseVisualStyleBackColor = True
        '
        'btnFiltrarAreaTerritTotal
        '
        Me.btnFiltrarAreaTerritTotal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFiltrarAreaTerritTotal.ForeColor = System.Drawing.SystemColors.Control
        Me.btnFiltrarAreaTerritTotal.Image = My.Resources.Resources.lookup
        Me.btnFiltrarAreaTerritTotal.Location = New System.Drawing.Point(207, 44)
        Me.btnFiltrarAreaTerritTotal.Name = "btnFiltrarAreaTerritTotal"
        Me.btnFiltrarAreaTerritTotal.Size = New System.Drawing.Size(23, 24)
        Me.btnFiltrarAreaTerritTotal.TabIndex = 17
        Me.btnFiltrarAreaTerritTotal.TabStop = False
        Me.btnFiltrarAreaTerritTotal.UseVisualStyleBackColor = True
        '
        'lblAreaEdificada
        '
        Me.lblAreaEdificada.AutoSize = True
        Me.lblAreaEdificada.Location = New System.Drawing.Point(39, 22)
        Me.lblAreaEdificada.Name = "lblAreaEdificada"
        Me.lblAreaEdificada.Size = New System.Drawing.Size(133, 17)
        Me.lblAreaEdificada.TabIndex = 19
        Me.lblAreaEdificada.Text = "Área Edificada do Imóvel:"
        Me.lblAreaEdificada.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblAreaEdificada.UseCompatibleTextRendering = True
        '
        'lblAreaTerritTotal
        '
        Me.lblAreaTerritTotal.AutoSize = True
        Me.lblAreaTerritTotal.Location = New System.Drawing.Point(9, 48)
        Me.lblAreaTerritTotal.Name = "lblAreaTerritTotal"
        Me.lblAreaTerritTotal.Size = New System.Drawing.Size(163, 17)
        Me.lblAreaTerritTotal.TabIndex = 16
        Me.lblAreaTerritTotal.Text = "Área Territorial Total do Imóvel:"
        Me.lblAreaTerritTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblAreaTerritTotal.UseCompatibleTextRendering = True
        '
        'lblDescAreaEdif
        '
        Me.lblDescAreaEdif.AutoSize = True
        Me.lblDescAreaEdif.Location = New System.Drawing.Point(236, 24)
        Me.lblDescAreaEdif.Name = "lblDescAreaEdif"
        Me.lblDescAreaEdif.Size = New System.Drawing.Size(76, 13)
        Me.lblDescAreaEdif.TabIndex = 21
        Me.lblDescAreaEdif.Text = "desc_AreaEdif"
        '
        'mskAreaEdif
        '
        Me.mskAreaEdif.AsciiOnly = True
        Me.mskAreaEdif.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskAreaEdif.Location = New System.Drawing.Point(174, 21)
        Me.mskAreaEdif.Name = "mskAreaEdif"
        Me.mskAreaEdif.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.mskAreaEdif.Size = New System.Drawing.Size(31, 20)
        Me.mskAreaEdif.TabIndex = 0
        '
        'mskUGMunicipio
        '
        Me.mskUGMunicipio.AsciiOnly = True
        Me.mskUGMunicipio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskUGMunicipio.Location = New System.Drawing.Point(109, 14)
        Me.mskUGMunicipio.Name = "mskUGMunicipio"
        Me.mskUGMunicipio.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.mskUGMunicipio.Size = New System.Drawing.Size(72, 20)
        Me.mskUGMunicipio.TabIndex = 0
        '
        'lblUGMunicipio
        '
        Me.lblUGMunicipio.AutoSize = True
        Me.lblUGMunicipio.Location = New System.Drawing.Point(16, 16)
        Me.lblUGMunicipio.Name = "lblUGMunicipio"
        Me.lblUGMunicipio.Size = New System.Drawing.Size(91, 17)
        Me.lblUGMunicipio.TabIndex = 15
        Me.lblUGMunicipio.Text = "UG do Município:"
        Me.lblUGMunicipio.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblUGMunicipio.UseCompatibleTextRendering = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Button1)
        Me.TabPage2.Controls.Add(Me.dgvTipoUtilizacaoImovel)
        Me.TabPage2.Controls.Add(Me.btnFiltrarTipoUtilizImovel)
        Me.TabPage2.Controls.Add(Me.lblDescTipoUtilizImovel)
        Me.TabPage2.Controls.Add(Me.mskTipoUtilizImovel)
        Me.TabPage2.Controls.Add(Me.lblTipoUtilizImovel)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(594, 392)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Tipo de Utilização do Imóvel"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(372, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 23)
        Me.Button1.TabIndex = 14
        Me.Button1.Text = "TABELA TCE"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'dgvTipoUtilizacaoImovel
        '
        Me.dgvTipoUtilizacaoImovel.AllowUserToAddRows = False
        Me.dgvTipoUtilizacaoImovel.AllowUserToDeleteRows = False
        Me.dgvTipoUtilizacaoImovel.AllowUserToResizeColumns = False
        Me.dgvTipoUtilizacaoImovel.AllowUserToResizeRows = False
        Me.dgvTipoUtilizacaoImovel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvTipoUtilizacaoImovel.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvTipoUtilizacaoImovel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvTipoUtilizacaoImovel.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CODIGO_TABELA_CAMPO, Me.DESCRICAO_TABELA_CAMPO, Me.CODIGO_TCE})
        Me.dgvTipoUtilizacaoImovel.Location = New System.Drawing.Point(6, 52)
        Me.dgvTipoUtilizacaoImovel.Name = "dgvTipoUtilizacaoImovel"
        Me.dgvTipoUtilizacaoImovel.RowHeadersVisible = False
        DataGridViewCellStyle1.NullValue = Nothing
        Me.dgvTipoUtilizacaoImovel.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTipoUtilizacaoImovel.Size = New System.Drawing.Size(582, 238)
        Me.dgvTipoUtilizacaoImovel.TabIndex = 1
        '
        'CODIGO_TABELA_CAMPO
        '
        Me.CODIGO_TABELA_CAMPO.DataPropertyName = "CODIGO_TABELA_CAMPO"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.CODIGO_TABELA_CAMPO.DefaultCellStyle = DataGridViewCellStyle2
        Me.CODIGO_TABELA_CAMPO.Frozen = True
        Me.CODIGO_TABELA_CAMPO.HeaderText = "Código AR"
        Me.CODIGO_TABELA_CAMPO.Name = "CODIGO_TABELA_CAMPO"
        Me.CODIGO_TABELA_CAMPO.ReadOnly = True
        Me.CODIGO_TABELA_CAMPO.Width = 90
        '
        'DESCRICAO_TABELA_CAMPO
        '
        Me.DESCRICAO_TABELA_CAMPO.DataPropertyName = "DESCRICAO_TABELA_CAMPO"
        Me.DESCRICAO_TABELA_CAMPO.Frozen = True
        Me.DESCRICAO_TABELA_CAMPO.HeaderText = "Descrição AR"
        Me.DESCRICAO_TABELA_CAMPO.Name = "DESCRICAO_TABELA_CAMPO"
        Me.DESCRICAO_TABELA_CAMPO.ReadOnly = True
        Me.DESCRICAO_TABELA_CAMPO.Width = 160
        '
        'CODIGO_TCE
        '
        Me.CODIGO_TCE.DataPropertyName = "CODIGO_TCE"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.CODIGO_TCE.DefaultCellStyle = DataGridViewCellStyle3
        Me.CODIGO_TCE.HeaderText = "Código TCE"
        Me.CODIGO_TCE.Name = "CODIGO_TCE"
        Me.CODIGO_TCE.Width = 200
        '
        'btnFiltrarTipoUtilizImovel
        '
        Me.btnFiltrarTipoUtilizImovel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFiltrarTipoUtilizImovel.ForeColor = System.Drawing.SystemColors.Control
        Me.btnFiltrarTipoUtilizImovel.Image = My.Resources.Resources.lookup
        Me.btnFiltrarTipoUtilizImovel.Location = New System.Drawing.Point(129, 12)
        Me.btnFiltrarTipoUtilizImovel.Name = "btnFiltrarTipoUtilizImovel"
        Me.btnFiltrarTipoUtilizImovel.Size = New System.Drawing.Size(23, 24)
        Me.btnFiltrarTipoUtilizImovel.TabIndex = 0
        Me.btnFiltrarTipoUtilizImovel.TabStop = False
        Me.btnFiltrarTipoUtilizImovel.UseVisualStyleBackColor = True
        '
        'lblDescTipoUtilizImovel
        '
        Me.lblDescTipoUtilizImovel.AutoSize = True
        Me.lblDescTipoUtilizImovel.Location = New System.Drawing.Point(158, 18)
        Me.lblDescTipoUtilizImovel.Name = "lblDescTipoUtilizImovel"
        Me.lblDescTipoUtilizImovel.Size = New System.Drawing.Size(145, 13)
        Me.lblDescTipoUtilizImovel.TabIndex = 13
        Me.lblDescTipoUtilizImovel.Text = "desc_lblDescTipoUtilizImovel"
        '
        'mskTipoUtilizImovel
        '
        Me.mskTipoUtilizImovel.AsciiOnly = True
        Me.mskTipoUtilizImovel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskTipoUtilizImovel.Location = New System.Drawing.Point(96, 15)
        Me.mskTipoUtilizImovel.Name = "mskTipoUtilizImovel"
        Me.mskTipoUtilizImovel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.mskTipoUtilizImovel.Size = New System.Drawing.Size(31, 20)
        Me.mskTipoUtilizImovel.TabIndex = 0
        '
        'lblTipoUtilizImovel
        '
        Me.lblTipoUtilizImovel.AutoSize = True
        Me.lblTipoUtilizImovel.Location = New System.Drawing.Point(9, 18)
        Me.lblTipoUtilizImovel.Name = "lblTipoUtilizImovel"
        Me.lblTipoUtilizImovel.Size = New System.Drawing.Size(85, 17)
        Me.lblTipoUtilizImovel.TabIndex = 10
        Me.lblTipoUtilizImovel.Text = "Campo Boletim:"
        Me.lblTipoUtilizImovel.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblTipoUtilizImovel.UseCompatibleTextRendering = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Button2)
        Me.TabPage3.Controls.Add(Me.dgvTipoImovel)
        Me.TabPage3.Controls.Add(Me.btnFiltrarTipoImovel)
        Me.TabPage3.Controls.Add(Me.lblDescTipoImovel)
        Me.TabPage3.Controls.Add(Me.mskTipoImovel)
        Me.TabPage3.Controls.Add(Me.lblTipoImovel)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(594, 392)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Tipo de Imóvel"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(372, 12)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(85, 23)
        Me.Button2.TabIndex = 18
        Me.Button2.Text = "TABELA TCE"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'dgvTipoImovel
        '
        Me.dgvTipoImovel.AllowUserToAddRows = False
        Me.dgvTipoImovel.AllowUserToDeleteRows = False
        Me.dgvTipoImovel.AllowUserToResizeColumns = False
        Me.dgvTipoImovel.AllowUserToResizeRows = False
        Me.dgvTipoImovel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvTipoImovel.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvTipoImovel.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvTipoImovel.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3})
        Me.dgvTipoImovel.Location = New System.Drawing.Point(6, 52)
        Me.dgvTipoImovel.Name = "dgvTipoImovel"
        Me.dgvTipoImovel.RowHeadersVisible = False
        Me.dgvTipoImovel.Size = New System.Drawing.Size(582, 238)
        Me.dgvTipoImovel.TabIndex = 1
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "CODIGO_TABELA_CAMPO"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewTextBoxColumn1.Frozen = True
        Me.DataGridViewTextBoxColumn1.HeaderText = "Código AR"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 90
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "DESCRICAO_TABELA_CAMPO"
        Me.DataGridViewTextBoxColumn2.Frozen = True
        Me.DataGridViewTextBoxColumn2.HeaderText = "Descrição AR"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 160
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "CODIGO_TCE"
        Me.DataGridViewTextBoxColumn3.HeaderText = "Código TCE"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Width = 200
        '
        'btnFiltrarTipoImovel
        '
        Me.btnFiltrarTipoImovel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFiltrarTipoImovel.ForeColor = System.Drawing.SystemColors.Control
        Me.btnFiltrarTipoImovel.Image = My.Resources.Resources.lookup
        Me.btnFiltrarTipoImovel.Location = New System.Drawing.Point(129, 12)
        Me.btnFiltrarTipoImovel.Name = "btnFiltrarTipoImovel"
        Me.btnFiltrarTipoImovel.Size = New System.Drawing.Size(23, 24)
        Me.btnFiltrarTipoImovel.TabIndex = 16
        Me.btnFiltrarTipoImovel.TabStop = False
        Me.btnFiltrarTipoImovel.UseVisualStyleBackColor = True
        '
        'lblDescTipoImovel
        '
        Me.lblDescTipoImovel.AutoSize = True
        Me.lblDescTipoImovel.Location = New System.Drawing.Point(158, 18)
        Me.lblDescTipoImovel.Name = "lblDescTipoImovel"
        Me.lblDescTipoImovel.Size = New System.Drawing.Size(123, 13)
        Me.lblDescTipoImovel.TabIndex = 17
        Me.lblDescTipoImovel.Text = "desc_lblDescTipoImovel"
        '
        'mskTipoImovel
        '
        Me.mskTipoImovel.AsciiOnly = True
        Me.mskTipoImovel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskTipoImovel.Location = New System.Drawing.Point(96, 15)
        Me.mskTipoImovel.Name = "mskTipoImovel"
        Me.mskTipoImovel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.mskTipoImovel.Size = New System.Drawing.Size(31, 20)
        Me.mskTipoImovel.TabIndex = 0
        '
        'lblTipoImovel
        '
        Me.lblTipoImovel.AutoSize = True
        Me.lblTipoImovel.Location = New System.Drawing.Point(9, 18)
        Me.lblTipoImovel.Name = "lblTipoImovel"
        Me.lblTipoImovel.Size = New System.Drawing.Size(85, 17)
        Me.lblTipoImovel.TabIndex = 15
        Me.lblTipoImovel.Text = "Campo Boletim:"
        Me.lblTipoImovel.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblTipoImovel.UseCompatibleTextRendering = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Button3)
        Me.TabPage4.Controls.Add(Me.dgvTipoCondicaoContribuinte)
        Me.TabPage4.Controls.Add(Me.btnFiltrarTipoCondicaoContribuinte)
        Me.TabPage4.Controls.Add(Me.lblDescTipoCondicaoContribuinte)
        Me.TabPage4.Controls.Add(Me.mskTipoCondicaoContribuinte)
        Me.TabPage4.Controls.Add(Me.lblTipoCondicaoContribuinte)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(594, 392)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Tipo de Condição do Contribuinte"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(372, 12)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(85, 23)
        Me.Button3.TabIndex = 22
        Me.Button3.Text = "TABELA TCE"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'dgvTipoCondicaoContribuinte
        '
        Me.dgvTipoCondicaoContribuinte.AllowUserToAddRows = False
        Me.dgvTipoCondicaoContribuinte.AllowUserToDeleteRows = False
        Me.dgvTipoCondicaoContribuinte.AllowUserToResizeColumns = False
        Me.dgvTipoCondicaoContribuinte.AllowUserToResizeRows = False
        Me.dgvTipoCondicaoContribuinte.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvTipoCondicaoContribuinte.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvTipoCondicaoContribuinte.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvTipoCondicaoContribuinte.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6})
        Me.dgvTipoCondicaoContribuinte.Location = New System.Drawing.Point(6, 52)
        Me.dgvTipoCondicaoContribuinte.Name = "dgvTipoCondicaoContribuinte"
        Me.dgvTipoCondicaoContribuinte.RowHeadersVisible = False
        Me.dgvTipoCondicaoContribuinte.Size = New System.Drawing.Size(582, 238)
        Me.dgvTipoCondicaoContribuinte.TabIndex = 1
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "CODIGO_TABELA_CAMPO"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewTextBoxColumn4.Frozen = True
        Me.DataGridViewTextBoxColumn4.HeaderText = "Código AR"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Width = 90
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "DESCRICAO_TABELA_CAMPO"
        Me.DataGridViewTextBoxColumn5.Frozen = True
        Me.DataGridViewTextBoxColumn5.HeaderText = "Descrição AR"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Width = 160
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "CODIGO_TCE"
        Me.DataGridViewTextBoxColumn6.HeaderText = "Código TCE"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.Width = 200
        '
        'btnFiltrarTipoCondicaoContribuinte
        '
        Me.btnFiltrarTipoCondicaoContribuinte.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFiltrarTipoCondicaoContribuinte.ForeColor = System.Drawing.SystemColors.Control
        Me.btnFiltrarTipoCondicaoContribuinte.Image = My.Resources.Resources.lookup
        Me.btnFiltrarTipoCondicaoContribuinte.Location = New System.Drawing.Point(129, 12)
        Me.btnFiltrarTipoCondicaoContribuinte.Name = "btnFiltrarTipoCondicaoContribuinte"
        Me.btnFiltrarTipoCondicaoContribuinte.Size = New System.Drawing.Size(23, 24)
        Me.btnFiltrarTipoCondicaoContribuinte.TabIndex = 20
        Me.btnFiltrarTipoCondicaoContribuinte.TabStop = False
        Me.btnFiltrarTipoCondicaoContribuinte.UseVisualStyleBackColor = True
        '
        'lblDescTipoCondicaoContribuinte
        '
        Me.lblDescTipoCondicaoContribuinte.AutoSize = True
        Me.lblDescTipoCondicaoContribuinte.Location = New System.Drawing.Point(158, 18)
        Me.lblDescTipoCondicaoContribuinte.Name = "lblDescTipoCondicaoContribuinte"
        Me.lblDescTipoCondicaoContribuinte.Size = New System.Drawing.Size(193, 13)
        Me.lblDescTipoCondicaoContribuinte.TabIndex = 21
        Me.lblDescTipoCondicaoContribuinte.Text = "desc_lblDescTipoCondicaoContribuinte"
        '
        'mskTipoCondicaoContribuinte
        '
        Me.mskTipoCondicaoContribuinte.AsciiOnly = True
        Me.mskTipoCondicaoContribuinte.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mskTipoCondicaoContribuinte.Location = New System.Drawing.Point(96, 15)
        Me.mskTipoCondicaoContribuinte.Name = "mskTipoCondicaoContribuinte"
        Me.mskTipoCondicaoContribuinte.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.mskTipoCondicaoContribuinte.Size = New System.Drawing.Size(31, 20)
        Me.mskTipoCondicaoContribuinte.TabIndex = 0
        '
        'lblTipoCondicaoContribuinte
        '
        Me.lblTipoCondicaoContribuinte.AutoSize = True
        Me.lblTipoCondicaoContribuinte.Location = New System.Drawing.Point(9, 18)
        Me.lblTipoCondicaoContribuinte.Name = "lblTipoCondicaoContribuinte"
        Me.lblTipoCondicaoContribuinte.Size = New System.Drawing.Size(85, 17)
        Me.lblTipoCondicaoContribuinte.TabIndex = 19
        Me.lblTipoCondicaoContribuinte.Text = "Campo Boletim:"
        Me.lblTipoCondicaoContribuinte.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblTipoCondicaoContribuinte.UseCompatibleTextRendering = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.btnConsultaTipoCadTrib)
        Me.TabPage5.Controls.Add(Me.dgvTarifas)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(594, 392)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Tipos de Créditos - Tarifas"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'btnConsultaTipoCadTrib
        '
        Me.btnConsultaTipoCadTrib.Location = New System.Drawing.Point(393, 15)
        Me.btnConsultaTipoCadTrib.Name = "btnConsultaTipoCadTrib"
        Me.btnConsultaTipoCadTrib.Size = New System.Drawing.Size(195, 23)
        Me.btnConsultaTipoCadTrib.TabIndex = 24
        Me.btnConsultaTipoCadTrib.Text = "Consulta Tipo de Cadastro/Tributo"
        Me.btnConsultaTipoCadTrib.UseVisualStyleBackColor = True
        '
        'dgvTarifas
        '
        Me.dgvTarifas.AllowUserToResizeColumns = False
        Me.dgvTarifas.AllowUserToResizeRows = False
        Me.dgvTarifas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvTarifas.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvTarifas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvTarifas.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Excluir, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8, Me.DataGridViewTextBoxColumn9, Me.DataGridViewTextBoxColumn10})
        Me.dgvTarifas.Location = New System.Drawing.Point(6, 52)
        Me.dgvTarifas.Name = "dgvTarifas"
        Me.dgvTarifas.RowHeadersVisible = False
        Me.dgvTarifas.Size = New System.Drawing.Size(582, 334)
        Me.dgvTarifas.TabIndex = 23
        '
        'Excluir
        '
        Me.Excluir.Frozen = True
        Me.Excluir.HeaderText = ""
        Me.Excluir.Name = "Excluir"
        Me.Excluir.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Excluir.Text = "Excluir"
        Me.Excluir.UseColumnTextForButtonValue = True
        Me.Excluir.Width = 50
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.DataPropertyName = "CODIGO_TIPO_CADASTRO"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.DataGridViewTextBoxColumn7.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewTextBoxColumn7.Frozen = True
        Me.DataGridViewTextBoxColumn7.HeaderText = "Cód. Tipo Cadastro"
        Me.DataGridViewTextBoxColumn7.MaxInputLength = 4
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn7.Width = 110
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.DataPropertyName = "DESCRICAO_TIPO_CADASTRO"
        Me.DataGridViewTextBoxColumn8.Frozen = True
        Me.DataGridViewTextBoxColumn8.HeaderText = "Descr. Tipo Cadastro"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.Width = 140
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.DataPropertyName = "CODIGO_TRIBUTO"
        Me.DataGridViewTextBoxColumn9.Frozen = True
        Me.DataGridViewTextBoxColumn9.HeaderText = "Cód. Tributo"
        Me.DataGridViewTextBoxColumn9.MaxInputLength = 4
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn9.Width = 90
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.DataPropertyName = "DESCRICAO_TRIBUTO"
        Me.DataGridViewTextBoxColumn10.Frozen = True
        Me.DataGridViewTextBoxColumn10.HeaderText = "Descr. Tributo"
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.ReadOnly = True
        Me.DataGridViewTextBoxColumn10.Width = 180
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'frmParametrosAR
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(623, 449)
        Me.Controls.Add(Me.tabParametros)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmParametrosAR"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Parâmetros Gerais"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.tabParametros.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.gbLogin.ResumeLayout(False)
        Me.gbLogin.PerformLayout()
        Me.gbCampoBoletim.ResumeLayout(False)
        Me.gbCampoBoletim.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.dgvTipoUtilizacaoImovel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.dgvTipoImovel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.dgvTipoCondicaoContribuinte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        CType(Me.dgvTarifas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
