<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmImportacaoMv
    Inherits frmBase


    'Embora seja particular, o procedimento a seguir é exigido
    'pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Pode ser modificado com o Windows Form Designer.  
    'Não o modifique com o editor de códigos

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub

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

    'Requerido pelo Windows Form Designer
    'NOTA: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado com o Windows Form Designer.  
    'Não o modifique com o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportacaoMv))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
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
        Me.txtdsFormatacao = New SUControls.SUMask()
        Me.mskcdFormatacao = New SUControls.SUMask()
        Me.cmdPrimeiraFormatacao = New SUControls.SUFocusButton()
        Me.cmdProximaFormatacao = New SUControls.SUFocusButton()
        Me.cmdFormatacaoAnterior = New SUControls.SUFocusButton()
        Me.cmdUltimaFormatacao = New SUControls.SUFocusButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.picPrincipal = New SUControls.SUTab()
        Me.picPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.Pagina1 = New SUControls.SUPictureBox()
        Me.fraDestino = New SUControls.SUFrame()
        Me.chkConsideraZero = New SUControls.SUCheckBox()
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
        Me.lblComum3 = New SUControls.SULabel()
        Me.lblComum1 = New SUControls.SULabel()
        Me.picPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.Pagina2 = New SUControls.SUPictureBox()
        Me.tgrArquivoIntegracao = New SUControls.SUGrid()
        Me.tgrTabelaDB = New SUControls.SUGrid()
        Me.lblComum6 = New SUControls.SULabel()
        Me.lblComum7 = New SUControls.SULabel()
        Me.Frame1 = New SUControls.SUFrame()
        Me.cboInRetificacao = New SUControls.SUComboBox()
        Me.mskNrSequencia = New SUControls.SUMask()
        Me.txtArquivoRetorno = New SUControls.SUMask()
        Me.Label1i3 = New SUControls.SULabel()
        Me.lblSqCalculo = New SUControls.SULabel()
        Me.lblTpCalculo = New SUControls.SULabel()
        Me.Label1i4 = New SUControls.SULabel()
        Me.Label1i2 = New SUControls.SULabel()
        Me.lblData = New SUControls.SULabel()
        Me.lblCritica = New SUControls.SULabel()
        Me.lblComum9 = New SUControls.SULabel()
        CType(Me.txtdsFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFormatacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Frame1.SuspendLayout()
        CType(Me.mskNrSequencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtArquivoRetorno, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtdsFormatacao
        '
        Me.txtdsFormatacao.Caption = "Descrição:"
        Me.txtdsFormatacao.ConsiderNullAsZero = False
        Me.txtdsFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsFormatacao.HelpContextID = 181002
        Me.txtdsFormatacao.KeyPreview = True
        Me.txtdsFormatacao.Location = New System.Drawing.Point(186, 39)
        Me.txtdsFormatacao.MaxLength = 20
        Me.txtdsFormatacao.Name = "txtdsFormatacao"
        Me.txtdsFormatacao.Size = New System.Drawing.Size(403, 20)
        Me.txtdsFormatacao.TabIndex = 0
        '
        'mskcdFormatacao
        '
        Me.mskcdFormatacao.Alignment = SUControls.SUMaskAlignment.aRight
        Me.mskcdFormatacao.Caption = "Código:"
        Me.mskcdFormatacao.ConsiderNullAsZero = False
        Me.mskcdFormatacao.DataType = SUControls.SUMaskDataType.mskEditInteger
        Me.mskcdFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFormatacao.HelpButton = True
        Me.mskcdFormatacao.HelpContextID = 181001
        Me.mskcdFormatacao.KeyPreview = True
        Me.mskcdFormatacao.Location = New System.Drawing.Point(8, 39)
        Me.mskcdFormatacao.Mask = "####"
        Me.mskcdFormatacao.Name = "mskcdFormatacao"
        Me.mskcdFormatacao.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskcdFormatacao.Size = New System.Drawing.Size(102, 20)
        Me.mskcdFormatacao.TabIndex = 0
        '
        'cmdPrimeiraFormatacao
        '
        Me.cmdPrimeiraFormatacao.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiraFormatacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiraFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiraFormatacao.HelpContextID = 99333
        Me.cmdPrimeiraFormatacao.Image = CType(resources.GetObject("cmdPrimeiraFormatacao.Image"), System.Drawing.Image)
        Me.cmdPrimeiraFormatacao.Location = New System.Drawing.Point(110, 39)
        Me.cmdPrimeiraFormatacao.Name = "cmdPrimeiraFormatacao"
        Me.cmdPrimeiraFormatacao.Picture = CType(resources.GetObject("cmdPrimeiraFormatacao.Picture"), System.Drawing.Image)
        Me.cmdPrimeiraFormatacao.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiraFormatacao.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiraFormatacao.TabIndex = 29
        Me.cmdPrimeiraFormatacao.TabStop = False
        Me.cmdPrimeiraFormatacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiraFormatacao.UseVisualStyleBackColor = False
        '
        'cmdProximaFormatacao
        '
        Me.cmdProximaFormatacao.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximaFormatacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximaFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximaFormatacao.HelpContextID = 99332
        Me.cmdProximaFormatacao.Image = CType(resources.GetObject("cmdProximaFormatacao.Image"), System.Drawing.Image)
        Me.cmdProximaFormatacao.Location = New System.Drawing.Point(144, 39)
        Me.cmdProximaFormatacao.Name = "cmdProximaFormatacao"
        Me.cmdProximaFormatacao.Picture = CType(resources.GetObject("cmdProximaFormatacao.Picture"), System.Drawing.Image)
        Me.cmdProximaFormatacao.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximaFormatacao.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximaFormatacao.TabIndex = 28
        Me.cmdProximaFormatacao.TabStop = False
        Me.cmdProximaFormatacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximaFormatacao.UseVisualStyleBackColor = False
        '
        'cmdFormatacaoAnterior
        '
        Me.cmdFormatacaoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFormatacaoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFormatacaoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFormatacaoAnterior.HelpContextID = 99331
        Me.cmdFormatacaoAnterior.Image = CType(resources.GetObject("cmdFormatacaoAnterior.Image"), System.Drawing.Image)
        Me.cmdFormatacaoAnterior.Location = New System.Drawing.Point(127, 39)
        Me.cmdFormatacaoAnterior.Name = "cmdFormatacaoAnterior"
        Me.cmdFormatacaoAnterior.Picture = CType(resources.GetObject("cmdFormatacaoAnterior.Picture"), System.Drawing.Image)
        Me.cmdFormatacaoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFormatacaoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFormatacaoAnterior.TabIndex = 27
        Me.cmdFormatacaoAnterior.TabStop = False
        Me.cmdFormatacaoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFormatacaoAnterior.UseVisualStyleBackColor = False
        '
        'cmdUltimaFormatacao
        '
        Me.cmdUltimaFormatacao.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimaFormatacao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimaFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimaFormatacao.HelpContextID = 99330
        Me.cmdUltimaFormatacao.Image = CType(resources.GetObject("cmdUltimaFormatacao.Image"), System.Drawing.Image)
        Me.cmdUltimaFormatacao.Location = New System.Drawing.Point(161, 39)
        Me.cmdUltimaFormatacao.Name = "cmdUltimaFormatacao"
        Me.cmdUltimaFormatacao.Picture = CType(resources.GetObject("cmdUltimaFormatacao.Picture"), System.Drawing.Image)
        Me.cmdUltimaFormatacao.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimaFormatacao.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimaFormatacao.TabIndex = 26
        Me.cmdUltimaFormatacao.TabStop = False
        Me.cmdUltimaFormatacao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimaFormatacao.UseVisualStyleBackColor = False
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
        SuButtonBarButton3.Tag = "Importa"
        SuButtonBarButton3.Text = "Importa"
        SuButtonBarButton4.AccessKey = "A"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(639, 39)
        Me.sbbButtonBar.TabIndex = 25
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
        'picPrincipal
        '
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage0)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage1)
        Me.picPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal.ItemSize = New System.Drawing.Size(62, 20)
        Me.picPrincipal.Location = New System.Drawing.Point(2, 62)
        Me.picPrincipal.Multiline = True
        Me.picPrincipal.Name = "picPrincipal"
        Me.picPrincipal.SelectedIndex = 0
        Me.picPrincipal.ShowToolTips = True
        Me.picPrincipal.Size = New System.Drawing.Size(633, 237)
        Me.picPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picPrincipal.Tab = 0
        Me.picPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picPrincipal.TabIndex = 19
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
        Me.picPrincipal_TabPage0.Size = New System.Drawing.Size(625, 209)
        Me.picPrincipal_TabPage0.TabIndex = 0
        Me.picPrincipal_TabPage0.Text = "Origem/Destino"
        '
        'Pagina1
        '
        Me.Pagina1.AutoRedraw = True
        Me.Pagina1.BackColor = System.Drawing.SystemColors.Control
        Me.Pagina1.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.Pagina1.Controls.Add(Me.fraDestino)
        Me.Pagina1.Controls.Add(Me.fraOrigem)
        Me.Pagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pagina1.ForeColor = System.Drawing.SystemColors.Control
        Me.Pagina1.Location = New System.Drawing.Point(4, 4)
        Me.Pagina1.Name = "Pagina1"
        Me.Pagina1.Size = New System.Drawing.Size(617, 207)
        Me.Pagina1.TabIndex = 15
        Me.Pagina1.TabStop = False
        '
        'fraDestino
        '
        Me.fraDestino.BackColor = System.Drawing.SystemColors.Control
        Me.fraDestino.Controls.Add(Me.chkConsideraZero)
        Me.fraDestino.Controls.Add(Me.cboTabela)
        Me.fraDestino.Controls.Add(Me.lblComum5)
        Me.fraDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDestino.Location = New System.Drawing.Point(346, 4)
        Me.fraDestino.Name = "fraDestino"
        Me.fraDestino.Size = New System.Drawing.Size(263, 197)
        Me.fraDestino.TabIndex = 10
        Me.fraDestino.TabStop = False
        Me.fraDestino.Text = "Destino das informações"
        '
        'chkConsideraZero
        '
        Me.chkConsideraZero.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsideraZero.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkConsideraZero.Checked = True
        Me.chkConsideraZero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkConsideraZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsideraZero.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsideraZero.HelpContextID = 181007
        Me.chkConsideraZero.Location = New System.Drawing.Point(10, 60)
        Me.chkConsideraZero.Name = "chkConsideraZero"
        Me.chkConsideraZero.Size = New System.Drawing.Size(147, 21)
        Me.chkConsideraZero.TabIndex = 11
        Me.chkConsideraZero.Text = "Considera Valor &Zero:"
        Me.chkConsideraZero.UseVisualStyleBackColor = False
        '
        'cboTabela
        '
        Me.cboTabela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTabela.Enabled = False
        Me.cboTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTabela.HelpContextID = 181010
        Me.cboTabela.Location = New System.Drawing.Point(11, 32)
        Me.cboTabela.Name = "cboTabela"
        Me.cboTabela.Size = New System.Drawing.Size(197, 21)
        Me.cboTabela.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTabela.TabIndex = 10
        '
        'lblComum5
        '
        Me.lblComum5.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum5.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblComum5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum5.Location = New System.Drawing.Point(8, 19)
        Me.lblComum5.Name = "lblComum5"
        Me.lblComum5.Size = New System.Drawing.Size(92, 17)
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
        Me.fraOrigem.Controls.Add(Me.lblComum1)
        Me.fraOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrigem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrigem.Location = New System.Drawing.Point(0, 4)
        Me.fraOrigem.Name = "fraOrigem"
        Me.fraOrigem.Size = New System.Drawing.Size(337, 197)
        Me.fraOrigem.TabIndex = 2
        Me.fraOrigem.TabStop = False
        Me.fraOrigem.Text = "Origem das informações"
        '
        'txtSeparadorCampo
        '
        Me.txtSeparadorCampo.Caption = "Delimitador de Campo:"
        Me.txtSeparadorCampo.ConsiderNullAsZero = False
        Me.txtSeparadorCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSeparadorCampo.HelpContextID = 181005
        Me.txtSeparadorCampo.KeyPreview = True
        Me.txtSeparadorCampo.Location = New System.Drawing.Point(6, 72)
        Me.txtSeparadorCampo.MaxLength = 3
        Me.txtSeparadorCampo.Name = "txtSeparadorCampo"
        Me.txtSeparadorCampo.Size = New System.Drawing.Size(172, 20)
        Me.txtSeparadorCampo.TabIndex = 5
        '
        'cboTipoFormatacao
        '
        Me.cboTipoFormatacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoFormatacao.HelpContextID = 181004
        Me.cboTipoFormatacao.Location = New System.Drawing.Point(122, 44)
        Me.cboTipoFormatacao.Name = "cboTipoFormatacao"
        Me.cboTipoFormatacao.Size = New System.Drawing.Size(205, 21)
        Me.cboTipoFormatacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoFormatacao.TabIndex = 4
        '
        'txtNMArquivoIntegracao
        '
        Me.txtNMArquivoIntegracao.Caption = "Nome do Arquivo:"
        Me.txtNMArquivoIntegracao.ConsiderNullAsZero = False
        Me.txtNMArquivoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivoIntegracao.HelpButton = True
        Me.txtNMArquivoIntegracao.HelpContextID = 181003
        Me.txtNMArquivoIntegracao.KeyPreview = True
        Me.txtNMArquivoIntegracao.Location = New System.Drawing.Point(26, 18)
        Me.txtNMArquivoIntegracao.MaxLength = 32767
        Me.txtNMArquivoIntegracao.Name = "txtNMArquivoIntegracao"
        Me.txtNMArquivoIntegracao.Size = New System.Drawing.Size(299, 20)
        Me.txtNMArquivoIntegracao.TabIndex = 3
        '
        'chkNmCamposPrimeiraLinha
        '
        Me.chkNmCamposPrimeiraLinha.BackColor = System.Drawing.SystemColors.Control
        Me.chkNmCamposPrimeiraLinha.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNmCamposPrimeiraLinha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNmCamposPrimeiraLinha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNmCamposPrimeiraLinha.HelpContextID = 181009
        Me.chkNmCamposPrimeiraLinha.Location = New System.Drawing.Point(16, 176)
        Me.chkNmCamposPrimeiraLinha.Name = "chkNmCamposPrimeiraLinha"
        Me.chkNmCamposPrimeiraLinha.Size = New System.Drawing.Size(243, 18)
        Me.chkNmCamposPrimeiraLinha.TabIndex = 9
        Me.chkNmCamposPrimeiraLinha.Text = "&Primeira linha contém os nomes dos campos"
        Me.chkNmCamposPrimeiraLinha.UseVisualStyleBackColor = False
        '
        'fraDatas
        '
        Me.fraDatas.BackColor = System.Drawing.SystemColors.Control
        Me.fraDatas.Controls.Add(Me.txtinDelimitadorData)
        Me.fraDatas.Controls.Add(Me.chkAno4Digitos)
        Me.fraDatas.Controls.Add(Me.cboFormatoDataO)
        Me.fraDatas.Controls.Add(Me.lblComum3)
        Me.fraDatas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDatas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDatas.Location = New System.Drawing.Point(14, 96)
        Me.fraDatas.Name = "fraDatas"
        Me.fraDatas.Size = New System.Drawing.Size(317, 69)
        Me.fraDatas.TabIndex = 6
        Me.fraDatas.TabStop = False
        Me.fraDatas.Text = "Datas"
        '
        'txtinDelimitadorData
        '
        Me.txtinDelimitadorData.Caption = "Separador da Data:"
        Me.txtinDelimitadorData.ConsiderNullAsZero = False
        Me.txtinDelimitadorData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtinDelimitadorData.HelpContextID = 181008
        Me.txtinDelimitadorData.KeyPreview = True
        Me.txtinDelimitadorData.Location = New System.Drawing.Point(2, 44)
        Me.txtinDelimitadorData.MaxLength = 1
        Me.txtinDelimitadorData.Name = "txtinDelimitadorData"
        Me.txtinDelimitadorData.Size = New System.Drawing.Size(125, 20)
        Me.txtinDelimitadorData.TabIndex = 8
        '
        'chkAno4Digitos
        '
        Me.chkAno4Digitos.BackColor = System.Drawing.SystemColors.Control
        Me.chkAno4Digitos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAno4Digitos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAno4Digitos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAno4Digitos.HelpContextID = 181007
        Me.chkAno4Digitos.Location = New System.Drawing.Point(168, 16)
        Me.chkAno4Digitos.Name = "chkAno4Digitos"
        Me.chkAno4Digitos.Size = New System.Drawing.Size(143, 21)
        Me.chkAno4Digitos.TabIndex = 7
        Me.chkAno4Digitos.Text = "Ano com &quatro dígitos:"
        Me.chkAno4Digitos.UseVisualStyleBackColor = False
        '
        'cboFormatoDataO
        '
        Me.cboFormatoDataO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormatoDataO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFormatoDataO.HelpContextID = 181006
        Me.cboFormatoDataO.Location = New System.Drawing.Point(106, 16)
        Me.cboFormatoDataO.Name = "cboFormatoDataO"
        Me.cboFormatoDataO.Size = New System.Drawing.Size(53, 21)
        Me.cboFormatoDataO.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboFormatoDataO.TabIndex = 6
        '
        'lblComum3
        '
        Me.lblComum3.AutoSize = True
        Me.lblComum3.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblComum3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum3.Location = New System.Drawing.Point(14, 20)
        Me.lblComum3.Name = "lblComum3"
        Me.lblComum3.Size = New System.Drawing.Size(89, 13)
        Me.lblComum3.TabIndex = 21
        Me.lblComum3.Text = "Formato da Data:"
        Me.lblComum3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComum1
        '
        Me.lblComum1.AutoSize = True
        Me.lblComum1.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblComum1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum1.Location = New System.Drawing.Point(15, 48)
        Me.lblComum1.Name = "lblComum1"
        Me.lblComum1.Size = New System.Drawing.Size(105, 13)
        Me.lblComum1.TabIndex = 30
        Me.lblComum1.Text = "Tipo de Formatação:"
        '
        'picPrincipal_TabPage1
        '
        Me.picPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage1.Controls.Add(Me.Pagina2)
        Me.picPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage1.Name = "picPrincipal_TabPage1"
        Me.picPrincipal_TabPage1.Size = New System.Drawing.Size(625, 209)
        Me.picPrincipal_TabPage1.TabIndex = 1
        Me.picPrincipal_TabPage1.Text = "Campos da Tabela"
        '
        'Pagina2
        '
        Me.Pagina2.AutoRedraw = True
        Me.Pagina2.BackColor = System.Drawing.SystemColors.Control
        Me.Pagina2.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        Me.Pagina2.Controls.Add(Me.tgrArquivoIntegracao)
        Me.Pagina2.Controls.Add(Me.tgrTabelaDB)
        Me.Pagina2.Controls.Add(Me.lblComum6)
        Me.Pagina2.Controls.Add(Me.lblComum7)
        Me.Pagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.Pagina2.Location = New System.Drawing.Point(4, 4)
        Me.Pagina2.Name = "Pagina2"
        Me.Pagina2.Size = New System.Drawing.Size(617, 209)
        Me.Pagina2.TabIndex = 12
        Me.Pagina2.TabStop = False
        '
        'tgrArquivoIntegracao
        '
        Me.tgrArquivoIntegracao.AutoRedraw = True
        Me.tgrArquivoIntegracao.DragIcon = CType(resources.GetObject("tgrArquivoIntegracao.DragIcon"), System.Drawing.Bitmap)
        Me.tgrArquivoIntegracao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrArquivoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrArquivoIntegracao.HelpContextID = 181013
        Me.tgrArquivoIntegracao.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.gpLeft
        SuGridColumn1.Header = "Nome do Campo"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.gpLeft
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.gsbNever
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 25
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.gpCenter
        SuGridColumn2.Header = "Parte"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.gpCenter
        SuGridColumn2.Length = 3
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.gsbNever
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 5
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.tgrArquivoIntegracao.Layouts.Add(SuGridLayout1)
        Me.tgrArquivoIntegracao.LineInsertType = SUControls.SUGridLineInsertType.gpDown
        Me.tgrArquivoIntegracao.Location = New System.Drawing.Point(4, 22)
        Me.tgrArquivoIntegracao.Name = "tgrArquivoIntegracao"
        Me.tgrArquivoIntegracao.RemoveEmptyRowOnExit = True
        Me.tgrArquivoIntegracao.Size = New System.Drawing.Size(205, 178)
        Me.tgrArquivoIntegracao.TabIndex = 12
        '
        'tgrTabelaDB
        '
        Me.tgrTabelaDB.AutoRedraw = True
        Me.tgrTabelaDB.Editable = True
        Me.tgrTabelaDB.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrTabelaDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrTabelaDB.HelpContextID = 181014
        Me.tgrTabelaDB.KeyPreview = True
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.gpLeft
        SuGridColumn3.Header = "Nome do Campo"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.gpLeft
        SuGridColumn3.Length = 0
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.gsbNever
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 34
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.gpCenter
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.gpEditLong
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Parte"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.gpCenter
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "##0"
        SuGridColumn4.Required = True
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.gsbNever
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "N"
        SuGridVListItem2.Data = "O"
        SuGridVListItem2.Text = "O"
        SuGridColumn4.VList.Add(SuGridVListItem1)
        SuGridColumn4.VList.Add(SuGridVListItem2)
        SuGridColumn4.VListDefault = 1
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 5
        SuGridColumn4.ZeroIsValid = True
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.gpCenter
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.gpEditLong
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Início"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.gpCenter
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "###0"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.gsbNever
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 6
        SuGridColumn5.ZeroIsValid = True
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.gpCenter
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.gpEditLong
        SuGridColumn6.Editable = True
        SuGridColumn6.Header = "Tamanho"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.gpCenter
        SuGridColumn6.LeaveIfEmpty = True
        SuGridColumn6.LeaveIfZero = True
        SuGridColumn6.Length = 0
        SuGridColumn6.Mask = "###0"
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.gsbNever
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 8
        SuGridColumn6.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn3)
        SuGridLayout2.Columns.Add(SuGridColumn4)
        SuGridLayout2.Columns.Add(SuGridColumn5)
        SuGridLayout2.Columns.Add(SuGridColumn6)
        Me.tgrTabelaDB.Layouts.Add(SuGridLayout2)
        Me.tgrTabelaDB.LineInsertType = SUControls.SUGridLineInsertType.gpDown
        Me.tgrTabelaDB.Location = New System.Drawing.Point(208, 22)
        Me.tgrTabelaDB.Name = "tgrTabelaDB"
        Me.tgrTabelaDB.RemoveEmptyRowOnExit = True
        Me.tgrTabelaDB.Size = New System.Drawing.Size(395, 178)
        Me.tgrTabelaDB.TabIndex = 13
        '
        'lblComum6
        '
        Me.lblComum6.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum6.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblComum6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum6.Location = New System.Drawing.Point(6, 6)
        Me.lblComum6.Name = "lblComum6"
        Me.lblComum6.Size = New System.Drawing.Size(49, 13)
        Me.lblComum6.TabIndex = 22
        Me.lblComum6.Text = "Origem:"
        '
        'lblComum7
        '
        Me.lblComum7.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum7.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblComum7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum7.Location = New System.Drawing.Point(210, 6)
        Me.lblComum7.Name = "lblComum7"
        Me.lblComum7.Size = New System.Drawing.Size(53, 13)
        Me.lblComum7.TabIndex = 23
        Me.lblComum7.Text = "Destino:"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cboInRetificacao)
        Me.Frame1.Controls.Add(Me.mskNrSequencia)
        Me.Frame1.Controls.Add(Me.txtArquivoRetorno)
        Me.Frame1.Controls.Add(Me.Label1i3)
        Me.Frame1.Controls.Add(Me.lblSqCalculo)
        Me.Frame1.Controls.Add(Me.lblTpCalculo)
        Me.Frame1.Controls.Add(Me.Label1i4)
        Me.Frame1.Controls.Add(Me.Label1i2)
        Me.Frame1.Controls.Add(Me.lblData)
        Me.Frame1.Controls.Add(Me.lblCritica)
        Me.Frame1.Controls.Add(Me.lblComum9)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.HelpContextID = 181012
        Me.Frame1.Location = New System.Drawing.Point(8, 304)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(623, 88)
        Me.Frame1.TabIndex = 31
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Seleção da Sequência para execução:"
        '
        'cboInRetificacao
        '
        Me.cboInRetificacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInRetificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboInRetificacao.HelpContextID = 99919
        Me.cboInRetificacao.Location = New System.Drawing.Point(496, 16)
        Me.cboInRetificacao.Name = "cboInRetificacao"
        Me.cboInRetificacao.Size = New System.Drawing.Size(107, 21)
        Me.cboInRetificacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboInRetificacao.TabIndex = 33
        '
        'mskNrSequencia
        '
        Me.mskNrSequencia.Alignment = SUControls.SUMaskAlignment.aRight
        Me.mskNrSequencia.Caption = "Sequência:"
        Me.mskNrSequencia.ConsiderNullAsZero = False
        Me.mskNrSequencia.DataType = SUControls.SUMaskDataType.mskEditInteger
        Me.mskNrSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrSequencia.HelpButton = True
        Me.mskNrSequencia.HelpContextID = 181011
        Me.mskNrSequencia.KeyPreview = True
        Me.mskNrSequencia.Location = New System.Drawing.Point(4, 17)
        Me.mskNrSequencia.Mask = "###0"
        Me.mskNrSequencia.Name = "mskNrSequencia"
        Me.mskNrSequencia.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskNrSequencia.Size = New System.Drawing.Size(125, 20)
        Me.mskNrSequencia.TabIndex = 32
        '
        'txtArquivoRetorno
        '
        Me.txtArquivoRetorno.Caption = "Arquivo de Retorno:"
        Me.txtArquivoRetorno.ConsiderNullAsZero = False
        Me.txtArquivoRetorno.Enabled = False
        Me.txtArquivoRetorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtArquivoRetorno.HelpButton = True
        Me.txtArquivoRetorno.HelpContextID = 406001
        Me.txtArquivoRetorno.KeyPreview = True
        Me.txtArquivoRetorno.Location = New System.Drawing.Point(293, 52)
        Me.txtArquivoRetorno.MaxLength = 32767
        Me.txtArquivoRetorno.Name = "txtArquivoRetorno"
        Me.txtArquivoRetorno.Size = New System.Drawing.Size(308, 20)
        Me.txtArquivoRetorno.TabIndex = 34
        '
        'Label1i3
        '
        Me.Label1i3.AutoSize = True
        Me.Label1i3.BackColor = System.Drawing.SystemColors.Control
        Me.Label1i3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1i3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1i3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1i3.Location = New System.Drawing.Point(430, 20)
        Me.Label1i3.Name = "Label1i3"
        Me.Label1i3.Size = New System.Drawing.Size(64, 13)
        Me.Label1i3.TabIndex = 42
        Me.Label1i3.Text = "Retificação:"
        Me.Label1i3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSqCalculo
        '
        Me.lblSqCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.lblSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSqCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSqCalculo.Location = New System.Drawing.Point(402, 20)
        Me.lblSqCalculo.Name = "lblSqCalculo"
        Me.lblSqCalculo.Size = New System.Drawing.Size(23, 15)
        Me.lblSqCalculo.TabIndex = 41
        '
        'lblTpCalculo
        '
        Me.lblTpCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTpCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTpCalculo.Location = New System.Drawing.Point(208, 20)
        Me.lblTpCalculo.Name = "lblTpCalculo"
        Me.lblTpCalculo.Size = New System.Drawing.Size(135, 15)
        Me.lblTpCalculo.TabIndex = 40
        '
        'Label1i4
        '
        Me.Label1i4.AutoSize = True
        Me.Label1i4.BackColor = System.Drawing.SystemColors.Control
        Me.Label1i4.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1i4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1i4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1i4.Location = New System.Drawing.Point(347, 20)
        Me.Label1i4.Name = "Label1i4"
        Me.Label1i4.Size = New System.Drawing.Size(61, 13)
        Me.Label1i4.TabIndex = 39
        Me.Label1i4.Text = "Sequência:"
        Me.Label1i4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1i2
        '
        Me.Label1i2.AutoSize = True
        Me.Label1i2.BackColor = System.Drawing.SystemColors.Control
        Me.Label1i2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1i2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1i2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1i2.Location = New System.Drawing.Point(130, 20)
        Me.Label1i2.Name = "Label1i2"
        Me.Label1i2.Size = New System.Drawing.Size(84, 13)
        Me.Label1i2.TabIndex = 38
        Me.Label1i2.Text = "Tipo de Cálculo:"
        Me.Label1i2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblData
        '
        Me.lblData.BackColor = System.Drawing.SystemColors.Control
        Me.lblData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblData.Location = New System.Drawing.Point(510, 18)
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(89, 15)
        Me.lblData.TabIndex = 37
        '
        'lblCritica
        '
        Me.lblCritica.BackColor = System.Drawing.SystemColors.Control
        Me.lblCritica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCritica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCritica.Location = New System.Drawing.Point(87, 56)
        Me.lblCritica.Name = "lblCritica"
        Me.lblCritica.Size = New System.Drawing.Size(182, 15)
        Me.lblCritica.TabIndex = 36
        '
        'lblComum9
        '
        Me.lblComum9.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum9.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblComum9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum9.Location = New System.Drawing.Point(6, 56)
        Me.lblComum9.Name = "lblComum9"
        Me.lblComum9.Size = New System.Drawing.Size(80, 17)
        Me.lblComum9.TabIndex = 35
        Me.lblComum9.Text = "Tipo de Critica:"
        Me.lblComum9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmImportacaoMv
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(639, 396)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtdsFormatacao)
        Me.Controls.Add(Me.mskcdFormatacao)
        Me.Controls.Add(Me.cmdPrimeiraFormatacao)
        Me.Controls.Add(Me.cmdProximaFormatacao)
        Me.Controls.Add(Me.cmdFormatacaoAnterior)
        Me.Controls.Add(Me.cmdUltimaFormatacao)
        Me.Controls.Add(Me.picPrincipal)
        Me.Controls.Add(Me.Frame1)
        Me.HelpContextID = 181000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(190, 245)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmImportacaoMv"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Importação do Movimento Variável"
        CType(Me.txtdsFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFormatacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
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
        Me.fraDatas.PerformLayout()
        CType(Me.txtinDelimitadorData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage1.ResumeLayout(False)
        CType(Me.Pagina2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina2.ResumeLayout(False)
        CType(Me.tgrArquivoIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrTabelaDB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.mskNrSequencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtArquivoRetorno, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents txtdsFormatacao As SUControls.SUMask
    Public WithEvents mskcdFormatacao As SUControls.SUMask
    Public WithEvents cmdPrimeiraFormatacao As SUControls.SUFocusButton
    Public WithEvents cmdProximaFormatacao As SUControls.SUFocusButton
    Public WithEvents cmdFormatacaoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdUltimaFormatacao As SUControls.SUFocusButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents picPrincipal As SUControls.SUTab
    Public WithEvents picPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Pagina1 As SUControls.SUPictureBox
    Public WithEvents fraDestino As SUControls.SUFrame
    Public WithEvents chkConsideraZero As SUControls.SUCheckBox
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
    Public WithEvents lblComum3 As SUControls.SULabel
    Public WithEvents lblComum1 As SUControls.SULabel
    Public WithEvents picPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Pagina2 As SUControls.SUPictureBox
    Public WithEvents tgrArquivoIntegracao As SUControls.SUGrid
    Public WithEvents tgrTabelaDB As SUControls.SUGrid
    Public WithEvents lblComum6 As SUControls.SULabel
    Public WithEvents lblComum7 As SUControls.SULabel
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents cboInRetificacao As SUControls.SUComboBox
    Public WithEvents mskNrSequencia As SUControls.SUMask
    Public WithEvents txtArquivoRetorno As SUControls.SUMask
    Public WithEvents Label1i3 As SUControls.SULabel
    Public WithEvents lblSqCalculo As SUControls.SULabel
    Public WithEvents lblTpCalculo As SUControls.SULabel
    Public WithEvents Label1i4 As SUControls.SULabel
    Public WithEvents Label1i2 As SUControls.SULabel
    Public WithEvents lblData As SUControls.SULabel
    Public WithEvents lblCritica As SUControls.SULabel
    Public WithEvents lblComum9 As SUControls.SULabel
End Class
