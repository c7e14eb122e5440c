Imports GP
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrosComprovanteLaser
    Inherits frmBase

    'Form réremplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Private components As System.ComponentModel.IContainer

    Friend WithEvents picPrincipal As SUControls.SUTab
    Friend WithEvents picTabs As SUControls.SUTab
    Friend WithEvents picPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Friend WithEvents Pagina1 As SUControls.SUPictureBox
    Friend WithEvents fraDestino As SUControls.SUFrame
    Friend WithEvents fraDatas As SUControls.SUFrame
    Friend WithEvents cboFormatoDataO As SUControls.SUComboBox
    Friend WithEvents chkAno4Digitos As SUControls.SUCheckBox
    Friend WithEvents txtinDelimitadorData As SUControls.SUMask
    Friend WithEvents lblComum3 As SUControls.SULabel
    Friend WithEvents chkNmCamposPrimeiraLinha As SUControls.SUCheckBox
    Friend WithEvents cboTipoFormatacao As SUControls.SUComboBox
    Friend WithEvents txtSeparadorCampo As SUControls.SUMask
    Friend WithEvents txtNMArquivoDestino As SUControls.SUMask
    Friend WithEvents lblComum1 As SUControls.SULabel
    Friend WithEvents fraOrigem As SUControls.SUFrame
    Friend WithEvents Frame1 As SUControls.SUFrame
    Friend WithEvents txtNMArquivoIntegracao As SUControls.SUMask
    Friend WithEvents cboTabela As SUControls.SUComboBox
    Friend WithEvents chkConsideraZero As SUControls.SUCheckBox
    Friend WithEvents lblComum5 As SUControls.SULabel
    Friend WithEvents picPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Pagina2 As SUControls.SUPictureBox
    Friend WithEvents tgrArquivoIntegracao As SUControls.SUGrid
    Friend WithEvents tgrTabelaDB As SUControls.SUGrid
    Friend WithEvents lblComum6 As SUControls.SULabel
    Friend WithEvents lblComum7 As SUControls.SULabel
    Friend WithEvents txtdsFormatacao As SUControls.SUMask
    Friend WithEvents mskcdFormatacao As SUControls.SUMask
    Friend WithEvents cmdPrimeiraFormatacao As SUControls.SUFocusButton
    Friend WithEvents cmdProximaFormatacao As SUControls.SUFocusButton
    Friend WithEvents cmdFormatacaoAnterior As SUControls.SUFocusButton
    Friend WithEvents cmdUltimaFormatacao As SUControls.SUFocusButton
    Friend WithEvents cmdCamposTabela As SUControls.SUCommandButton
    Friend WithEvents cmdOrigemDestino As SUControls.SUCommandButton
    Friend WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents cmd As SUControls.SUCommonDialog
    Friend WithEvents Label2 As SUControls.SULabel


    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametrosComprovanteLaser))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picPrincipal = New SUControls.SUTab()
        Me.picPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.Pagina1 = New SUControls.SUPictureBox()
        Me.fraDestino = New SUControls.SUFrame()
        Me.fraDatas = New SUControls.SUFrame()
        Me.cboFormatoDataO = New SUControls.SUComboBox()
        Me.chkAno4Digitos = New SUControls.SUCheckBox()
        Me.txtinDelimitadorData = New SUControls.SUMask()
        Me.lblComum3 = New SUControls.SULabel()
        Me.chkNmCamposPrimeiraLinha = New SUControls.SUCheckBox()
        Me.cboTipoFormatacao = New SUControls.SUComboBox()
        Me.txtSeparadorCampo = New SUControls.SUMask()
        Me.txtNMArquivoDestino = New SUControls.SUMask()
        Me.lblComum1 = New SUControls.SULabel()
        Me.fraOrigem = New SUControls.SUFrame()
        Me.Frame1 = New SUControls.SUFrame()
        Me.txtNMArquivoIntegracao = New SUControls.SUMask()
        Me.cboTabela = New SUControls.SUComboBox()
        Me.chkConsideraZero = New SUControls.SUCheckBox()
        Me.lblComum5 = New SUControls.SULabel()
        Me.picPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.Pagina2 = New SUControls.SUPictureBox()
        Me.tgrArquivoIntegracao = New SUControls.SUGrid()
        Me.tgrTabelaDB = New SUControls.SUGrid()
        Me.lblComum6 = New SUControls.SULabel()
        Me.lblComum7 = New SUControls.SULabel()
        Me.txtdsFormatacao = New SUControls.SUMask()
        Me.mskcdFormatacao = New SUControls.SUMask()
        Me.cmdPrimeiraFormatacao = New SUControls.SUFocusButton()
        Me.cmdProximaFormatacao = New SUControls.SUFocusButton()
        Me.cmdFormatacaoAnterior = New SUControls.SUFocusButton()
        Me.cmdUltimaFormatacao = New SUControls.SUFocusButton()
        Me.cmdCamposTabela = New SUControls.SUCommandButton()
        Me.cmdOrigemDestino = New SUControls.SUCommandButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.Label2 = New SUControls.SULabel()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal.SuspendLayout()
        Me.picPrincipal_TabPage0.SuspendLayout()
        CType(Me.Pagina1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pagina1.SuspendLayout()
        Me.fraDestino.SuspendLayout()
        Me.fraDatas.SuspendLayout()
        CType(Me.txtinDelimitadorData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSeparadorCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivoDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOrigem.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage1.SuspendLayout()
        CType(Me.Pagina2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pagina2.SuspendLayout()
        CType(Me.tgrArquivoIntegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrTabelaDB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picPrincipal
        '
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage0)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage1)
        Me.picPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal.ItemSize = New System.Drawing.Size(62, 20)
        Me.picPrincipal.Location = New System.Drawing.Point(8, 56)
        Me.picPrincipal.Multiline = True
        Me.picPrincipal.Name = "picPrincipal"
        Me.picPrincipal.SelectedIndex = 0
        Me.picPrincipal.ShowToolTips = True
        Me.picPrincipal.Size = New System.Drawing.Size(671, 287)
        Me.picPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picPrincipal.Tab = 0
        Me.picPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picPrincipal.TabIndex = 25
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
        Me.picPrincipal_TabPage0.Size = New System.Drawing.Size(663, 259)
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
        Me.Pagina1.Size = New System.Drawing.Size(633, 265)
        Me.Pagina1.TabIndex = 23
        Me.Pagina1.TabStop = False
        '
        'fraDestino
        '
        Me.fraDestino.BackColor = System.Drawing.SystemColors.Control
        Me.fraDestino.Controls.Add(Me.fraDatas)
        Me.fraDestino.Controls.Add(Me.chkNmCamposPrimeiraLinha)
        Me.fraDestino.Controls.Add(Me.cboTipoFormatacao)
        Me.fraDestino.Controls.Add(Me.txtSeparadorCampo)
        Me.fraDestino.Controls.Add(Me.txtNMArquivoDestino)
        Me.fraDestino.Controls.Add(Me.lblComum1)
        Me.fraDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDestino.Location = New System.Drawing.Point(280, 16)
        Me.fraDestino.Name = "fraDestino"
        Me.fraDestino.Size = New System.Drawing.Size(332, 197)
        Me.fraDestino.TabIndex = 5
        Me.fraDestino.TabStop = False
        Me.fraDestino.Text = "Destino das informações"
        '
        'fraDatas
        '
        Me.fraDatas.BackColor = System.Drawing.SystemColors.Control
        Me.fraDatas.Controls.Add(Me.cboFormatoDataO)
        Me.fraDatas.Controls.Add(Me.chkAno4Digitos)
        Me.fraDatas.Controls.Add(Me.txtinDelimitadorData)
        Me.fraDatas.Controls.Add(Me.lblComum3)
        Me.fraDatas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDatas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDatas.Location = New System.Drawing.Point(8, 92)
        Me.fraDatas.Name = "fraDatas"
        Me.fraDatas.Size = New System.Drawing.Size(318, 69)
        Me.fraDatas.TabIndex = 8
        Me.fraDatas.TabStop = False
        Me.fraDatas.Text = "Datas"
        '
        'cboFormatoDataO
        '
        Me.cboFormatoDataO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormatoDataO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFormatoDataO.Location = New System.Drawing.Point(110, 14)
        Me.cboFormatoDataO.Name = "cboFormatoDataO"
        Me.cboFormatoDataO.Size = New System.Drawing.Size(53, 21)
        Me.cboFormatoDataO.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFormatoDataO.TabIndex = 8
        '
        'chkAno4Digitos
        '
        Me.chkAno4Digitos.BackColor = System.Drawing.SystemColors.Control
        Me.chkAno4Digitos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAno4Digitos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAno4Digitos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAno4Digitos.Location = New System.Drawing.Point(168, 13)
        Me.chkAno4Digitos.Name = "chkAno4Digitos"
        Me.chkAno4Digitos.Size = New System.Drawing.Size(143, 21)
        Me.chkAno4Digitos.TabIndex = 31
        Me.chkAno4Digitos.Text = "A&no com quatro dígitos:"
        Me.chkAno4Digitos.UseVisualStyleBackColor = False
        '
        'txtinDelimitadorData
        '
        Me.txtinDelimitadorData.Caption = "Separador de data:"
        Me.txtinDelimitadorData.ConsiderNullAsZero = False
        Me.txtinDelimitadorData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtinDelimitadorData.KeyPreview = True
        Me.txtinDelimitadorData.Location = New System.Drawing.Point(10, 44)
        Me.txtinDelimitadorData.MaxLength = 1
        Me.txtinDelimitadorData.Name = "txtinDelimitadorData"
        Me.txtinDelimitadorData.Size = New System.Drawing.Size(121, 20)
        Me.txtinDelimitadorData.TabIndex = 9
        '
        'lblComum3
        '
        Me.lblComum3.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum3.Location = New System.Drawing.Point(9, 16)
        Me.lblComum3.Name = "lblComum3"
        Me.lblComum3.Size = New System.Drawing.Size(101, 21)
        Me.lblComum3.TabIndex = 33
        Me.lblComum3.Text = "Formato de data:"
        Me.lblComum3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkNmCamposPrimeiraLinha
        '
        Me.chkNmCamposPrimeiraLinha.BackColor = System.Drawing.SystemColors.Control
        Me.chkNmCamposPrimeiraLinha.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNmCamposPrimeiraLinha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNmCamposPrimeiraLinha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNmCamposPrimeiraLinha.Location = New System.Drawing.Point(8, 172)
        Me.chkNmCamposPrimeiraLinha.Name = "chkNmCamposPrimeiraLinha"
        Me.chkNmCamposPrimeiraLinha.Size = New System.Drawing.Size(241, 18)
        Me.chkNmCamposPrimeiraLinha.TabIndex = 10
        Me.chkNmCamposPrimeiraLinha.Text = "&Primeira linha contém os nomes dos campos"
        Me.chkNmCamposPrimeiraLinha.UseVisualStyleBackColor = False
        '
        'cboTipoFormatacao
        '
        Me.cboTipoFormatacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoFormatacao.Location = New System.Drawing.Point(118, 40)
        Me.cboTipoFormatacao.Name = "cboTipoFormatacao"
        Me.cboTipoFormatacao.Size = New System.Drawing.Size(206, 21)
        Me.cboTipoFormatacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoFormatacao.TabIndex = 6
        '
        'txtSeparadorCampo
        '
        Me.txtSeparadorCampo.Caption = "Delimitador de campo:"
        Me.txtSeparadorCampo.ConsiderNullAsZero = False
        Me.txtSeparadorCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSeparadorCampo.KeyPreview = True
        Me.txtSeparadorCampo.Location = New System.Drawing.Point(2, 65)
        Me.txtSeparadorCampo.MaxLength = 3
        Me.txtSeparadorCampo.Name = "txtSeparadorCampo"
        Me.txtSeparadorCampo.Size = New System.Drawing.Size(172, 20)
        Me.txtSeparadorCampo.TabIndex = 7
        '
        'txtNMArquivoDestino
        '
        Me.txtNMArquivoDestino.Caption = "Nome do Arquivo:"
        Me.txtNMArquivoDestino.ConsiderNullAsZero = False
        Me.txtNMArquivoDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivoDestino.HelpButton = True
        Me.txtNMArquivoDestino.KeyPreview = True
        Me.txtNMArquivoDestino.Location = New System.Drawing.Point(22, 16)
        Me.txtNMArquivoDestino.MaxLength = 32767
        Me.txtNMArquivoDestino.Name = "txtNMArquivoDestino"
        Me.txtNMArquivoDestino.Size = New System.Drawing.Size(300, 20)
        Me.txtNMArquivoDestino.TabIndex = 5
        '
        'lblComum1
        '
        Me.lblComum1.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum1.Location = New System.Drawing.Point(9, 42)
        Me.lblComum1.Name = "lblComum1"
        Me.lblComum1.Size = New System.Drawing.Size(109, 17)
        Me.lblComum1.TabIndex = 35
        Me.lblComum1.Text = "Tipo de formatação:"
        Me.lblComum1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraOrigem
        '
        Me.fraOrigem.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrigem.Controls.Add(Me.Frame1)
        Me.fraOrigem.Controls.Add(Me.cboTabela)
        Me.fraOrigem.Controls.Add(Me.chkConsideraZero)
        Me.fraOrigem.Controls.Add(Me.lblComum5)
        Me.fraOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrigem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrigem.Location = New System.Drawing.Point(8, 16)
        Me.fraOrigem.Name = "fraOrigem"
        Me.fraOrigem.Size = New System.Drawing.Size(269, 197)
        Me.fraOrigem.TabIndex = 2
        Me.fraOrigem.TabStop = False
        Me.fraOrigem.Text = "Origem das informações"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.txtNMArquivoIntegracao)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 88)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(253, 45)
        Me.Frame1.TabIndex = 4
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Nome do Arquivo"
        '
        'txtNMArquivoIntegracao
        '
        Me.txtNMArquivoIntegracao.ConsiderNullAsZero = False
        Me.txtNMArquivoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivoIntegracao.HelpButton = True
        Me.txtNMArquivoIntegracao.KeyPreview = True
        Me.txtNMArquivoIntegracao.Location = New System.Drawing.Point(8, 16)
        Me.txtNMArquivoIntegracao.MaxLength = 32767
        Me.txtNMArquivoIntegracao.Name = "txtNMArquivoIntegracao"
        Me.txtNMArquivoIntegracao.Size = New System.Drawing.Size(236, 20)
        Me.txtNMArquivoIntegracao.TabIndex = 4
        '
        'cboTabela
        '
        Me.cboTabela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTabela.Enabled = False
        Me.cboTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTabela.Location = New System.Drawing.Point(12, 32)
        Me.cboTabela.Name = "cboTabela"
        Me.cboTabela.Size = New System.Drawing.Size(197, 21)
        Me.cboTabela.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTabela.TabIndex = 2
        '
        'chkConsideraZero
        '
        Me.chkConsideraZero.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsideraZero.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkConsideraZero.Checked = True
        Me.chkConsideraZero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkConsideraZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsideraZero.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsideraZero.Location = New System.Drawing.Point(10, 60)
        Me.chkConsideraZero.Name = "chkConsideraZero"
        Me.chkConsideraZero.Size = New System.Drawing.Size(139, 21)
        Me.chkConsideraZero.TabIndex = 3
        Me.chkConsideraZero.Text = "Considera Valor &Zero:"
        Me.chkConsideraZero.UseVisualStyleBackColor = False
        '
        'lblComum5
        '
        Me.lblComum5.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum5.Location = New System.Drawing.Point(8, 17)
        Me.lblComum5.Name = "lblComum5"
        Me.lblComum5.Size = New System.Drawing.Size(93, 21)
        Me.lblComum5.TabIndex = 29
        Me.lblComum5.Text = "Nome da Tabela:"
        Me.lblComum5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picPrincipal_TabPage1
        '
        Me.picPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage1.Controls.Add(Me.Pagina2)
        Me.picPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage1.Name = "picPrincipal_TabPage1"
        Me.picPrincipal_TabPage1.Size = New System.Drawing.Size(663, 259)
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
        Me.Pagina2.Controls.Add(Me.lblComum6)
        Me.Pagina2.Controls.Add(Me.lblComum7)
        Me.Pagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.Pagina2.Location = New System.Drawing.Point(4, 4)
        Me.Pagina2.Name = "Pagina2"
        Me.Pagina2.Size = New System.Drawing.Size(633, 257)
        Me.Pagina2.TabIndex = 12
        Me.Pagina2.TabStop = False
        '
        'tgrArquivoIntegracao
        '
        Me.tgrArquivoIntegracao.AutoRedraw = True
        Me.tgrArquivoIntegracao.DragIcon = CType(resources.GetObject("tgrArquivoIntegracao.DragIcon"), System.Drawing.Bitmap)
        Me.tgrArquivoIntegracao.Editable = True
        Me.tgrArquivoIntegracao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrArquivoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrArquivoIntegracao.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.sugAlignLeft
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Nome do campo"
        SuGridColumn1.Length = 60
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sugNone
        SuGridColumn1.VListStyle = SUControls.SUGridVListStyle.sugVListNone
        SuGridColumn1.Width = 25
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.sugInteger
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Parte"
        SuGridColumn2.Length = 3
        SuGridColumn2.Mask = "###"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sugNone
        SuGridColumn2.VListStyle = SUControls.SUGridVListStyle.sugVListNone
        SuGridColumn2.Width = 5
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.sugAlignLeft
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Conteúdo Informado"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.sugAlignLeft
        SuGridColumn3.Length = 100
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sugNone
        SuGridColumn3.VListStyle = SUControls.SUGridVListStyle.sugVListNone
        SuGridColumn3.Width = 18
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Header = "Sequência"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sugNone
        SuGridColumn4.VListStyle = SUControls.SUGridVListStyle.sugVListNone
        SuGridColumn4.Width = 9
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Header = "inAviso"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sugNone
        SuGridColumn5.Visible = False
        SuGridColumn5.VListStyle = SUControls.SUGridVListStyle.sugVListNone
        SuGridColumn5.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        Me.tgrArquivoIntegracao.Layouts.Add(SuGridLayout1)
        Me.tgrArquivoIntegracao.LineInsertType = SUControls.SUGridLineInsertType.sugLineInsertAfterCurrent
        Me.tgrArquivoIntegracao.Location = New System.Drawing.Point(328, 24)
        Me.tgrArquivoIntegracao.Name = "tgrArquivoIntegracao"
        Me.tgrArquivoIntegracao.Size = New System.Drawing.Size(308, 214)
        Me.tgrArquivoIntegracao.TabIndex = 12
        '
        'tgrTabelaDB
        '
        Me.tgrTabelaDB.AutoRedraw = True
        Me.tgrTabelaDB.DragIcon = CType(resources.GetObject("tgrTabelaDB.DragIcon"), System.Drawing.Bitmap)
        Me.tgrTabelaDB.Editable = True
        Me.tgrTabelaDB.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrTabelaDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrTabelaDB.KeyPreview = True
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.sugAlignLeft
        SuGridColumn6.Header = "Nome do campo"
        SuGridColumn6.Length = 0
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sugNone
        SuGridColumn6.VListStyle = SUControls.SUGridVListStyle.sugVListNone
        SuGridColumn6.Width = 28
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.sugInteger
        SuGridColumn7.Editable = True
        SuGridColumn7.Header = "Parte"
        SuGridColumn7.Length = 3
        SuGridColumn7.Mask = "###"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.sugNone
        SuGridColumn7.Visible = False
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "N"
        SuGridVListItem2.Data = "O"
        SuGridVListItem2.Text = "O"
        SuGridColumn7.VList.Add(SuGridVListItem1)
        SuGridColumn7.VList.Add(SuGridVListItem2)
        SuGridColumn7.VListDefault = 1
        SuGridColumn7.VListStyle = SUControls.SUGridVListStyle.sugVListNone
        SuGridColumn7.Width = 5
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.DataType = SUControls.SUGridColumnDataType.sugInteger
        SuGridColumn8.Editable = True
        SuGridColumn8.Header = "Início"
        SuGridColumn8.Length = 3
        SuGridColumn8.Mask = "###0"
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.sugNone
        SuGridColumn8.Visible = False
        SuGridColumn8.VListStyle = SUControls.SUGridVListStyle.sugVListNone
        SuGridColumn8.Width = 6
        SuGridColumn8.ZeroIsValid = True
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.sugAlignCenter
        SuGridColumn9.DataType = SUControls.SUGridColumnDataType.sugInteger
        SuGridColumn9.Editable = True
        SuGridColumn9.Header = "Tamanho"
        SuGridColumn9.Length = 3
        SuGridColumn9.Mask = "###0"
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.sugNone
        SuGridColumn9.VListStyle = SUControls.SUGridVListStyle.sugVListNone
        SuGridColumn9.Width = 8
        SuGridColumn9.ZeroIsValid = True
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.sugAlignLeft
        SuGridColumn10.Editable = True
        SuGridColumn10.Header = "Conteúdo Informado"
        SuGridColumn10.HeaderAlign = SUControls.SUGridAlignment.sugAlignLeft
        SuGridColumn10.Length = 60
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.sugNone
        SuGridVListItem3.Data = "A"
        SuGridVListItem3.Text = "T"
        SuGridColumn10.VList.Add(SuGridVListItem3)
        SuGridColumn10.VListDefault = 1
        SuGridColumn10.VListStyle = SUControls.SUGridVListStyle.sugVListNone
        SuGridColumn10.Width = 20
        SuGridColumn10.ZeroIsValid = False
        SuGridColumn11.Alignment = SUControls.SUGridAlignment.sugAlignLeft
        SuGridColumn11.Header = "Máscara"
        SuGridColumn11.Length = 14
        SuGridColumn11.Scrollbar = SUControls.SUGridScrollBar.sugNone
        SuGridColumn11.VListStyle = SUControls.SUGridVListStyle.sugVListNone
        SuGridColumn11.ZeroIsValid = False
        SuGridColumn12.Header = "inAviso"
        SuGridColumn12.Scrollbar = SUControls.SUGridScrollBar.sugNone
        SuGridColumn12.Visible = False
        SuGridColumn12.VListStyle = SUControls.SUGridVListStyle.sugVListNone
        SuGridColumn12.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn6)
        SuGridLayout2.Columns.Add(SuGridColumn7)
        SuGridLayout2.Columns.Add(SuGridColumn8)
        SuGridLayout2.Columns.Add(SuGridColumn9)
        SuGridLayout2.Columns.Add(SuGridColumn10)
        SuGridLayout2.Columns.Add(SuGridColumn11)
        SuGridLayout2.Columns.Add(SuGridColumn12)
        Me.tgrTabelaDB.Layouts.Add(SuGridLayout2)
        Me.tgrTabelaDB.LineInsertType = SUControls.SUGridLineInsertType.sugLineInsertAfterCurrent
        Me.tgrTabelaDB.Location = New System.Drawing.Point(0, 24)
        Me.tgrTabelaDB.Name = "tgrTabelaDB"
        Me.tgrTabelaDB.Size = New System.Drawing.Size(321, 214)
        Me.tgrTabelaDB.TabIndex = 13
        '
        'lblComum6
        '
        Me.lblComum6.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum6.Location = New System.Drawing.Point(0, 7)
        Me.lblComum6.Name = "lblComum6"
        Me.lblComum6.Size = New System.Drawing.Size(129, 17)
        Me.lblComum6.TabIndex = 27
        Me.lblComum6.Text = "Origem:"
        '
        'lblComum7
        '
        Me.lblComum7.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum7.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum7.Location = New System.Drawing.Point(327, 7)
        Me.lblComum7.Name = "lblComum7"
        Me.lblComum7.Size = New System.Drawing.Size(169, 17)
        Me.lblComum7.TabIndex = 28
        Me.lblComum7.Text = "Destino:"
        '
        'txtdsFormatacao
        '
        Me.txtdsFormatacao.ConsiderNullAsZero = False
        Me.txtdsFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsFormatacao.KeyPreview = True
        Me.txtdsFormatacao.Location = New System.Drawing.Point(240, 39)
        Me.txtdsFormatacao.MaxLength = 20
        Me.txtdsFormatacao.Name = "txtdsFormatacao"
        Me.txtdsFormatacao.Size = New System.Drawing.Size(343, 20)
        Me.txtdsFormatacao.TabIndex = 1
        '
        'mskcdFormatacao
        '
        Me.mskcdFormatacao.Alignment = SUControls.SUMaskAlignment.Center
        Me.mskcdFormatacao.Caption = "Código:"
        Me.mskcdFormatacao.ConsiderNullAsZero = False
        Me.mskcdFormatacao.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFormatacao.HelpButton = True
        Me.mskcdFormatacao.KeyPreview = True
        Me.mskcdFormatacao.Location = New System.Drawing.Point(8, 39)
        Me.mskcdFormatacao.Mask = "####"
        Me.mskcdFormatacao.Name = "mskcdFormatacao"
        Me.mskcdFormatacao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdFormatacao.Size = New System.Drawing.Size(102, 20)
        Me.mskcdFormatacao.TabIndex = 0
        '
        'cmdPrimeiraFormatacao
        '
        Me.cmdPrimeiraFormatacao.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiraFormatacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiraFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiraFormatacao.Image = CType(resources.GetObject("cmdPrimeiraFormatacao.Image"), System.Drawing.Image)
        Me.cmdPrimeiraFormatacao.Location = New System.Drawing.Point(110, 39)
        Me.cmdPrimeiraFormatacao.Name = "cmdPrimeiraFormatacao"
        Me.cmdPrimeiraFormatacao.Picture = CType(resources.GetObject("cmdPrimeiraFormatacao.Picture"), System.Drawing.Image)
        Me.cmdPrimeiraFormatacao.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiraFormatacao.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiraFormatacao.TabIndex = 15
        Me.cmdPrimeiraFormatacao.TabStop = False
        Me.cmdPrimeiraFormatacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiraFormatacao.UseVisualStyleBackColor = False
        '
        'cmdProximaFormatacao
        '
        Me.cmdProximaFormatacao.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximaFormatacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximaFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximaFormatacao.Image = CType(resources.GetObject("cmdProximaFormatacao.Image"), System.Drawing.Image)
        Me.cmdProximaFormatacao.Location = New System.Drawing.Point(144, 39)
        Me.cmdProximaFormatacao.Name = "cmdProximaFormatacao"
        Me.cmdProximaFormatacao.Picture = CType(resources.GetObject("cmdProximaFormatacao.Picture"), System.Drawing.Image)
        Me.cmdProximaFormatacao.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximaFormatacao.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximaFormatacao.TabIndex = 16
        Me.cmdProximaFormatacao.TabStop = False
        Me.cmdProximaFormatacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximaFormatacao.UseVisualStyleBackColor = False
        '
        'cmdFormatacaoAnterior
        '
        Me.cmdFormatacaoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFormatacaoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFormatacaoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFormatacaoAnterior.Image = CType(resources.GetObject("cmdFormatacaoAnterior.Image"), System.Drawing.Image)
        Me.cmdFormatacaoAnterior.Location = New System.Drawing.Point(127, 39)
        Me.cmdFormatacaoAnterior.Name = "cmdFormatacaoAnterior"
        Me.cmdFormatacaoAnterior.Picture = CType(resources.GetObject("cmdFormatacaoAnterior.Picture"), System.Drawing.Image)
        Me.cmdFormatacaoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFormatacaoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFormatacaoAnterior.TabIndex = 17
        Me.cmdFormatacaoAnterior.TabStop = False
        Me.cmdFormatacaoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFormatacaoAnterior.UseVisualStyleBackColor = False
        '
        'cmdUltimaFormatacao
        '
        Me.cmdUltimaFormatacao.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimaFormatacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimaFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimaFormatacao.Image = CType(resources.GetObject("cmdUltimaFormatacao.Image"), System.Drawing.Image)
        Me.cmdUltimaFormatacao.Location = New System.Drawing.Point(161, 39)
        Me.cmdUltimaFormatacao.Name = "cmdUltimaFormatacao"
        Me.cmdUltimaFormatacao.Picture = CType(resources.GetObject("cmdUltimaFormatacao.Picture"), System.Drawing.Image)
        Me.cmdUltimaFormatacao.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimaFormatacao.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimaFormatacao.TabIndex = 18
        Me.cmdUltimaFormatacao.TabStop = False
        Me.cmdUltimaFormatacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimaFormatacao.UseVisualStyleBackColor = False
        '
        'cmdCamposTabela
        '
        Me.cmdCamposTabela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCamposTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCamposTabela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCamposTabela.Location = New System.Drawing.Point(328, 411)
        Me.cmdCamposTabela.Name = "cmdCamposTabela"
        Me.cmdCamposTabela.Size = New System.Drawing.Size(109, 21)
        Me.cmdCamposTabela.TabIndex = 14
        Me.cmdCamposTabela.TabStop = False
        Me.cmdCamposTabela.Text = "Campos&Tabela"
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
        Me.cmdOrigemDestino.TabIndex = 11
        Me.cmdOrigemDestino.TabStop = False
        Me.cmdOrigemDestino.Text = "&OrigemDestino"
        Me.cmdOrigemDestino.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "C"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Campos"
        SuButtonBarButton4.AccessKey = "I"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.[Default] = True
        SuButtonBarButton4.Text = "Imprime"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.[Default] = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(690, 39)
        Me.sbbButtonBar.TabIndex = 20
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
        Me.Label2.Location = New System.Drawing.Point(184, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Descrição:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmParametrosComprovanteLaser
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(690, 349)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picPrincipal)
        Me.Controls.Add(Me.txtdsFormatacao)
        Me.Controls.Add(Me.mskcdFormatacao)
        Me.Controls.Add(Me.cmdPrimeiraFormatacao)
        Me.Controls.Add(Me.cmdProximaFormatacao)
        Me.Controls.Add(Me.cmdFormatacaoAnterior)
        Me.Controls.Add(Me.cmdUltimaFormatacao)
        Me.Controls.Add(Me.cmdCamposTabela)
        Me.Controls.Add(Me.cmdOrigemDestino)
        Me.Controls.Add(Me.Label2)
        Me.HelpContextID = 480000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(90, 99)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmParametrosComprovanteLaser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização do Comprovante a Laser"
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal.ResumeLayout(False)
        Me.picPrincipal_TabPage0.ResumeLayout(False)
        CType(Me.Pagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina1.ResumeLayout(False)
        Me.fraDestino.ResumeLayout(False)
        Me.fraDatas.ResumeLayout(False)
        CType(Me.txtinDelimitadorData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSeparadorCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivoDestino, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOrigem.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage1.ResumeLayout(False)
        CType(Me.Pagina2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina2.ResumeLayout(False)
        CType(Me.tgrArquivoIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrTabelaDB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
