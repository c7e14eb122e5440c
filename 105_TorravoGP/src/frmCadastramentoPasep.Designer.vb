<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCadastramentoPasep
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCadastramentoPasep))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.mskDtDe = New SUControls.SUMask
        Me.mskcdAdmissao = New SUControls.SUMask
        Me.msknrAgencia = New SUControls.SUMask
        Me.MskSqRemessa = New SUControls.SUMask
        Me.mskNrConvenio = New SUControls.SUMask
        Me.txtNMArquivoIntegracao = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.cmd = New SUControls.SUCommonDialog
        Me.Panel3D1 = New SUControls.SUSSPanel
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskSqRemessa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrConvenio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data de Referência:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.dtmonthyeardate
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(51, 49)
        Me.mskDtDe.Mask = "MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtDe.Size = New System.Drawing.Size(169, 20)
        Me.mskDtDe.TabIndex = 0
        '
        'mskcdAdmissao
        '
        Me.mskcdAdmissao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdAdmissao.Caption = "Tipo de Admissão 1º Emprego:"
        Me.mskcdAdmissao.ConsiderNullAsZero = False
        Me.mskcdAdmissao.DataType = SUControls.SUMaskDataType.integernumber
        Me.mskcdAdmissao.DescriptionLength = 20
        Me.mskcdAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAdmissao.HelpButton = True
        Me.mskcdAdmissao.KeyPreview = True
        Me.mskcdAdmissao.Location = New System.Drawing.Point(-1, 157)
        Me.mskcdAdmissao.Mask = "###0"
        Me.mskcdAdmissao.Name = "mskcdAdmissao"
        Me.mskcdAdmissao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdAdmissao.Size = New System.Drawing.Size(437, 20)
        Me.mskcdAdmissao.TabIndex = 4
        '
        'msknrAgencia
        '
        Me.msknrAgencia.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrAgencia.Caption = "Prefixo da Agência:"
        Me.msknrAgencia.ConsiderNullAsZero = False
        Me.msknrAgencia.DataType = SUControls.SUMaskDataType.integernumber
        Me.msknrAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrAgencia.KeyPreview = True
        Me.msknrAgencia.Location = New System.Drawing.Point(55, 103)
        Me.msknrAgencia.Mask = "####0"
        Me.msknrAgencia.Name = "msknrAgencia"
        Me.msknrAgencia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrAgencia.Size = New System.Drawing.Size(142, 20)
        Me.msknrAgencia.TabIndex = 2
        '
        'MskSqRemessa
        '
        Me.MskSqRemessa.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskSqRemessa.Caption = "Sequência da Remessa:"
        Me.MskSqRemessa.ConsiderNullAsZero = False
        Me.MskSqRemessa.DataType = SUControls.SUMaskDataType.integernumber
        Me.MskSqRemessa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskSqRemessa.KeyPreview = True
        Me.MskSqRemessa.Location = New System.Drawing.Point(31, 129)
        Me.MskSqRemessa.Mask = "#####0"
        Me.MskSqRemessa.Name = "MskSqRemessa"
        Me.MskSqRemessa.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.MskSqRemessa.Size = New System.Drawing.Size(174, 20)
        Me.MskSqRemessa.TabIndex = 3
        '
        'mskNrConvenio
        '
        Me.mskNrConvenio.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskNrConvenio.Caption = "Número do Convênio:"
        Me.mskNrConvenio.ConsiderNullAsZero = False
        Me.mskNrConvenio.DataType = SUControls.SUMaskDataType.integernumber
        Me.mskNrConvenio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrConvenio.KeyPreview = True
        Me.mskNrConvenio.Location = New System.Drawing.Point(43, 77)
        Me.mskNrConvenio.Mask = "####0"
        Me.mskNrConvenio.Name = "mskNrConvenio"
        Me.mskNrConvenio.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskNrConvenio.Size = New System.Drawing.Size(154, 20)
        Me.mskNrConvenio.TabIndex = 1
        '
        'txtNMArquivoIntegracao
        '
        Me.txtNMArquivoIntegracao.Caption = "Destino do Arquivo:"
        Me.txtNMArquivoIntegracao.ConsiderNullAsZero = False
        Me.txtNMArquivoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivoIntegracao.HelpButton = True
        Me.txtNMArquivoIntegracao.KeyPreview = True
        Me.txtNMArquivoIntegracao.Location = New System.Drawing.Point(51, 185)
        Me.txtNMArquivoIntegracao.MaxLength = 32767
        Me.txtNMArquivoIntegracao.Name = "txtNMArquivoIntegracao"
        Me.txtNMArquivoIntegracao.Size = New System.Drawing.Size(379, 20)
        Me.txtNMArquivoIntegracao.TabIndex = 5
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "N"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Cancela"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(484, 39)
        Me.sbbButtonBar.TabIndex = 7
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
        'Panel3D1
        '
        Me.Panel3D1.Alignment = VBLibrary.Threed.Constants_Alignment.vb3DAlignCenter
        Me.Panel3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3D1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.Panel3D1.FloodType = VBLibrary.Threed.Constants_FloodType.vbFloodLeftToRight
        Me.Panel3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel3D1.Location = New System.Drawing.Point(93, 219)
        Me.Panel3D1.Name = "Panel3D1"
        Me.Panel3D1.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vbPictureBackgroundStretched
        Me.Panel3D1.Size = New System.Drawing.Size(352, 20)
        Me.Panel3D1.TabIndex = 6
        Me.Panel3D1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Panel3D1.Visible = False
        '
        'frmCadastramentoPasep
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(484, 249)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.mskcdAdmissao)
        Me.Controls.Add(Me.msknrAgencia)
        Me.Controls.Add(Me.MskSqRemessa)
        Me.Controls.Add(Me.mskNrConvenio)
        Me.Controls.Add(Me.txtNMArquivoIntegracao)
        Me.Controls.Add(Me.Panel3D1)
        Me.HelpContextID = 280000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(296, 473)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCadastramentoPasep"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Cadastramento PASEP"
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskSqRemessa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrConvenio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents mskcdAdmissao As SUControls.SUMask
    Public WithEvents msknrAgencia As SUControls.SUMask
    Public WithEvents MskSqRemessa As SUControls.SUMask
    Public WithEvents mskNrConvenio As SUControls.SUMask
    Public WithEvents txtNMArquivoIntegracao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents Panel3D1 As SUControls.SUSSPanel
End Class
