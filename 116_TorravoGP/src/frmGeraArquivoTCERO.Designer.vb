<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeraArquivoTCERO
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
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeraArquivoTCERO))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.mskNomeArquivoPessaolXML = New SUControls.SUTextBox
        Me.Dir1 = New SUControls.SUDirListBox
        Me.txtNMArquivo = New SUControls.SUDriveListBox
        Me.Frame1 = New SUControls.SUFrame
        Me.mskCdEntidade = New SUControls.SUMask
        Me.mskPeriodo = New SUControls.SUMask
        Me.mskPeriodoAte = New SUControls.SUMask
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton
        Me.fraArqXMLSub = New SUControls.SUFrame
        Me.ChkPessoalAtivos = New SUControls.SUCheckBox
        Me.chkFichaFinanceira = New SUControls.SUCheckBox
        Me.chkDependentePensionista = New SUControls.SUCheckBox
        Me.chkEstruturaLegal = New SUControls.SUCheckBox
        Me.ChkSubsidio = New SUControls.SUCheckBox
        Me.ChkPessoal = New SUControls.SUCheckBox
        Me.dlgCaminhoArquivo = New SUControls.SUCommonDialog
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.pnlAviso = New SUControls.SUSSPanel
        Me.lblComum_001 = New SUControls.SULabel
        CType(Me.Dir1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.mskCdEntidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPeriodoAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraArqXMLSub.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskNomeArquivoPessaolXML
        '
        Me.mskNomeArquivoPessaolXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNomeArquivoPessaolXML.Location = New System.Drawing.Point(183, 226)
        Me.mskNomeArquivoPessaolXML.Name = "mskNomeArquivoPessaolXML"
        Me.mskNomeArquivoPessaolXML.Size = New System.Drawing.Size(188, 20)
        Me.mskNomeArquivoPessaolXML.TabIndex = 13
        Me.mskNomeArquivoPessaolXML.Text = "Text1"
        Me.mskNomeArquivoPessaolXML.Visible = False
        '
        'Dir1
        '
        Me.Dir1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dir1.HelpContextID = 259008
        Me.Dir1.Location = New System.Drawing.Point(13, 272)
        Me.Dir1.Name = "Dir1"
        Me.Dir1.Size = New System.Drawing.Size(433, 81)
        Me.Dir1.TabIndex = 7
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpContextID = 259005
        Me.txtNMArquivo.Location = New System.Drawing.Point(13, 244)
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(433, 21)
        Me.txtNMArquivo.TabIndex = 6
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.mskCdEntidade)
        Me.Frame1.Controls.Add(Me.mskPeriodo)
        Me.Frame1.Controls.Add(Me.mskPeriodoAte)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(11, 148)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(436, 74)
        Me.Frame1.TabIndex = 3
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Referência"
        '
        'mskCdEntidade
        '
        Me.mskCdEntidade.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdEntidade.Caption = "Código da Entidade:"
        Me.mskCdEntidade.ConsiderNullAsZero = False
        Me.mskCdEntidade.DataType = SUControls.SUMaskDataType.SUInteger
        Me.mskCdEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEntidade.HelpContextID = 259002
        Me.mskCdEntidade.KeyPreview = True
        Me.mskCdEntidade.Location = New System.Drawing.Point(63, 19)
        Me.mskCdEntidade.Mask = "###0"
        Me.mskCdEntidade.Name = "mskCdEntidade"
        Me.mskCdEntidade.Size = New System.Drawing.Size(158, 20)
        Me.mskCdEntidade.TabIndex = 3
        '
        'mskPeriodo
        '
        Me.mskPeriodo.Caption = "Período De:"
        Me.mskPeriodo.ConsiderNullAsZero = False
        Me.mskPeriodo.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskPeriodo.Enabled = False
        Me.mskPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPeriodo.HelpContextID = 259003
        Me.mskPeriodo.KeyPreview = True
        Me.mskPeriodo.Location = New System.Drawing.Point(98, 42)
        Me.mskPeriodo.Mask = "MM/YYYY"
        Me.mskPeriodo.Name = "mskPeriodo"
        Me.mskPeriodo.Size = New System.Drawing.Size(123, 20)
        Me.mskPeriodo.TabIndex = 4
        '
        'mskPeriodoAte
        '
        Me.mskPeriodoAte.Caption = "Até:"
        Me.mskPeriodoAte.ConsiderNullAsZero = False
        Me.mskPeriodoAte.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskPeriodoAte.Enabled = False
        Me.mskPeriodoAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPeriodoAte.HelpContextID = 259004
        Me.mskPeriodoAte.KeyPreview = True
        Me.mskPeriodoAte.Location = New System.Drawing.Point(230, 42)
        Me.mskPeriodoAte.Mask = "MM/YYYY"
        Me.mskPeriodoAte.Name = "mskPeriodoAte"
        Me.mskPeriodoAte.Size = New System.Drawing.Size(84, 20)
        Me.mskPeriodoAte.TabIndex = 5
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.HelpContextID = 195007
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(387, 362)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 9
        Me.cmdCancelaProcesso.Text = "&Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'fraArqXMLSub
        '
        Me.fraArqXMLSub.BackColor = System.Drawing.SystemColors.Control
        Me.fraArqXMLSub.Controls.Add(Me.ChkPessoalAtivos)
        Me.fraArqXMLSub.Controls.Add(Me.chkFichaFinanceira)
        Me.fraArqXMLSub.Controls.Add(Me.chkDependentePensionista)
        Me.fraArqXMLSub.Controls.Add(Me.chkEstruturaLegal)
        Me.fraArqXMLSub.Controls.Add(Me.ChkSubsidio)
        Me.fraArqXMLSub.Controls.Add(Me.ChkPessoal)
        Me.fraArqXMLSub.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraArqXMLSub.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraArqXMLSub.Location = New System.Drawing.Point(11, 53)
        Me.fraArqXMLSub.Name = "fraArqXMLSub"
        Me.fraArqXMLSub.Size = New System.Drawing.Size(436, 84)
        Me.fraArqXMLSub.TabIndex = 1
        Me.fraArqXMLSub.TabStop = False
        Me.fraArqXMLSub.Text = "Arquivos"
        '
        'ChkPessoalAtivos
        '
        Me.ChkPessoalAtivos.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPessoalAtivos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkPessoalAtivos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkPessoalAtivos.HelpContextID = 259006
        Me.ChkPessoalAtivos.Location = New System.Drawing.Point(17, 35)
        Me.ChkPessoalAtivos.Name = "ChkPessoalAtivos"
        Me.ChkPessoalAtivos.Size = New System.Drawing.Size(101, 18)
        Me.ChkPessoalAtivos.TabIndex = 17
        Me.ChkPessoalAtivos.Text = "Pessoal &Ativo"
        Me.ChkPessoalAtivos.UseVisualStyleBackColor = False
        '
        'chkFichaFinanceira
        '
        Me.chkFichaFinanceira.BackColor = System.Drawing.SystemColors.Control
        Me.chkFichaFinanceira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFichaFinanceira.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFichaFinanceira.Location = New System.Drawing.Point(196, 60)
        Me.chkFichaFinanceira.Name = "chkFichaFinanceira"
        Me.chkFichaFinanceira.Size = New System.Drawing.Size(163, 18)
        Me.chkFichaFinanceira.TabIndex = 16
        Me.chkFichaFinanceira.Text = "&Ficha Financeira"
        Me.chkFichaFinanceira.UseVisualStyleBackColor = False
        '
        'chkDependentePensionista
        '
        Me.chkDependentePensionista.BackColor = System.Drawing.SystemColors.Control
        Me.chkDependentePensionista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDependentePensionista.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDependentePensionista.Location = New System.Drawing.Point(196, 34)
        Me.chkDependentePensionista.Name = "chkDependentePensionista"
        Me.chkDependentePensionista.Size = New System.Drawing.Size(163, 21)
        Me.chkDependentePensionista.TabIndex = 15
        Me.chkDependentePensionista.Text = "&Dependentes / Pensionistas"
        Me.chkDependentePensionista.UseVisualStyleBackColor = False
        '
        'chkEstruturaLegal
        '
        Me.chkEstruturaLegal.BackColor = System.Drawing.SystemColors.Control
        Me.chkEstruturaLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEstruturaLegal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEstruturaLegal.Location = New System.Drawing.Point(196, 12)
        Me.chkEstruturaLegal.Name = "chkEstruturaLegal"
        Me.chkEstruturaLegal.Size = New System.Drawing.Size(107, 18)
        Me.chkEstruturaLegal.TabIndex = 14
        Me.chkEstruturaLegal.Text = "&Estrutura Legal"
        Me.chkEstruturaLegal.UseVisualStyleBackColor = False
        '
        'ChkSubsidio
        '
        Me.ChkSubsidio.BackColor = System.Drawing.SystemColors.Control
        Me.ChkSubsidio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkSubsidio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkSubsidio.HelpContextID = 259007
        Me.ChkSubsidio.Location = New System.Drawing.Point(17, 60)
        Me.ChkSubsidio.Name = "ChkSubsidio"
        Me.ChkSubsidio.Size = New System.Drawing.Size(159, 18)
        Me.ChkSubsidio.TabIndex = 2
        Me.ChkSubsidio.Text = "Subsídio de &Vereadores"
        Me.ChkSubsidio.UseVisualStyleBackColor = False
        '
        'ChkPessoal
        '
        Me.ChkPessoal.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkPessoal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkPessoal.HelpContextID = 259006
        Me.ChkPessoal.Location = New System.Drawing.Point(17, 12)
        Me.ChkPessoal.Name = "ChkPessoal"
        Me.ChkPessoal.Size = New System.Drawing.Size(89, 18)
        Me.ChkPessoal.TabIndex = 1
        Me.ChkPessoal.Text = "&Pessoal"
        Me.ChkPessoal.UseVisualStyleBackColor = False
        '
        'dlgCaminhoArquivo
        '
        Me.dlgCaminhoArquivo.ColorDialog = Nothing
        Me.dlgCaminhoArquivo.FontDialog = Nothing
        Me.dlgCaminhoArquivo.FontSize = 8.0!
        Me.dlgCaminhoArquivo.Name = "dlgCaminhoArquivo"
        Me.dlgCaminhoArquivo.Name6 = "dlgCaminhoArquivo"
        Me.dlgCaminhoArquivo.OpenFileDialog = Nothing
        Me.dlgCaminhoArquivo.ParentForm = Me
        Me.dlgCaminhoArquivo.PrintDialog = Nothing
        Me.dlgCaminhoArquivo.SaveFileDialog = Nothing
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "R"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Gera"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.[Default] = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(460, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssFloodNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(13, 363)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssPictureBackgroundStyleStretch
        Me.pnlAviso.Size = New System.Drawing.Size(373, 19)
        Me.pnlAviso.TabIndex = 10
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'lblComum_001
        '
        Me.lblComum_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_001.Location = New System.Drawing.Point(11, 228)
        Me.lblComum_001.Name = "lblComum_001"
        Me.lblComum_001.Size = New System.Drawing.Size(134, 17)
        Me.lblComum_001.TabIndex = 12
        Me.lblComum_001.Text = "Destino do(s) Arquivo(s):"
        '
        'frmGeraArquivoTCERO
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(460, 392)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskNomeArquivoPessaolXML)
        Me.Controls.Add(Me.Dir1)
        Me.Controls.Add(Me.txtNMArquivo)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.fraArqXMLSub)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.lblComum_001)
        Me.HelpContextID = 259000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(295, 113)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeraArquivoTCERO"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo"
        CType(Me.Dir1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskCdEntidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPeriodoAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraArqXMLSub.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskNomeArquivoPessaolXML As SUControls.SUTextBox
    Public WithEvents Dir1 As SUControls.SUDirListBox
    Public WithEvents txtNMArquivo As SUControls.SUDriveListBox
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskCdEntidade As SUControls.SUMask
    Public WithEvents mskPeriodo As SUControls.SUMask
    Public WithEvents mskPeriodoAte As SUControls.SUMask
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents fraArqXMLSub As SUControls.SUFrame
    Public WithEvents chkFichaFinanceira As SUControls.SUCheckBox
    Public WithEvents chkDependentePensionista As SUControls.SUCheckBox
    Public WithEvents chkEstruturaLegal As SUControls.SUCheckBox
    Public WithEvents ChkSubsidio As SUControls.SUCheckBox
    Public WithEvents ChkPessoal As SUControls.SUCheckBox
    Public WithEvents dlgCaminhoArquivo As SUControls.SUCommonDialog
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents lblComum_001 As SUControls.SULabel
    Public WithEvents ChkPessoalAtivos As SUControls.SUCheckBox
End Class
