<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportacao
    Inherits Torravo.GP.frmBase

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

    'Required by the Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim GridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim GridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim GridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportacao))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.panRegistroLido = New SUControls.SUSSPanel()
        Me.cmdOrigemDestino = New SUControls.SUCommandButton()
        Me.cmdFiltroOrelha = New SUControls.SUCommandButton()
        Me.cmdCamposTabela = New SUControls.SUCommandButton()
        Me.picPrincipal = New SUControls.SUTab()
        Me.picPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.Pagina1 = New SUControls.SUPictureBox()
        Me.fraOrigem = New SUControls.SUFrame()
        Me.cboTabela = New SUControls.SUComboBox()
        Me.lblComumi0 = New SUControls.SULabel()
        Me.fraDestino = New SUControls.SUFrame()
        Me.chkNmCamposPrimeiraLinha = New SUControls.SUCheckBox()
        Me.txtNMArquivoIntegracao = New SUControls.SUMask()
        Me.cboTipoFormatacao = New SUControls.SUComboBox()
        Me.txtSeparadorCampo = New SUControls.SUMask()
        Me.fraDatas = New SUControls.SUFrame()
        Me.txtinDelimitadorData = New SUControls.SUMask()
        Me.chkAno4Digitos = New SUControls.SUCheckBox()
        Me.cboFormatoData = New SUControls.SUComboBox()
        Me.lblComumi5 = New SUControls.SULabel()
        Me.lblComumi4 = New SUControls.SULabel()
        Me.lblComumi2 = New SUControls.SULabel()
        Me.lblComumi3 = New SUControls.SULabel()
        Me.lblComumi1 = New SUControls.SULabel()
        Me.picPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.Pagina2 = New SUControls.SUPictureBox()
        Me.tgrTabelaDB = New SUControls.SUGrid()
        Me.picPrincipal_TabPage2 = New System.Windows.Forms.TabPage()
        Me.Pagina3 = New SUControls.SUPictureBox()
        Me.tgrSelecao = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmd = New SUControls.SUCommonDialog()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal.SuspendLayout()
        Me.picPrincipal_TabPage0.SuspendLayout()
        CType(Me.Pagina1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pagina1.SuspendLayout()
        Me.fraOrigem.SuspendLayout()
        Me.fraDestino.SuspendLayout()
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSeparadorCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDatas.SuspendLayout()
        CType(Me.txtinDelimitadorData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage1.SuspendLayout()
        CType(Me.Pagina2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pagina2.SuspendLayout()
        CType(Me.tgrTabelaDB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage2.SuspendLayout()
        CType(Me.Pagina3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pagina3.SuspendLayout()
        CType(Me.tgrSelecao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panRegistroLido
        '
        Me.panRegistroLido.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.panRegistroLido.BackColor = System.Drawing.SystemColors.Control
        Me.panRegistroLido.FloodType = VBLibrary.Threed.Constants_FloodType.flNone
        Me.panRegistroLido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panRegistroLido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.panRegistroLido.Location = New System.Drawing.Point(348, 31)
        Me.panRegistroLido.Name = "panRegistroLido"
        Me.panRegistroLido.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.xpPicturAndGradiant
        Me.panRegistroLido.Size = New System.Drawing.Size(245, 21)
        Me.panRegistroLido.TabIndex = 13
        Me.panRegistroLido.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.panRegistroLido.Visible = False
        '
        'cmdOrigemDestino
        '
        Me.cmdOrigemDestino.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOrigemDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOrigemDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOrigemDestino.Location = New System.Drawing.Point(616, 144)
        Me.cmdOrigemDestino.Name = "cmdOrigemDestino"
        Me.cmdOrigemDestino.Size = New System.Drawing.Size(97, 21)
        Me.cmdOrigemDestino.TabIndex = 11
        Me.cmdOrigemDestino.TabStop = False
        Me.cmdOrigemDestino.Text = "&Origem/Destino"
        Me.cmdOrigemDestino.UseVisualStyleBackColor = False
        '
        'cmdFiltroOrelha
        '
        Me.cmdFiltroOrelha.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFiltroOrelha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFiltroOrelha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFiltroOrelha.Location = New System.Drawing.Point(616, 115)
        Me.cmdFiltroOrelha.Name = "cmdFiltroOrelha"
        Me.cmdFiltroOrelha.Size = New System.Drawing.Size(45, 21)
        Me.cmdFiltroOrelha.TabIndex = 10
        Me.cmdFiltroOrelha.TabStop = False
        Me.cmdFiltroOrelha.Text = "Fil&tro"
        Me.cmdFiltroOrelha.UseVisualStyleBackColor = False
        '
        'cmdCamposTabela
        '
        Me.cmdCamposTabela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCamposTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCamposTabela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCamposTabela.Location = New System.Drawing.Point(616, 88)
        Me.cmdCamposTabela.Name = "cmdCamposTabela"
        Me.cmdCamposTabela.Size = New System.Drawing.Size(109, 21)
        Me.cmdCamposTabela.TabIndex = 9
        Me.cmdCamposTabela.TabStop = False
        Me.cmdCamposTabela.Text = "Ca&mpos da Tabela"
        Me.cmdCamposTabela.UseVisualStyleBackColor = False
        '
        'picPrincipal
        '
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage0)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage1)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage2)
        Me.picPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal.ItemSize = New System.Drawing.Size(62, 20)
        Me.picPrincipal.Location = New System.Drawing.Point(5, 51)
        Me.picPrincipal.Multiline = True
        Me.picPrincipal.Name = "picPrincipal"
        Me.picPrincipal.SelectedIndex = 0
        Me.picPrincipal.ShowToolTips = True
        Me.picPrincipal.Size = New System.Drawing.Size(582, 241)
        Me.picPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picPrincipal.Tab = 0
        Me.picPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picPrincipal.TabIndex = 8
        Me.picPrincipal.TabMaxWidth = 0.0!
        Me.picPrincipal.TabStop = False
        '
        'picPrincipal_TabPage0
        '
        Me.picPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage0.Controls.Add(Me.Pagina1)
        Me.picPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage0.Name = "picPrincipal_TabPage0"
        Me.picPrincipal_TabPage0.Size = New System.Drawing.Size(574, 213)
        Me.picPrincipal_TabPage0.TabIndex = 0
        Me.picPrincipal_TabPage0.Text = "Origem/Destino"
        '
        'Pagina1
        '
        Me.Pagina1.AutoRedraw = True
        Me.Pagina1.BackColor = System.Drawing.SystemColors.Control
        Me.Pagina1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Pagina1.Controls.Add(Me.fraOrigem)
        Me.Pagina1.Controls.Add(Me.fraDestino)
        Me.Pagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pagina1.ForeColor = System.Drawing.SystemColors.Control
        Me.Pagina1.Location = New System.Drawing.Point(4, 4)
        Me.Pagina1.Name = "Pagina1"
        Me.Pagina1.Size = New System.Drawing.Size(565, 209)
        Me.Pagina1.TabIndex = 22
        Me.Pagina1.TabStop = False
        '
        'fraOrigem
        '
        Me.fraOrigem.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrigem.Controls.Add(Me.cboTabela)
        Me.fraOrigem.Controls.Add(Me.lblComumi0)
        Me.fraOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrigem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrigem.Location = New System.Drawing.Point(4, 4)
        Me.fraOrigem.Name = "fraOrigem"
        Me.fraOrigem.Size = New System.Drawing.Size(229, 197)
        Me.fraOrigem.TabIndex = 0
        Me.fraOrigem.TabStop = False
        Me.fraOrigem.Text = "Origem das informações"
        '
        'cboTabela
        '
        Me.cboTabela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTabela.HelpContextID = 1
        Me.cboTabela.Location = New System.Drawing.Point(12, 35)
        Me.cboTabela.Name = "cboTabela"
        Me.cboTabela.Size = New System.Drawing.Size(197, 21)
        Me.cboTabela.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTabela.TabIndex = 0
        '
        'lblComumi0
        '
        Me.lblComumi0.BackColor = System.Drawing.SystemColors.Control
        Me.lblComumi0.BackStyle = VBLibrary.VB6BackStyleConstants.vbBSTransparent
        Me.lblComumi0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComumi0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComumi0.Location = New System.Drawing.Point(4, 20)
        Me.lblComumi0.Name = "lblComumi0"
        Me.lblComumi0.Size = New System.Drawing.Size(94, 17)
        Me.lblComumi0.TabIndex = 23
        Me.lblComumi0.Text = "Nome da Tabela:"
        Me.lblComumi0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraDestino
        '
        Me.fraDestino.BackColor = System.Drawing.SystemColors.Control
        Me.fraDestino.Controls.Add(Me.chkNmCamposPrimeiraLinha)
        Me.fraDestino.Controls.Add(Me.txtNMArquivoIntegracao)
        Me.fraDestino.Controls.Add(Me.cboTipoFormatacao)
        Me.fraDestino.Controls.Add(Me.txtSeparadorCampo)
        Me.fraDestino.Controls.Add(Me.fraDatas)
        Me.fraDestino.Controls.Add(Me.lblComumi2)
        Me.fraDestino.Controls.Add(Me.lblComumi3)
        Me.fraDestino.Controls.Add(Me.lblComumi1)
        Me.fraDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDestino.Location = New System.Drawing.Point(232, 4)
        Me.fraDestino.Name = "fraDestino"
        Me.fraDestino.Size = New System.Drawing.Size(325, 197)
        Me.fraDestino.TabIndex = 1
        Me.fraDestino.TabStop = False
        Me.fraDestino.Text = "Destino das informações"
        '
        'chkNmCamposPrimeiraLinha
        '
        Me.chkNmCamposPrimeiraLinha.BackColor = System.Drawing.SystemColors.Control
        Me.chkNmCamposPrimeiraLinha.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNmCamposPrimeiraLinha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNmCamposPrimeiraLinha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNmCamposPrimeiraLinha.HelpContextID = 8
        Me.chkNmCamposPrimeiraLinha.Location = New System.Drawing.Point(8, 173)
        Me.chkNmCamposPrimeiraLinha.Name = "chkNmCamposPrimeiraLinha"
        Me.chkNmCamposPrimeiraLinha.Size = New System.Drawing.Size(267, 18)
        Me.chkNmCamposPrimeiraLinha.TabIndex = 7
        Me.chkNmCamposPrimeiraLinha.Text = "Armazenar os nomes dos campos na primeira linha: "
        Me.chkNmCamposPrimeiraLinha.UseVisualStyleBackColor = False
        '
        'txtNMArquivoIntegracao
        '
        Me.txtNMArquivoIntegracao.ConsiderNullAsZero = False
        Me.txtNMArquivoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivoIntegracao.HelpButton = True
        Me.txtNMArquivoIntegracao.HelpContextID = 2
        Me.txtNMArquivoIntegracao.KeyPreview = True
        Me.txtNMArquivoIntegracao.Location = New System.Drawing.Point(115, 22)
        Me.txtNMArquivoIntegracao.MaxLength = 32767
        Me.txtNMArquivoIntegracao.Name = "txtNMArquivoIntegracao"
        Me.txtNMArquivoIntegracao.Size = New System.Drawing.Size(204, 20)
        Me.txtNMArquivoIntegracao.TabIndex = 1
        '
        'cboTipoFormatacao
        '
        Me.cboTipoFormatacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoFormatacao.HelpContextID = 3
        Me.cboTipoFormatacao.Location = New System.Drawing.Point(115, 46)
        Me.cboTipoFormatacao.Name = "cboTipoFormatacao"
        Me.cboTipoFormatacao.Size = New System.Drawing.Size(201, 21)
        Me.cboTipoFormatacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoFormatacao.TabIndex = 2
        '
        'txtSeparadorCampo
        '
        Me.txtSeparadorCampo.ConsiderNullAsZero = False
        Me.txtSeparadorCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSeparadorCampo.HelpContextID = 4
        Me.txtSeparadorCampo.KeyPreview = True
        Me.txtSeparadorCampo.Location = New System.Drawing.Point(115, 71)
        Me.txtSeparadorCampo.MaxLength = 3
        Me.txtSeparadorCampo.Name = "txtSeparadorCampo"
        Me.txtSeparadorCampo.Size = New System.Drawing.Size(56, 20)
        Me.txtSeparadorCampo.TabIndex = 3
        '
        'fraDatas
        '
        Me.fraDatas.BackColor = System.Drawing.SystemColors.Control
        Me.fraDatas.Controls.Add(Me.txtinDelimitadorData)
        Me.fraDatas.Controls.Add(Me.chkAno4Digitos)
        Me.fraDatas.Controls.Add(Me.cboFormatoData)
        Me.fraDatas.Controls.Add(Me.lblComumi5)
        Me.fraDatas.Controls.Add(Me.lblComumi4)
        Me.fraDatas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDatas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDatas.Location = New System.Drawing.Point(8, 96)
        Me.fraDatas.Name = "fraDatas"
        Me.fraDatas.Size = New System.Drawing.Size(311, 69)
        Me.fraDatas.TabIndex = 4
        Me.fraDatas.TabStop = False
        Me.fraDatas.Text = "Datas"
        '
        'txtinDelimitadorData
        '
        Me.txtinDelimitadorData.ConsiderNullAsZero = False
        Me.txtinDelimitadorData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtinDelimitadorData.HelpContextID = 7
        Me.txtinDelimitadorData.KeyPreview = True
        Me.txtinDelimitadorData.Location = New System.Drawing.Point(104, 43)
        Me.txtinDelimitadorData.MaxLength = 1
        Me.txtinDelimitadorData.Name = "txtinDelimitadorData"
        Me.txtinDelimitadorData.Size = New System.Drawing.Size(21, 20)
        Me.txtinDelimitadorData.TabIndex = 6
        '
        'chkAno4Digitos
        '
        Me.chkAno4Digitos.BackColor = System.Drawing.SystemColors.Control
        Me.chkAno4Digitos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAno4Digitos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAno4Digitos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAno4Digitos.HelpContextID = 6
        Me.chkAno4Digitos.Location = New System.Drawing.Point(162, 18)
        Me.chkAno4Digitos.Name = "chkAno4Digitos"
        Me.chkAno4Digitos.Size = New System.Drawing.Size(143, 18)
        Me.chkAno4Digitos.TabIndex = 5
        Me.chkAno4Digitos.Text = "Ano com quatro dígitos:"
        Me.chkAno4Digitos.UseVisualStyleBackColor = False
        '
        'cboFormatoData
        '
        Me.cboFormatoData.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormatoData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFormatoData.HelpContextID = 5
        Me.cboFormatoData.Location = New System.Drawing.Point(92, 16)
        Me.cboFormatoData.Name = "cboFormatoData"
        Me.cboFormatoData.Size = New System.Drawing.Size(53, 21)
        Me.cboFormatoData.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFormatoData.TabIndex = 4
        '
        'lblComumi5
        '
        Me.lblComumi5.BackColor = System.Drawing.SystemColors.Control
        Me.lblComumi5.BackStyle = VBLibrary.VB6BackStyleConstants.vbBSTransparent
        Me.lblComumi5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComumi5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComumi5.Location = New System.Drawing.Point(-10, 47)
        Me.lblComumi5.Name = "lblComumi5"
        Me.lblComumi5.Size = New System.Drawing.Size(114, 13)
        Me.lblComumi5.TabIndex = 19
        Me.lblComumi5.Text = "Delimitador de data:"
        Me.lblComumi5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComumi4
        '
        Me.lblComumi4.BackColor = System.Drawing.SystemColors.Control
        Me.lblComumi4.BackStyle = VBLibrary.VB6BackStyleConstants.vbBSTransparent
        Me.lblComumi4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComumi4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComumi4.Location = New System.Drawing.Point(-16, 19)
        Me.lblComumi4.Name = "lblComumi4"
        Me.lblComumi4.Size = New System.Drawing.Size(107, 17)
        Me.lblComumi4.TabIndex = 20
        Me.lblComumi4.Text = "Formato de data:"
        Me.lblComumi4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComumi2
        '
        Me.lblComumi2.BackColor = System.Drawing.SystemColors.Control
        Me.lblComumi2.BackStyle = VBLibrary.VB6BackStyleConstants.vbBSTransparent
        Me.lblComumi2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComumi2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComumi2.Location = New System.Drawing.Point(5, 50)
        Me.lblComumi2.Name = "lblComumi2"
        Me.lblComumi2.Size = New System.Drawing.Size(109, 17)
        Me.lblComumi2.TabIndex = 24
        Me.lblComumi2.Text = "Tipo de formatação:"
        Me.lblComumi2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComumi3
        '
        Me.lblComumi3.BackColor = System.Drawing.SystemColors.Control
        Me.lblComumi3.BackStyle = VBLibrary.VB6BackStyleConstants.vbBSTransparent
        Me.lblComumi3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComumi3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComumi3.Location = New System.Drawing.Point(5, 74)
        Me.lblComumi3.Name = "lblComumi3"
        Me.lblComumi3.Size = New System.Drawing.Size(109, 13)
        Me.lblComumi3.TabIndex = 25
        Me.lblComumi3.Text = "Separador de campo:"
        Me.lblComumi3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComumi1
        '
        Me.lblComumi1.BackColor = System.Drawing.SystemColors.Control
        Me.lblComumi1.BackStyle = VBLibrary.VB6BackStyleConstants.vbBSTransparent
        Me.lblComumi1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComumi1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComumi1.Location = New System.Drawing.Point(5, 25)
        Me.lblComumi1.Name = "lblComumi1"
        Me.lblComumi1.Size = New System.Drawing.Size(109, 17)
        Me.lblComumi1.TabIndex = 26
        Me.lblComumi1.Text = "Nome do Arquivo:"
        Me.lblComumi1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picPrincipal_TabPage1
        '
        Me.picPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage1.Controls.Add(Me.Pagina2)
        Me.picPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage1.Name = "picPrincipal_TabPage1"
        Me.picPrincipal_TabPage1.Size = New System.Drawing.Size(574, 213)
        Me.picPrincipal_TabPage1.TabIndex = 1
        Me.picPrincipal_TabPage1.Text = "Campos da Tabela"
        '
        'Pagina2
        '
        Me.Pagina2.AutoRedraw = True
        Me.Pagina2.BackColor = System.Drawing.SystemColors.Control
        Me.Pagina2.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Pagina2.Controls.Add(Me.tgrTabelaDB)
        Me.Pagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.Pagina2.Location = New System.Drawing.Point(4, 4)
        Me.Pagina2.Name = "Pagina2"
        Me.Pagina2.Size = New System.Drawing.Size(565, 209)
        Me.Pagina2.TabIndex = 12
        Me.Pagina2.TabStop = False
        '
        'tgrTabelaDB
        '
        Me.tgrTabelaDB.AutoRedraw = True
        Me.tgrTabelaDB.Editable = True
        Me.tgrTabelaDB.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrTabelaDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrTabelaDB.HelpContextID = 20
        Me.tgrTabelaDB.KeyPreview = True
        GridColumn1.Alignment = SUControls.SUGridAlignment.LeftJustify
        GridColumn1.Header = "Nome do campo"
        GridColumn1.Length = 0
        GridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn1.VListStyle = 0
        GridColumn1.Width = 59
        GridColumn1.ZeroIsValid = False
        GridColumn2.Editable = True
        GridColumn2.Header = "Exporta"
        GridColumn2.Length = 3
        GridColumn2.Required = True
        GridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        GridVListItem1.Data = "Sim"
        GridVListItem1.Text = "A"
        GridVListItem2.Data = "Não"
        GridVListItem2.Text = "O"
        GridColumn2.VList.Add(GridVListItem1)
        GridColumn2.VList.Add(GridVListItem2)
        GridColumn2.VListDefault = 1
        GridColumn2.VListStyle = 1
        GridColumn2.VListType = SUControls.SUGridVListType.ItemData
        GridColumn2.Width = 11
        GridColumn2.ZeroIsValid = False
        GridColumn3.Alignment = SUControls.SUGridAlignment.RightJustify
        GridColumn3.DataType = SUControls.SUGridColumnDataType.Numeric
        GridColumn3.Editable = True
        GridColumn3.Header = "Início"
        GridColumn3.Length = 3
        GridColumn3.Mask = "###"
        GridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn3.VListStyle = 0
        GridColumn3.Width = 6
        GridColumn3.ZeroIsValid = False
        GridColumn4.Alignment = SUControls.SUGridAlignment.RightJustify
        GridColumn4.DataType = SUControls.SUGridColumnDataType.Numeric
        GridColumn4.Editable = True
        GridColumn4.Header = "Largura"
        GridColumn4.Length = 3
        GridColumn4.Mask = "###"
        GridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn4.VListStyle = 0
        GridColumn4.Width = 8
        GridColumn4.ZeroIsValid = False
        GridLayout1.Columns.Add(GridColumn1)
        GridLayout1.Columns.Add(GridColumn2)
        GridLayout1.Columns.Add(GridColumn3)
        GridLayout1.Columns.Add(GridColumn4)
        Me.tgrTabelaDB.Layouts.Add(GridLayout1)
        Me.tgrTabelaDB.LineInsertType = SUControls.SUGridLineInsertType.AfterCurrent
        Me.tgrTabelaDB.Location = New System.Drawing.Point(4, 12)
        Me.tgrTabelaDB.Name = "tgrTabelaDB"
        Me.tgrTabelaDB.Size = New System.Drawing.Size(557, 178)
        Me.tgrTabelaDB.TabIndex = 12
        '
        'picPrincipal_TabPage2
        '
        Me.picPrincipal_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage2.Controls.Add(Me.Pagina3)
        Me.picPrincipal_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage2.Name = "picPrincipal_TabPage2"
        Me.picPrincipal_TabPage2.Size = New System.Drawing.Size(574, 213)
        Me.picPrincipal_TabPage2.TabIndex = 2
        Me.picPrincipal_TabPage2.Text = "Filtro"
        '
        'Pagina3
        '
        Me.Pagina3.AutoRedraw = True
        Me.Pagina3.BackColor = System.Drawing.SystemColors.Control
        Me.Pagina3.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Pagina3.Controls.Add(Me.tgrSelecao)
        Me.Pagina3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pagina3.ForeColor = System.Drawing.SystemColors.Control
        Me.Pagina3.Location = New System.Drawing.Point(4, 4)
        Me.Pagina3.Name = "Pagina3"
        Me.Pagina3.Size = New System.Drawing.Size(565, 209)
        Me.Pagina3.TabIndex = 15
        Me.Pagina3.TabStop = False
        '
        'tgrSelecao
        '
        Me.tgrSelecao.AutoRedraw = True
        Me.tgrSelecao.Editable = True
        Me.tgrSelecao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrSelecao.HelpContextID = 10
        Me.tgrSelecao.KeyPreview = True
        GridColumn5.Alignment = SUControls.SUGridAlignment.LeftJustify
        GridColumn5.Editable = True
        GridColumn5.FetchAttributes = True
        GridColumn5.Header = "Nome do campo"
        GridColumn5.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        GridColumn5.LeaveIfEmpty = True
        GridColumn5.LeaveIfZero = True
        GridColumn5.Length = 30
        GridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn5.VListStyle = 0
        GridColumn5.Width = 37
        GridColumn5.ZeroIsValid = False
        GridColumn6.Alignment = SUControls.SUGridAlignment.LeftJustify
        GridColumn6.Editable = True
        GridColumn6.Header = "Argumento"
        GridColumn6.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        GridColumn6.Length = 0
        GridColumn6.Required = True
        GridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn6.VListStyle = 0
        GridColumn6.Width = 20
        GridColumn6.ZeroIsValid = False
        GridColumn7.Alignment = SUControls.SUGridAlignment.LeftJustify
        GridColumn7.Editable = True
        GridColumn7.Header = "Conteúdo"
        GridColumn7.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        GridColumn7.Length = 0
        GridColumn7.Required = True
        GridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn7.VListStyle = 0
        GridColumn7.Width = 21
        GridColumn7.ZeroIsValid = False
        GridColumn8.Alignment = SUControls.SUGridAlignment.LeftJustify
        GridColumn8.Editable = True
        GridColumn8.Header = "Condição"
        GridColumn8.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        GridColumn8.Length = 0
        GridColumn8.Required = True
        GridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        GridColumn8.VListStyle = 0
        GridColumn8.Width = 8
        GridColumn8.ZeroIsValid = False
        GridLayout2.Columns.Add(GridColumn5)
        GridLayout2.Columns.Add(GridColumn6)
        GridLayout2.Columns.Add(GridColumn7)
        GridLayout2.Columns.Add(GridColumn8)
        Me.tgrSelecao.Layouts.Add(GridLayout2)
        Me.tgrSelecao.LineInsertType = SUControls.SUGridLineInsertType.AfterCurrent
        Me.tgrSelecao.Location = New System.Drawing.Point(0, 8)
        Me.tgrSelecao.Name = "tgrSelecao"
        Me.tgrSelecao.Size = New System.Drawing.Size(557, 178)
        Me.tgrSelecao.TabIndex = 15
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton4.AccessKey = "R"
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Grade"
        SuButtonBarButton3.AccessKey = "X"
        SuButtonBarButton3.Enabled = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Executa"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(592, 39)
        Me.sbbButtonBar.TabIndex = 21
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8.0!
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Me
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'frmExportacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(592, 297)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.panRegistroLido)
        Me.Controls.Add(Me.cmdOrigemDestino)
        Me.Controls.Add(Me.cmdFiltroOrelha)
        Me.Controls.Add(Me.cmdCamposTabela)
        Me.Controls.Add(Me.picPrincipal)
        Me.HelpContextID = 494000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(94, 126)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmExportacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Exportação de dados"
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal.ResumeLayout(False)
        Me.picPrincipal_TabPage0.ResumeLayout(False)
        CType(Me.Pagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina1.ResumeLayout(False)
        Me.fraOrigem.ResumeLayout(False)
        Me.fraDestino.ResumeLayout(False)
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSeparadorCampo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDatas.ResumeLayout(False)
        CType(Me.txtinDelimitadorData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage1.ResumeLayout(False)
        CType(Me.Pagina2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina2.ResumeLayout(False)
        CType(Me.tgrTabelaDB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage2.ResumeLayout(False)
        CType(Me.Pagina3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina3.ResumeLayout(False)
        CType(Me.tgrSelecao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents panRegistroLido As SUControls.SUSSPanel
    Public WithEvents cmdOrigemDestino As SUControls.SUCommandButton
    Public WithEvents cmdFiltroOrelha As SUControls.SUCommandButton
    Public WithEvents cmdCamposTabela As SUControls.SUCommandButton
    Public WithEvents picPrincipal As SUControls.SUTab
    Public WithEvents picPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Pagina1 As SUControls.SUPictureBox
    Public WithEvents fraOrigem As SUControls.SUFrame
    Public WithEvents cboTabela As SUControls.SUComboBox
    Public WithEvents lblComumi0 As SUControls.SULabel
    Public WithEvents fraDestino As SUControls.SUFrame
    Public WithEvents chkNmCamposPrimeiraLinha As SUControls.SUCheckBox
    Public WithEvents txtNMArquivoIntegracao As SUControls.SUMask
    Public WithEvents cboTipoFormatacao As SUControls.SUComboBox
    Public WithEvents txtSeparadorCampo As SUControls.SUMask
    Public WithEvents fraDatas As SUControls.SUFrame
    Public WithEvents txtinDelimitadorData As SUControls.SUMask
    Public WithEvents chkAno4Digitos As SUControls.SUCheckBox
    Public WithEvents cboFormatoData As SUControls.SUComboBox
    Public WithEvents lblComumi5 As SUControls.SULabel
    Public WithEvents lblComumi4 As SUControls.SULabel
    Public WithEvents lblComumi2 As SUControls.SULabel
    Public WithEvents lblComumi3 As SUControls.SULabel
    Public WithEvents lblComumi1 As SUControls.SULabel
    Public WithEvents picPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Pagina2 As SUControls.SUPictureBox
    Public WithEvents tgrTabelaDB As SUControls.SUGrid
    Public WithEvents picPrincipal_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents Pagina3 As SUControls.SUPictureBox
    Public WithEvents tgrSelecao As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmd As SUControls.SUCommonDialog
End Class
