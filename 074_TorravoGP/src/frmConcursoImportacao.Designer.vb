<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConcursoImportacao
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrConcursoImportacao)


    'OBSERVACAO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando-se o Windows Form Designer.
    'Não o modifique usando o editor de códigos.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConcursoImportacao))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.txtdsFormatacao = New SUControls.SUMask()
        Me.mskcdFormatacao = New SUControls.SUMask()
        Me.cmdCamposTabela = New SUControls.SUCommandButton()
        Me.cmdOrigemDestino = New SUControls.SUCommandButton()
        Me.picPrincipal = New SUControls.SUTab()
        Me.picPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.Pagina1 = New SUControls.SUPictureBox()
        Me.fraDestino = New SUControls.SUFrame()
        Me.cboTabela = New SUControls.SUComboBox()
        Me.lblComumi5 = New SUControls.SULabel()
        Me.fraOrigem = New SUControls.SUFrame()
        Me.txtSeparadorCampo = New SUControls.SUMask()
        Me.cboTipoFormatacao = New SUControls.SUComboBox()
        Me.txtNMArquivoIntegracao = New SUControls.SUMask()
        Me.chkNmCamposPrimeiraLinha = New SUControls.SUCheckBox()
        Me.fraDatas = New SUControls.SUFrame()
        Me.txtinDelimitadorData = New SUControls.SUMask()
        Me.chkAno4Digitos = New SUControls.SUCheckBox()
        Me.cboFormatoDataO = New SUControls.SUComboBox()
        Me.lblComumi4 = New SUControls.SULabel()
        Me.lblComumi3 = New SUControls.SULabel()
        Me.lblComumi2 = New SUControls.SULabel()
        Me.lblComumi1 = New SUControls.SULabel()
        Me.lblComumi0 = New SUControls.SULabel()
        Me.picPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.Pagina2 = New SUControls.SUPictureBox()
        Me.tgrArquivoIntegracao = New SUControls.SUGrid()
        Me.tgrTabelaDB = New SUControls.SUGrid()
        Me.lblComumi6 = New SUControls.SULabel()
        Me.lblComumi7 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.Label2 = New SUControls.SULabel()
        CType(Me.txtdsFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal.SuspendLayout()
        Me.picPrincipal_TabPage0.SuspendLayout()
        CType(Me.Pagina1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pagina1.SuspendLayout()
        Me.fraDestino.SuspendLayout()
        Me.fraOrigem.SuspendLayout()
        CType(Me.txtSeparadorCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDatas.SuspendLayout()
        CType(Me.txtinDelimitadorData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage1.SuspendLayout()
        CType(Me.Pagina2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pagina2.SuspendLayout()
        CType(Me.tgrArquivoIntegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrTabelaDB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtdsFormatacao
        '
        Me.txtdsFormatacao.ConsiderNullAsZero = False
        Me.txtdsFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsFormatacao.KeyPreview = True
        Me.txtdsFormatacao.Location = New System.Drawing.Point(205, 40)
        Me.txtdsFormatacao.MaxLength = 20
        Me.txtdsFormatacao.Name = "txtdsFormatacao"
        Me.txtdsFormatacao.Required = True
        Me.txtdsFormatacao.Size = New System.Drawing.Size(343, 20)
        Me.txtdsFormatacao.TabIndex = 1
        '
        'mskcdFormatacao
        '
        Me.mskcdFormatacao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdFormatacao.Caption = "Layout:"
        Me.mskcdFormatacao.ConsiderNullAsZero = False
        Me.mskcdFormatacao.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFormatacao.HelpButton = True
        Me.mskcdFormatacao.KeyPreview = True
        Me.mskcdFormatacao.Location = New System.Drawing.Point(35, 40)
        Me.mskcdFormatacao.Mask = "####"
        Me.mskcdFormatacao.Name = "mskcdFormatacao"
        Me.mskcdFormatacao.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskcdFormatacao.Size = New System.Drawing.Size(102, 20)
        Me.mskcdFormatacao.TabIndex = 0
        '
        'cmdCamposTabela
        '
        Me.cmdCamposTabela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCamposTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCamposTabela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCamposTabela.Location = New System.Drawing.Point(328, 411)
        Me.cmdCamposTabela.Name = "cmdCamposTabela"
        Me.cmdCamposTabela.Size = New System.Drawing.Size(109, 21)
        Me.cmdCamposTabela.TabIndex = 13
        Me.cmdCamposTabela.TabStop = False
        Me.cmdCamposTabela.Text = "&CamposTabela"
        Me.cmdCamposTabela.UseVisualStyleBackColor = False
        '
        'cmdOrigemDestino
        '
        Me.cmdOrigemDestino.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOrigemDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOrigemDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOrigemDestino.Location = New System.Drawing.Point(328, 411)
        Me.cmdOrigemDestino.Name = "cmdOrigemDestino"
        Me.cmdOrigemDestino.Size = New System.Drawing.Size(109, 21)
        Me.cmdOrigemDestino.TabIndex = 2
        Me.cmdOrigemDestino.TabStop = False
        Me.cmdOrigemDestino.Text = "&OrigemDestino"
        Me.cmdOrigemDestino.UseVisualStyleBackColor = False
        '
        'picPrincipal
        '
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage0)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage1)
        Me.picPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal.ItemSize = New System.Drawing.Size(62, 20)
        Me.picPrincipal.Location = New System.Drawing.Point(3, 63)
        Me.picPrincipal.Multiline = True
        Me.picPrincipal.Name = "picPrincipal"
        Me.picPrincipal.SelectedIndex = 0
        Me.picPrincipal.ShowToolTips = True
        Me.picPrincipal.Size = New System.Drawing.Size(713, 240)
        Me.picPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picPrincipal.Tab = CType(0, Short)
        Me.picPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picPrincipal.TabIndex = 22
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
        Me.picPrincipal_TabPage0.Size = New System.Drawing.Size(705, 212)
        Me.picPrincipal_TabPage0.TabIndex = 0
        Me.picPrincipal_TabPage0.Text = "Origem/Destino"
        '
        'Pagina1
        '
        Me.Pagina1.AutoRedraw = True
        Me.Pagina1.BackColor = System.Drawing.SystemColors.Control
        Me.Pagina1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Pagina1.Controls.Add(Me.fraDestino)
        Me.Pagina1.Controls.Add(Me.fraOrigem)
        Me.Pagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pagina1.ForeColor = System.Drawing.SystemColors.Control
        Me.Pagina1.Location = New System.Drawing.Point(12, 8)
        Me.Pagina1.Name = "Pagina1"
        Me.Pagina1.Size = New System.Drawing.Size(690, 209)
        Me.Pagina1.TabIndex = 17
        Me.Pagina1.TabStop = False
        '
        'fraDestino
        '
        Me.fraDestino.BackColor = System.Drawing.SystemColors.Control
        Me.fraDestino.Controls.Add(Me.cboTabela)
        Me.fraDestino.Controls.Add(Me.lblComumi5)
        Me.fraDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDestino.Location = New System.Drawing.Point(393, 6)
        Me.fraDestino.Name = "fraDestino"
        Me.fraDestino.Size = New System.Drawing.Size(283, 197)
        Me.fraDestino.TabIndex = 10
        Me.fraDestino.TabStop = False
        Me.fraDestino.Text = "Destino das Informações"
        '
        'cboTabela
        '
        Me.cboTabela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTabela.Enabled = False
        Me.cboTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTabela.Location = New System.Drawing.Point(12, 34)
        Me.cboTabela.Name = "cboTabela"
        Me.cboTabela.Size = New System.Drawing.Size(197, 21)
        Me.cboTabela.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTabela.TabIndex = 10
        '
        'lblComumi5
        '
        Me.lblComumi5.BackColor = System.Drawing.SystemColors.Control
        Me.lblComumi5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComumi5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComumi5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComumi5.Location = New System.Drawing.Point(9, 19)
        Me.lblComumi5.Name = "lblComumi5"
        Me.lblComumi5.Size = New System.Drawing.Size(89, 21)
        Me.lblComumi5.TabIndex = 18
        Me.lblComumi5.Text = "Nome da Tabela:"
        Me.lblComumi5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraOrigem
        '
        Me.fraOrigem.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrigem.Controls.Add(Me.txtSeparadorCampo)
        Me.fraOrigem.Controls.Add(Me.cboTipoFormatacao)
        Me.fraOrigem.Controls.Add(Me.txtNMArquivoIntegracao)
        Me.fraOrigem.Controls.Add(Me.chkNmCamposPrimeiraLinha)
        Me.fraOrigem.Controls.Add(Me.fraDatas)
        Me.fraOrigem.Controls.Add(Me.lblComumi2)
        Me.fraOrigem.Controls.Add(Me.lblComumi1)
        Me.fraOrigem.Controls.Add(Me.lblComumi0)
        Me.fraOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrigem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrigem.Location = New System.Drawing.Point(9, 6)
        Me.fraOrigem.Name = "fraOrigem"
        Me.fraOrigem.Size = New System.Drawing.Size(382, 197)
        Me.fraOrigem.TabIndex = 3
        Me.fraOrigem.TabStop = False
        Me.fraOrigem.Text = "Origem das Informações"
        '
        'txtSeparadorCampo
        '
        Me.txtSeparadorCampo.ConsiderNullAsZero = False
        Me.txtSeparadorCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSeparadorCampo.KeyPreview = True
        Me.txtSeparadorCampo.Location = New System.Drawing.Point(112, 73)
        Me.txtSeparadorCampo.MaxLength = 3
        Me.txtSeparadorCampo.Name = "txtSeparadorCampo"
        Me.txtSeparadorCampo.Size = New System.Drawing.Size(56, 20)
        Me.txtSeparadorCampo.TabIndex = 5
        '
        'cboTipoFormatacao
        '
        Me.cboTipoFormatacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoFormatacao.Location = New System.Drawing.Point(112, 46)
        Me.cboTipoFormatacao.Name = "cboTipoFormatacao"
        Me.cboTipoFormatacao.Size = New System.Drawing.Size(201, 21)
        Me.cboTipoFormatacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoFormatacao.TabIndex = 4
        '
        'txtNMArquivoIntegracao
        '
        Me.txtNMArquivoIntegracao.ConsiderNullAsZero = False
        Me.txtNMArquivoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivoIntegracao.HelpButton = True
        Me.txtNMArquivoIntegracao.KeyPreview = True
        Me.txtNMArquivoIntegracao.Location = New System.Drawing.Point(112, 20)
        Me.txtNMArquivoIntegracao.MaxLength = 32767
        Me.txtNMArquivoIntegracao.Name = "txtNMArquivoIntegracao"
        Me.txtNMArquivoIntegracao.Size = New System.Drawing.Size(264, 20)
        Me.txtNMArquivoIntegracao.TabIndex = 3
        '
        'chkNmCamposPrimeiraLinha
        '
        Me.chkNmCamposPrimeiraLinha.BackColor = System.Drawing.SystemColors.Control
        Me.chkNmCamposPrimeiraLinha.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNmCamposPrimeiraLinha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNmCamposPrimeiraLinha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNmCamposPrimeiraLinha.Location = New System.Drawing.Point(8, 176)
        Me.chkNmCamposPrimeiraLinha.Name = "chkNmCamposPrimeiraLinha"
        Me.chkNmCamposPrimeiraLinha.Size = New System.Drawing.Size(252, 18)
        Me.chkNmCamposPrimeiraLinha.TabIndex = 9
        Me.chkNmCamposPrimeiraLinha.Text = "&Primeira Linha Contém os Nomes dos Campos:"
        Me.chkNmCamposPrimeiraLinha.UseVisualStyleBackColor = False
        '
        'fraDatas
        '
        Me.fraDatas.BackColor = System.Drawing.SystemColors.Control
        Me.fraDatas.Controls.Add(Me.txtinDelimitadorData)
        Me.fraDatas.Controls.Add(Me.chkAno4Digitos)
        Me.fraDatas.Controls.Add(Me.cboFormatoDataO)
        Me.fraDatas.Controls.Add(Me.lblComumi4)
        Me.fraDatas.Controls.Add(Me.lblComumi3)
        Me.fraDatas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDatas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDatas.Location = New System.Drawing.Point(8, 96)
        Me.fraDatas.Name = "fraDatas"
        Me.fraDatas.Size = New System.Drawing.Size(368, 69)
        Me.fraDatas.TabIndex = 6
        Me.fraDatas.TabStop = False
        Me.fraDatas.Text = "Datas"
        '
        'txtinDelimitadorData
        '
        Me.txtinDelimitadorData.ConsiderNullAsZero = False
        Me.txtinDelimitadorData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtinDelimitadorData.KeyPreview = True
        Me.txtinDelimitadorData.Location = New System.Drawing.Point(104, 44)
        Me.txtinDelimitadorData.MaxLength = 1
        Me.txtinDelimitadorData.Name = "txtinDelimitadorData"
        Me.txtinDelimitadorData.Size = New System.Drawing.Size(21, 20)
        Me.txtinDelimitadorData.TabIndex = 8
        '
        'chkAno4Digitos
        '
        Me.chkAno4Digitos.BackColor = System.Drawing.SystemColors.Control
        Me.chkAno4Digitos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAno4Digitos.Checked = True
        Me.chkAno4Digitos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAno4Digitos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAno4Digitos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAno4Digitos.Location = New System.Drawing.Point(201, 15)
        Me.chkAno4Digitos.Name = "chkAno4Digitos"
        Me.chkAno4Digitos.Size = New System.Drawing.Size(149, 21)
        Me.chkAno4Digitos.TabIndex = 7
        Me.chkAno4Digitos.Text = "Ano com Quatro &Dígitos:"
        Me.chkAno4Digitos.UseVisualStyleBackColor = False
        '
        'cboFormatoDataO
        '
        Me.cboFormatoDataO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormatoDataO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFormatoDataO.Location = New System.Drawing.Point(104, 16)
        Me.cboFormatoDataO.Name = "cboFormatoDataO"
        Me.cboFormatoDataO.Size = New System.Drawing.Size(70, 21)
        Me.cboFormatoDataO.Sorted = True
        Me.cboFormatoDataO.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFormatoDataO.TabIndex = 6
        '
        'lblComumi4
        '
        Me.lblComumi4.BackColor = System.Drawing.SystemColors.Control
        Me.lblComumi4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComumi4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComumi4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComumi4.Location = New System.Drawing.Point(-14, 48)
        Me.lblComumi4.Name = "lblComumi4"
        Me.lblComumi4.Size = New System.Drawing.Size(114, 13)
        Me.lblComumi4.TabIndex = 21
        Me.lblComumi4.Text = "Separador da Data:"
        Me.lblComumi4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComumi3
        '
        Me.lblComumi3.BackColor = System.Drawing.SystemColors.Control
        Me.lblComumi3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComumi3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComumi3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComumi3.Location = New System.Drawing.Point(0, 20)
        Me.lblComumi3.Name = "lblComumi3"
        Me.lblComumi3.Size = New System.Drawing.Size(100, 17)
        Me.lblComumi3.TabIndex = 24
        Me.lblComumi3.Text = "Formato da Data:"
        Me.lblComumi3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComumi2
        '
        Me.lblComumi2.AutoSize = True
        Me.lblComumi2.BackColor = System.Drawing.SystemColors.Control
        Me.lblComumi2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComumi2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComumi2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComumi2.Location = New System.Drawing.Point(-1, 76)
        Me.lblComumi2.Name = "lblComumi2"
        Me.lblComumi2.Size = New System.Drawing.Size(113, 13)
        Me.lblComumi2.TabIndex = 25
        Me.lblComumi2.Text = "Delimitador de Campo:"
        Me.lblComumi2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComumi1
        '
        Me.lblComumi1.AutoSize = True
        Me.lblComumi1.BackColor = System.Drawing.SystemColors.Control
        Me.lblComumi1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComumi1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComumi1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComumi1.Location = New System.Drawing.Point(6, 50)
        Me.lblComumi1.Name = "lblComumi1"
        Me.lblComumi1.Size = New System.Drawing.Size(105, 13)
        Me.lblComumi1.TabIndex = 26
        Me.lblComumi1.Text = "Tipo de Formatação:"
        Me.lblComumi1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComumi0
        '
        Me.lblComumi0.AutoSize = True
        Me.lblComumi0.BackColor = System.Drawing.SystemColors.Control
        Me.lblComumi0.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComumi0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComumi0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComumi0.Location = New System.Drawing.Point(19, 24)
        Me.lblComumi0.Name = "lblComumi0"
        Me.lblComumi0.Size = New System.Drawing.Size(92, 13)
        Me.lblComumi0.TabIndex = 27
        Me.lblComumi0.Text = "Nome do Arquivo:"
        Me.lblComumi0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picPrincipal_TabPage1
        '
        Me.picPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage1.Controls.Add(Me.Pagina2)
        Me.picPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage1.Name = "picPrincipal_TabPage1"
        Me.picPrincipal_TabPage1.Size = New System.Drawing.Size(705, 212)
        Me.picPrincipal_TabPage1.TabIndex = 1
        Me.picPrincipal_TabPage1.Text = "Campos da Tabela"
        '
        'Pagina2
        '
        Me.Pagina2.AutoRedraw = True
        Me.Pagina2.BackColor = System.Drawing.SystemColors.Control
        Me.Pagina2.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Pagina2.Controls.Add(Me.tgrArquivoIntegracao)
        Me.Pagina2.Controls.Add(Me.tgrTabelaDB)
        Me.Pagina2.Controls.Add(Me.lblComumi6)
        Me.Pagina2.Controls.Add(Me.lblComumi7)
        Me.Pagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.Pagina2.Location = New System.Drawing.Point(4, 4)
        Me.Pagina2.Name = "Pagina2"
        Me.Pagina2.Size = New System.Drawing.Size(693, 209)
        Me.Pagina2.TabIndex = 11
        Me.Pagina2.TabStop = False
        '
        'tgrArquivoIntegracao
        '
        Me.tgrArquivoIntegracao.AutoRedraw = True
        Me.tgrArquivoIntegracao.DragIcon = CType(resources.GetObject("tgrArquivoIntegracao.DragIcon"), System.Drawing.Bitmap)
        Me.tgrArquivoIntegracao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrArquivoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrArquivoIntegracao.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn1.Header = "Nome do Campo"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 25
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Header = "Parte"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn2.Length = 4
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 5
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.tgrArquivoIntegracao.Layouts.Add(SuGridLayout1)
        Me.tgrArquivoIntegracao.LineInsertType = SUControls.SUGridLineInsertType.Normal
        Me.tgrArquivoIntegracao.Location = New System.Drawing.Point(15, 20)
        Me.tgrArquivoIntegracao.Name = "tgrArquivoIntegracao"
        Me.tgrArquivoIntegracao.RemoveEmptyRowOnExit = True
        Me.tgrArquivoIntegracao.Size = New System.Drawing.Size(205, 178)
        Me.tgrArquivoIntegracao.TabIndex = 11
        '
        'tgrTabelaDB
        '
        Me.tgrTabelaDB.AutoRedraw = True
        Me.tgrTabelaDB.Editable = True
        Me.tgrTabelaDB.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrTabelaDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrTabelaDB.KeyPreview = True
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.Header = "Nome do Campo"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn3.Length = 0
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 28
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Parte"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "####"
        SuGridColumn4.Required = True
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "N"
        SuGridVListItem2.Data = "O"
        SuGridVListItem2.Text = "O"
        SuGridColumn4.VList.Add(SuGridVListItem1)
        SuGridColumn4.VList.Add(SuGridVListItem2)
        SuGridColumn4.VListDefault = 1
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 5
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Início"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "###0"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 6
        SuGridColumn5.ZeroIsValid = True
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn6.Editable = True
        SuGridColumn6.Header = "Tamanho"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Right
        SuGridColumn6.LeaveIfEmpty = True
        SuGridColumn6.LeaveIfZero = True
        SuGridColumn6.Length = 0
        SuGridColumn6.Mask = "###0"
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 11
        SuGridColumn6.ZeroIsValid = True
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "Conteúdo Informado"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn7.Length = 20
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem3.Data = "A"
        SuGridVListItem3.Text = "T"
        SuGridColumn7.VList.Add(SuGridVListItem3)
        SuGridColumn7.VListDefault = 1
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 20
        SuGridColumn7.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn3)
        SuGridLayout2.Columns.Add(SuGridColumn4)
        SuGridLayout2.Columns.Add(SuGridColumn5)
        SuGridLayout2.Columns.Add(SuGridColumn6)
        SuGridLayout2.Columns.Add(SuGridColumn7)
        Me.tgrTabelaDB.Layouts.Add(SuGridLayout2)
        Me.tgrTabelaDB.LineInsertType = SUControls.SUGridLineInsertType.Normal
        Me.tgrTabelaDB.Location = New System.Drawing.Point(223, 20)
        Me.tgrTabelaDB.Name = "tgrTabelaDB"
        Me.tgrTabelaDB.RemoveEmptyRowOnExit = True
        Me.tgrTabelaDB.Size = New System.Drawing.Size(453, 178)
        Me.tgrTabelaDB.TabIndex = 12
        '
        'lblComumi6
        '
        Me.lblComumi6.BackColor = System.Drawing.SystemColors.Control
        Me.lblComumi6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComumi6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComumi6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComumi6.Location = New System.Drawing.Point(20, 4)
        Me.lblComumi6.Name = "lblComumi6"
        Me.lblComumi6.Size = New System.Drawing.Size(129, 17)
        Me.lblComumi6.TabIndex = 28
        Me.lblComumi6.Text = "Origem:"
        '
        'lblComumi7
        '
        Me.lblComumi7.BackColor = System.Drawing.SystemColors.Control
        Me.lblComumi7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComumi7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComumi7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComumi7.Location = New System.Drawing.Point(224, 4)
        Me.lblComumi7.Name = "lblComumi7"
        Me.lblComumi7.Size = New System.Drawing.Size(169, 17)
        Me.lblComumi7.TabIndex = 29
        Me.lblComumi7.Text = "Destino:"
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
        SuButtonBarButton3.AccessKey = "M"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Enabled = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Importa"
        SuButtonBarButton4.AccessKey = "C"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Picture = CType(resources.GetObject("SuButtonBarButton4.Picture"), System.Drawing.Image)
        SuButtonBarButton4.Text = "Campos"
        SuButtonBarButton5.AccessKey = "I"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Imprime"
        SuButtonBarButton6.AccessKey = "L"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Default = True
        SuButtonBarButton6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(723, 39)
        Me.sbbButtonBar.TabIndex = 15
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
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(149, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Descrição:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmConcursoImportacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(723, 351)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtdsFormatacao)
        Me.Controls.Add(Me.mskcdFormatacao)
        Me.Controls.Add(Me.cmdCamposTabela)
        Me.Controls.Add(Me.cmdOrigemDestino)
        Me.Controls.Add(Me.picPrincipal)
        Me.Controls.Add(Me.Label2)
        Me.HelpContextID = 419000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(178, 173)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmConcursoImportacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Importação"
        CType(Me.txtdsFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal.ResumeLayout(False)
        Me.picPrincipal_TabPage0.ResumeLayout(False)
        CType(Me.Pagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina1.ResumeLayout(False)
        Me.fraDestino.ResumeLayout(False)
        Me.fraOrigem.ResumeLayout(False)
        Me.fraOrigem.PerformLayout()
        CType(Me.txtSeparadorCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDatas.ResumeLayout(False)
        CType(Me.txtinDelimitadorData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage1.ResumeLayout(False)
        CType(Me.Pagina2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina2.ResumeLayout(False)
        CType(Me.tgrArquivoIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrTabelaDB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents txtdsFormatacao As SUControls.SUMask
    Public WithEvents mskcdFormatacao As SUControls.SUMask
    Public WithEvents cmdCamposTabela As SUControls.SUCommandButton
    Public WithEvents cmdOrigemDestino As SUControls.SUCommandButton
    Public WithEvents picPrincipal As SUControls.SUTab
    Public WithEvents picPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Pagina1 As SUControls.SUPictureBox
    Public WithEvents fraDestino As SUControls.SUFrame
    Public WithEvents cboTabela As SUControls.SUComboBox
    Public WithEvents lblComumi5 As SUControls.SULabel
    Public WithEvents fraOrigem As SUControls.SUFrame
    Public WithEvents txtSeparadorCampo As SUControls.SUMask
    Public WithEvents cboTipoFormatacao As SUControls.SUComboBox
    Public WithEvents txtNMArquivoIntegracao As SUControls.SUMask
    Public WithEvents chkNmCamposPrimeiraLinha As SUControls.SUCheckBox
    Public WithEvents fraDatas As SUControls.SUFrame
    Public WithEvents txtinDelimitadorData As SUControls.SUMask
    Public WithEvents chkAno4Digitos As SUControls.SUCheckBox
    Public WithEvents cboFormatoDataO As SUControls.SUComboBox
    Public WithEvents lblComumi4 As SUControls.SULabel
    Public WithEvents lblComumi3 As SUControls.SULabel
    Public WithEvents lblComumi2 As SUControls.SULabel
    Public WithEvents lblComumi1 As SUControls.SULabel
    Public WithEvents lblComumi0 As SUControls.SULabel
    Public WithEvents picPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Pagina2 As SUControls.SUPictureBox
    Public WithEvents tgrArquivoIntegracao As SUControls.SUGrid
    Public WithEvents tgrTabelaDB As SUControls.SUGrid
    Public WithEvents lblComumi6 As SUControls.SULabel
    Public WithEvents lblComumi7 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents Label2 As SUControls.SULabel

End Class
