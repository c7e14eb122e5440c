<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportacaoVariavel
    Inherits frmBase
#Region "Windows Form Designer generated code "
<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
	Me.ObjectIsInitializing = True

	Me.InitializeComponent()

	Me.ObjectIsInitializing = False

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportacaoVariavel))
        Dim SuGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.panRegistroLido = New SUControls.SUSSPanel()
        Me.picPrincipal = New SUControls.SUTab()
        Me.picPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.Pagina1 = New SUControls.SUPictureBox()
        Me.fraDestino = New SUControls.SUFrame()
        Me.cboTabela = New SUControls.SUComboBox()
        Me.lblComum5 = New SUControls.SULabel()
        Me.fraOrigem = New SUControls.SUFrame()
        Me.txtSeparadorCampo = New SUControls.SUMask()
        Me.cboTipoFormatacao = New SUControls.SUComboBox()
        Me.txtNMArquivoIntegracao = New SUControls.SUMask()
        Me.chkNmCamposPrimeiraLinha = New SUControls.SUCheckBox()
        Me.fraDatas = New SUControls.SUFrame()
        Me.txtinDelimitadorData = New SUControls.SUMask()
        Me.chkAno4Digitos = New SUControls.SUCheckBox()
        Me.cboFormatoDataO = New SUControls.SUComboBox()
        Me.lblComum4 = New SUControls.SULabel()
        Me.lblComum3 = New SUControls.SULabel()
        Me.lblComum2 = New SUControls.SULabel()
        Me.lblComum1 = New SUControls.SULabel()
        Me.lblComum0 = New SUControls.SULabel()
        Me.picPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.Pagina2 = New SUControls.SUPictureBox()
        Me.tgrArquivoIntegracao = New SUControls.SUGrid()
        Me.tgrTabelaDB = New SUControls.SUGrid()
        Me.chkinPreencherGrade = New SUControls.SUCheckBox()
        Me.lblnmArqParametros = New SUControls.SULabel()
        Me.lblComum6 = New SUControls.SULabel()
        Me.lblComum7 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmd = New SUControls.SUCommonDialog()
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
        'panRegistroLido
        '
        Me.panRegistroLido.Alignment = 7
        Me.panRegistroLido.BackColor = System.Drawing.SystemColors.Control
        Me.panRegistroLido.FloodType = 0
        Me.panRegistroLido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panRegistroLido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.panRegistroLido.Location = New System.Drawing.Point(352, 35)
        Me.panRegistroLido.Name = "panRegistroLido"
        Me.panRegistroLido.PictureBackgroundStyle = 2
        Me.panRegistroLido.Size = New System.Drawing.Size(245, 21)
        Me.panRegistroLido.TabIndex = 12
        Me.panRegistroLido.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.panRegistroLido.Visible = False
        '
        'picPrincipal
        '
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage0)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage1)
        Me.picPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal.ItemSize = New System.Drawing.Size(62, 20)
        Me.picPrincipal.Location = New System.Drawing.Point(4, 55)
        Me.picPrincipal.Multiline = True
        Me.picPrincipal.Name = "picPrincipal"
        Me.picPrincipal.SelectedIndex = 0
        Me.picPrincipal.ShowToolTips = True
        Me.picPrincipal.Size = New System.Drawing.Size(582, 247)
        Me.picPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picPrincipal.Tab = 0
        Me.picPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picPrincipal.TabIndex = 20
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
        Me.picPrincipal_TabPage0.Size = New System.Drawing.Size(574, 219)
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
        Me.Pagina1.Location = New System.Drawing.Point(4, 4)
        Me.Pagina1.Name = "Pagina1"
        Me.Pagina1.Size = New System.Drawing.Size(565, 209)
        Me.Pagina1.TabIndex = 15
        Me.Pagina1.TabStop = False
        '
        'fraDestino
        '
        Me.fraDestino.BackColor = System.Drawing.SystemColors.Control
        Me.fraDestino.Controls.Add(Me.cboTabela)
        Me.fraDestino.Controls.Add(Me.lblComum5)
        Me.fraDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDestino.Location = New System.Drawing.Point(328, 4)
        Me.fraDestino.Name = "fraDestino"
        Me.fraDestino.Size = New System.Drawing.Size(229, 197)
        Me.fraDestino.TabIndex = 8
        Me.fraDestino.TabStop = False
        Me.fraDestino.Text = "Destino das informações"
        '
        'cboTabela
        '
        Me.cboTabela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTabela.HelpContextID = 8
        Me.cboTabela.Location = New System.Drawing.Point(12, 36)
        Me.cboTabela.Name = "cboTabela"
        Me.cboTabela.Size = New System.Drawing.Size(197, 21)
        Me.cboTabela.Style = 2
        Me.cboTabela.TabIndex = 8
        '
        'lblComum5
        '
        Me.lblComum5.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum5.Location = New System.Drawing.Point(8, 18)
        Me.lblComum5.Name = "lblComum5"
        Me.lblComum5.Size = New System.Drawing.Size(94, 17)
        Me.lblComum5.TabIndex = 16
        Me.lblComum5.Text = "Nome da Tabela:"
        Me.lblComum5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraOrigem
        '
        Me.fraOrigem.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrigem.Controls.Add(Me.txtSeparadorCampo)
        Me.fraOrigem.Controls.Add(Me.cboTipoFormatacao)
        Me.fraOrigem.Controls.Add(Me.txtNMArquivoIntegracao)
        Me.fraOrigem.Controls.Add(Me.chkNmCamposPrimeiraLinha)
        Me.fraOrigem.Controls.Add(Me.fraDatas)
        Me.fraOrigem.Controls.Add(Me.lblComum2)
        Me.fraOrigem.Controls.Add(Me.lblComum1)
        Me.fraOrigem.Controls.Add(Me.lblComum0)
        Me.fraOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrigem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrigem.Location = New System.Drawing.Point(6, 3)
        Me.fraOrigem.Name = "fraOrigem"
        Me.fraOrigem.Size = New System.Drawing.Size(325, 197)
        Me.fraOrigem.TabIndex = 1
        Me.fraOrigem.TabStop = False
        Me.fraOrigem.Text = "Origem das informações"
        '
        'txtSeparadorCampo
        '
        Me.txtSeparadorCampo.ConsiderNullAsZero = False
        Me.txtSeparadorCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSeparadorCampo.HelpContextID = 3
        Me.txtSeparadorCampo.KeyPreview = True
        Me.txtSeparadorCampo.Location = New System.Drawing.Point(112, 72)
        Me.txtSeparadorCampo.MaxLength = 3
        Me.txtSeparadorCampo.Name = "txtSeparadorCampo"
        Me.txtSeparadorCampo.Size = New System.Drawing.Size(56, 20)
        Me.txtSeparadorCampo.TabIndex = 3
        '
        'cboTipoFormatacao
        '
        Me.cboTipoFormatacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoFormatacao.HelpContextID = 2
        Me.cboTipoFormatacao.Location = New System.Drawing.Point(112, 44)
        Me.cboTipoFormatacao.Name = "cboTipoFormatacao"
        Me.cboTipoFormatacao.Size = New System.Drawing.Size(201, 21)
        Me.cboTipoFormatacao.Style = 2
        Me.cboTipoFormatacao.TabIndex = 2
        '
        'txtNMArquivoIntegracao
        '
        Me.txtNMArquivoIntegracao.ConsiderNullAsZero = False
        Me.txtNMArquivoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivoIntegracao.HelpButton = True
        Me.txtNMArquivoIntegracao.HelpContextID = 1
        Me.txtNMArquivoIntegracao.KeyPreview = True
        Me.txtNMArquivoIntegracao.Location = New System.Drawing.Point(112, 20)
        Me.txtNMArquivoIntegracao.MaxLength = 32767
        Me.txtNMArquivoIntegracao.Name = "txtNMArquivoIntegracao"
        Me.txtNMArquivoIntegracao.Size = New System.Drawing.Size(204, 20)
        Me.txtNMArquivoIntegracao.TabIndex = 1
        '
        'chkNmCamposPrimeiraLinha
        '
        Me.chkNmCamposPrimeiraLinha.BackColor = System.Drawing.SystemColors.Control
        Me.chkNmCamposPrimeiraLinha.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNmCamposPrimeiraLinha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNmCamposPrimeiraLinha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNmCamposPrimeiraLinha.HelpContextID = 7
        Me.chkNmCamposPrimeiraLinha.Location = New System.Drawing.Point(8, 176)
        Me.chkNmCamposPrimeiraLinha.Name = "chkNmCamposPrimeiraLinha"
        Me.chkNmCamposPrimeiraLinha.Size = New System.Drawing.Size(242, 18)
        Me.chkNmCamposPrimeiraLinha.TabIndex = 7
        Me.chkNmCamposPrimeiraLinha.Text = "Primeira linha contém os nomes dos campos"
        Me.chkNmCamposPrimeiraLinha.UseVisualStyleBackColor = False
        '
        'fraDatas
        '
        Me.fraDatas.BackColor = System.Drawing.SystemColors.Control
        Me.fraDatas.Controls.Add(Me.txtinDelimitadorData)
        Me.fraDatas.Controls.Add(Me.chkAno4Digitos)
        Me.fraDatas.Controls.Add(Me.cboFormatoDataO)
        Me.fraDatas.Controls.Add(Me.lblComum4)
        Me.fraDatas.Controls.Add(Me.lblComum3)
        Me.fraDatas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDatas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDatas.Location = New System.Drawing.Point(8, 96)
        Me.fraDatas.Name = "fraDatas"
        Me.fraDatas.Size = New System.Drawing.Size(304, 69)
        Me.fraDatas.TabIndex = 4
        Me.fraDatas.TabStop = False
        Me.fraDatas.Text = "Datas"
        '
        'txtinDelimitadorData
        '
        Me.txtinDelimitadorData.ConsiderNullAsZero = False
        Me.txtinDelimitadorData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtinDelimitadorData.HelpContextID = 6
        Me.txtinDelimitadorData.KeyPreview = True
        Me.txtinDelimitadorData.Location = New System.Drawing.Point(107, 44)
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
        Me.chkAno4Digitos.HelpContextID = 5
        Me.chkAno4Digitos.Location = New System.Drawing.Point(156, 20)
        Me.chkAno4Digitos.Name = "chkAno4Digitos"
        Me.chkAno4Digitos.Size = New System.Drawing.Size(143, 18)
        Me.chkAno4Digitos.TabIndex = 5
        Me.chkAno4Digitos.Text = "Ano com quatro dígitos:"
        Me.chkAno4Digitos.UseVisualStyleBackColor = False
        '
        'cboFormatoDataO
        '
        Me.cboFormatoDataO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormatoDataO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFormatoDataO.HelpContextID = 4
        Me.cboFormatoDataO.Location = New System.Drawing.Point(98, 16)
        Me.cboFormatoDataO.Name = "cboFormatoDataO"
        Me.cboFormatoDataO.Size = New System.Drawing.Size(53, 21)
        Me.cboFormatoDataO.Style = 2
        Me.cboFormatoDataO.TabIndex = 4
        '
        'lblComum4
        '
        Me.lblComum4.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum4.Location = New System.Drawing.Point(4, 47)
        Me.lblComum4.Name = "lblComum4"
        Me.lblComum4.Size = New System.Drawing.Size(101, 15)
        Me.lblComum4.TabIndex = 19
        Me.lblComum4.Text = "Delimitador de data:"
        Me.lblComum4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComum3
        '
        Me.lblComum3.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum3.Location = New System.Drawing.Point(4, 20)
        Me.lblComum3.Name = "lblComum3"
        Me.lblComum3.Size = New System.Drawing.Size(89, 17)
        Me.lblComum3.TabIndex = 22
        Me.lblComum3.Text = "Formato de data:"
        Me.lblComum3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComum2
        '
        Me.lblComum2.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum2.Location = New System.Drawing.Point(0, 76)
        Me.lblComum2.Name = "lblComum2"
        Me.lblComum2.Size = New System.Drawing.Size(109, 13)
        Me.lblComum2.TabIndex = 23
        Me.lblComum2.Text = "Separador de campo:"
        Me.lblComum2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComum1
        '
        Me.lblComum1.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum1.Location = New System.Drawing.Point(0, 48)
        Me.lblComum1.Name = "lblComum1"
        Me.lblComum1.Size = New System.Drawing.Size(109, 17)
        Me.lblComum1.TabIndex = 24
        Me.lblComum1.Text = "Tipo de formatação:"
        Me.lblComum1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComum0
        '
        Me.lblComum0.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum0.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum0.Location = New System.Drawing.Point(0, 24)
        Me.lblComum0.Name = "lblComum0"
        Me.lblComum0.Size = New System.Drawing.Size(109, 17)
        Me.lblComum0.TabIndex = 25
        Me.lblComum0.Text = "Nome do Arquivo:"
        Me.lblComum0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picPrincipal_TabPage1
        '
        Me.picPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage1.Controls.Add(Me.Pagina2)
        Me.picPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage1.Name = "picPrincipal_TabPage1"
        Me.picPrincipal_TabPage1.Size = New System.Drawing.Size(574, 219)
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
        Me.Pagina2.Controls.Add(Me.chkinPreencherGrade)
        Me.Pagina2.Controls.Add(Me.lblnmArqParametros)
        Me.Pagina2.Controls.Add(Me.lblComum6)
        Me.Pagina2.Controls.Add(Me.lblComum7)
        Me.Pagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.Pagina2.Location = New System.Drawing.Point(4, 4)
        Me.Pagina2.Name = "Pagina2"
        Me.Pagina2.Size = New System.Drawing.Size(565, 209)
        Me.Pagina2.TabIndex = 9
        Me.Pagina2.TabStop = False
        '
        'tgrArquivoIntegracao
        '
        Me.tgrArquivoIntegracao.AutoRedraw = True
        Me.tgrArquivoIntegracao.DragIcon = CType(resources.GetObject("tgrArquivoIntegracao.DragIcon"), System.Drawing.Bitmap)
        Me.tgrArquivoIntegracao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrArquivoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrArquivoIntegracao.HelpContextID = 20
        Me.tgrArquivoIntegracao.KeyPreview = True
        SuGridColumn13.Alignment = SUControls.SUGridAlignment.SUGridAlignLeftJustify
        SuGridColumn13.Header = "Nome do campo"
        SuGridColumn13.Length = 0
        SuGridColumn13.Scrollbar = SUControls.SUGridScrollBar.SUGridScrollBarNone
        SuGridColumn13.VListStyle = 0
        SuGridColumn13.Width = 25
        SuGridColumn13.ZeroIsValid = False
        SuGridColumn14.Header = "Parte"
        SuGridColumn14.Length = 3
        SuGridColumn14.Scrollbar = SUControls.SUGridScrollBar.SUGridScrollBarNone
        SuGridColumn14.VListStyle = 0
        SuGridColumn14.Width = 5
        SuGridColumn14.ZeroIsValid = False
        SuGridLayout5.Columns.Add(SuGridColumn13)
        SuGridLayout5.Columns.Add(SuGridColumn14)
        Me.tgrArquivoIntegracao.Layouts.Add(SuGridLayout5)
        Me.tgrArquivoIntegracao.LineInsertType = SUControls.SUGridLineInsertType.SUGridInsertAfter
        Me.tgrArquivoIntegracao.Location = New System.Drawing.Point(4, 16)
        Me.tgrArquivoIntegracao.Name = "tgrArquivoIntegracao"
        Me.tgrArquivoIntegracao.RemoveEmptyRowOnExit = True
        Me.tgrArquivoIntegracao.Size = New System.Drawing.Size(205, 178)
        Me.tgrArquivoIntegracao.TabIndex = 9
        '
        'tgrTabelaDB
        '
        Me.tgrTabelaDB.AutoRedraw = True
        Me.tgrTabelaDB.Editable = True
        Me.tgrTabelaDB.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrTabelaDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrTabelaDB.HelpContextID = 30
        Me.tgrTabelaDB.KeyPreview = True
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.SUGridAlignLeftJustify
        SuGridColumn8.Header = "Nome do campo"
        SuGridColumn8.Length = 0
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.SUGridScrollBarNone
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 34
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.DataType = SUControls.SUGridColumnDataType.SUGridNumeric
        SuGridColumn9.Editable = True
        SuGridColumn9.Header = "Parte"
        SuGridColumn9.Length = 3
        SuGridColumn9.Mask = "##0"
        SuGridColumn9.Required = True
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.SUGridScrollBarNone
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 5
        SuGridColumn9.ZeroIsValid = True
        SuGridColumn10.DataType = SUControls.SUGridColumnDataType.SUGridNumeric
        SuGridColumn10.Editable = True
        SuGridColumn10.Header = "Início"
        SuGridColumn10.Length = 3
        SuGridColumn10.Mask = "###"
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.SUGridScrollBarNone
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 6
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Alignment = SUControls.SUGridAlignment.SUGridAlignRightJustify
        SuGridColumn11.DataType = SUControls.SUGridColumnDataType.SUGridNumeric
        SuGridColumn11.Editable = True
        SuGridColumn11.Header = "Largura"
        SuGridColumn11.LeaveIfEmpty = True
        SuGridColumn11.LeaveIfZero = True
        SuGridColumn11.Length = 3
        SuGridColumn11.Mask = "###"
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.SUGridScrollBarNone
        SuGridColumn11.VListStyle = 0
        SuGridColumn11.Width = 7
        SuGridColumn11.ZeroIsValid = False
        SuGridLayout4.Columns.Add(SuGridColumn8)
        SuGridLayout4.Columns.Add(SuGridColumn9)
        SuGridLayout4.Columns.Add(SuGridColumn10)
        SuGridLayout4.Columns.Add(SuGridColumn11)
        Me.tgrTabelaDB.Layouts.Add(SuGridLayout4)
        Me.tgrTabelaDB.LineInsertType = SUControls.SUGridLineInsertType.SUGridInsertAfter
        Me.tgrTabelaDB.Location = New System.Drawing.Point(208, 16)
        Me.tgrTabelaDB.Name = "tgrTabelaDB"
        Me.tgrTabelaDB.Size = New System.Drawing.Size(353, 178)
        Me.tgrTabelaDB.TabIndex = 10
        '
        'chkinPreencherGrade
        '
        Me.chkinPreencherGrade.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPreencherGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPreencherGrade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPreencherGrade.HelpContextID = 40
        Me.chkinPreencherGrade.Location = New System.Drawing.Point(210, 193)
        Me.chkinPreencherGrade.Name = "chkinPreencherGrade"
        Me.chkinPreencherGrade.Size = New System.Drawing.Size(283, 18)
        Me.chkinPreencherGrade.TabIndex = 11
        Me.chkinPreencherGrade.Text = "&Preencher grade com especificações de importação"
        Me.chkinPreencherGrade.UseVisualStyleBackColor = False
        '
        'lblnmArqParametros
        '
        Me.lblnmArqParametros.AutoSize = True
        Me.lblnmArqParametros.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmArqParametros.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblnmArqParametros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmArqParametros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmArqParametros.Location = New System.Drawing.Point(260, 0)
        Me.lblnmArqParametros.Name = "lblnmArqParametros"
        Me.lblnmArqParametros.Size = New System.Drawing.Size(347, 13)
        Me.lblnmArqParametros.TabIndex = 14
        Me.lblnmArqParametros.Text = "Preencher grade com especificações de importação, a partir do arquivo:"
        '
        'lblComum6
        '
        Me.lblComum6.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum6.Location = New System.Drawing.Point(4, 1)
        Me.lblComum6.Name = "lblComum6"
        Me.lblComum6.Size = New System.Drawing.Size(129, 15)
        Me.lblComum6.TabIndex = 26
        Me.lblComum6.Text = "Origem:"
        '
        'lblComum7
        '
        Me.lblComum7.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum7.Location = New System.Drawing.Point(208, 1)
        Me.lblComum7.Name = "lblComum7"
        Me.lblComum7.Size = New System.Drawing.Size(169, 15)
        Me.lblComum7.TabIndex = 27
        Me.lblComum7.Text = "Destino:"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "R"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Grade"
        SuButtonBarButton2.AccessKey = "X"
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Executa"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(590, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8.0!
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = CType(Me, VBLibrary.IVB6ComponentContainer)
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'frmImportacaoVariavel
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(590, 307)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.panRegistroLido)
        Me.Controls.Add(Me.picPrincipal)
        Me.HelpContextID = 493000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(82, 118)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmImportacaoVariavel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Importação de dados"
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal.ResumeLayout(False)
        Me.picPrincipal_TabPage0.ResumeLayout(False)
        CType(Me.Pagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina1.ResumeLayout(False)
        Me.fraDestino.ResumeLayout(False)
        Me.fraOrigem.ResumeLayout(False)
        CType(Me.txtSeparadorCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDatas.ResumeLayout(False)
        CType(Me.txtinDelimitadorData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage1.ResumeLayout(False)
        CType(Me.Pagina2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina2.ResumeLayout(False)
        Me.Pagina2.PerformLayout()
        CType(Me.tgrArquivoIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrTabelaDB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents panRegistroLido As SUControls.SUSSPanel
    Public WithEvents picPrincipal As SUControls.SUTab
    Public WithEvents picPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Pagina1 As SUControls.SUPictureBox
    Public WithEvents fraDestino As SUControls.SUFrame
    Public WithEvents cboTabela As SUControls.SUComboBox
    Public WithEvents lblComum5 As SUControls.SULabel
    Public WithEvents fraOrigem As SUControls.SUFrame
    Public WithEvents txtSeparadorCampo As SUControls.SUMask
    Public WithEvents cboTipoFormatacao As SUControls.SUComboBox
    Public WithEvents txtNMArquivoIntegracao As SUControls.SUMask
    Public WithEvents chkNmCamposPrimeiraLinha As SUControls.SUCheckBox
    Public WithEvents fraDatas As SUControls.SUFrame
    Public WithEvents txtinDelimitadorData As SUControls.SUMask
    Public WithEvents chkAno4Digitos As SUControls.SUCheckBox
    Public WithEvents cboFormatoDataO As SUControls.SUComboBox
    Public WithEvents lblComum4 As SUControls.SULabel
    Public WithEvents lblComum3 As SUControls.SULabel
    Public WithEvents lblComum2 As SUControls.SULabel
    Public WithEvents lblComum1 As SUControls.SULabel
    Public WithEvents lblComum0 As SUControls.SULabel
    Public WithEvents picPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Pagina2 As SUControls.SUPictureBox
    Public WithEvents tgrArquivoIntegracao As SUControls.SUGrid
    Public WithEvents tgrTabelaDB As SUControls.SUGrid
    Public WithEvents chkinPreencherGrade As SUControls.SUCheckBox
    Public WithEvents lblnmArqParametros As SUControls.SULabel
    Public WithEvents lblComum6 As SUControls.SULabel
    Public WithEvents lblComum7 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmd As SUControls.SUCommonDialog
#End Region
End Class
