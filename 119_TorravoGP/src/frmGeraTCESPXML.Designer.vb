<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeraTCESPXML
    Inherits frmBase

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.optFixacao = New SUControls.SUOptionButton()
        Me.optConcessao = New SUControls.SUOptionButton()
        Me.optRemuneracao = New SUControls.SUOptionButton()
        Me.lblEntidade = New SUControls.SULabel()
        Me.cboEntidade = New SUControls.SUComboBox()
        Me.mskExercicio = New SUControls.SUMask()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.lblTipoCalculo = New SUControls.SULabel()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.fraSelecao = New SUControls.SUFrame()
        Me.optTodos = New SUControls.SUOptionButton()
        Me.optNovas = New SUControls.SUOptionButton()
        Me.lblFormaFixacao = New SUControls.SULabel()
        Me.cboFormaFixacao = New SUControls.SUComboBox()
        Me.ChkPrimeiraVez = New SUControls.SUCheckBox()
        Me.txtNMArquivoIntegracao = New SUControls.SUMask()
        Me.lblNaturezaDocto = New SUControls.SULabel()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraSelecao.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton2.AccessKey = "N"
        SuButtonBarButton2.Text = "Cancela"
        SuButtonBarButton3.AccessKey = "S"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(490, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'cmd
        '
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.ParentForm = Me
        '
        'optFixacao
        '
        Me.optFixacao.BackColor = System.Drawing.SystemColors.Control
        Me.optFixacao.Text = "&Fixação"
        Me.optFixacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFixacao.Location = New System.Drawing.Point(12, 48)
        Me.optFixacao.Name = "optFixacao"
        Me.optFixacao.Size = New System.Drawing.Size(140, 18)
        Me.optFixacao.TabIndex = 0
        '
        'optConcessao
        '
        Me.optConcessao.BackColor = System.Drawing.SystemColors.Control
        Me.optConcessao.Text = "&Concessão de Reajuste"
        Me.optConcessao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optConcessao.Location = New System.Drawing.Point(160, 48)
        Me.optConcessao.Name = "optConcessao"
        Me.optConcessao.Size = New System.Drawing.Size(170, 18)
        Me.optConcessao.TabIndex = 1
        '
        'optRemuneracao
        '
        Me.optRemuneracao.BackColor = System.Drawing.SystemColors.Control
        Me.optRemuneracao.Text = "&Remuneração"
        Me.optRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRemuneracao.Location = New System.Drawing.Point(340, 48)
        Me.optRemuneracao.Name = "optRemuneracao"
        Me.optRemuneracao.Size = New System.Drawing.Size(140, 18)
        Me.optRemuneracao.TabIndex = 2
        '
        'lblEntidade
        '
        Me.lblEntidade.BackColor = System.Drawing.SystemColors.Control
        Me.lblEntidade.Text = "Entidade:"
        Me.lblEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntidade.Location = New System.Drawing.Point(12, 78)
        Me.lblEntidade.Name = "lblEntidade"
        Me.lblEntidade.Size = New System.Drawing.Size(100, 17)
        Me.lblEntidade.TabIndex = 20
        '
        'cboEntidade
        '
        Me.cboEntidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEntidade.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEntidade.Location = New System.Drawing.Point(116, 74)
        Me.cboEntidade.Name = "cboEntidade"
        Me.cboEntidade.Size = New System.Drawing.Size(360, 21)
        Me.cboEntidade.TabIndex = 3
        '
        'mskExercicio
        '
        Me.mskExercicio.Caption = "Exercício:"
        Me.mskExercicio.ConsiderNullAsZero = False
        Me.mskExercicio.KeyPreview = True
        Me.mskExercicio.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskExercicio.Mask = "####"
        Me.mskExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskExercicio.Location = New System.Drawing.Point(12, 100)
        Me.mskExercicio.Name = "mskExercicio"
        Me.mskExercicio.Size = New System.Drawing.Size(200, 20)
        Me.mskExercicio.TabIndex = 4
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Competência:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskdtCompetencia.Mask = "####"
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.Location = New System.Drawing.Point(230, 100)
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Size = New System.Drawing.Size(200, 20)
        Me.mskdtCompetencia.TabIndex = 5
        '
        'lblTipoCalculo
        '
        Me.lblTipoCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoCalculo.Text = "Tipo de Cálculo:"
        Me.lblTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoCalculo.Location = New System.Drawing.Point(12, 128)
        Me.lblTipoCalculo.Name = "lblTipoCalculo"
        Me.lblTipoCalculo.Size = New System.Drawing.Size(100, 17)
        Me.lblTipoCalculo.TabIndex = 21
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(116, 124)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(200, 21)
        Me.cboTipoCalculo.TabIndex = 6
        '
        'fraSelecao
        '
        Me.fraSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.fraSelecao.Text = "Seleção"
        Me.fraSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSelecao.Location = New System.Drawing.Point(12, 150)
        Me.fraSelecao.Name = "fraSelecao"
        Me.fraSelecao.Size = New System.Drawing.Size(230, 44)
        Me.fraSelecao.TabIndex = 7
        '
        'optTodos
        '
        Me.optTodos.BackColor = System.Drawing.SystemColors.Control
        Me.optTodos.Text = "&Todos"
        Me.optTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTodos.Location = New System.Drawing.Point(10, 18)
        Me.optTodos.Name = "optTodos"
        Me.optTodos.Size = New System.Drawing.Size(100, 18)
        Me.optTodos.TabIndex = 0
        '
        'optNovas
        '
        Me.optNovas.BackColor = System.Drawing.SystemColors.Control
        Me.optNovas.Text = "&Novas"
        Me.optNovas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNovas.Location = New System.Drawing.Point(120, 18)
        Me.optNovas.Name = "optNovas"
        Me.optNovas.Size = New System.Drawing.Size(100, 18)
        Me.optNovas.TabIndex = 1
        '
        'lblFormaFixacao
        '
        Me.lblFormaFixacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblFormaFixacao.Text = "Forma de Fixação:"
        Me.lblFormaFixacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormaFixacao.Location = New System.Drawing.Point(250, 156)
        Me.lblFormaFixacao.Name = "lblFormaFixacao"
        Me.lblFormaFixacao.Size = New System.Drawing.Size(110, 17)
        Me.lblFormaFixacao.TabIndex = 22
        '
        'cboFormaFixacao
        '
        Me.cboFormaFixacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormaFixacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFormaFixacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFormaFixacao.Location = New System.Drawing.Point(250, 174)
        Me.cboFormaFixacao.Name = "cboFormaFixacao"
        Me.cboFormaFixacao.Size = New System.Drawing.Size(226, 21)
        Me.cboFormaFixacao.TabIndex = 8
        '
        'ChkPrimeiraVez
        '
        Me.ChkPrimeiraVez.BackColor = System.Drawing.SystemColors.Control
        Me.ChkPrimeiraVez.Text = "&Primeira geração do exercício"
        Me.ChkPrimeiraVez.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkPrimeiraVez.Location = New System.Drawing.Point(12, 200)
        Me.ChkPrimeiraVez.Name = "ChkPrimeiraVez"
        Me.ChkPrimeiraVez.Size = New System.Drawing.Size(300, 18)
        Me.ChkPrimeiraVez.TabIndex = 9
        '
        'txtNMArquivoIntegracao
        '
        Me.txtNMArquivoIntegracao.Caption = "Destino do Arquivo:"
        Me.txtNMArquivoIntegracao.ConsiderNullAsZero = False
        Me.txtNMArquivoIntegracao.KeyPreview = True
        Me.txtNMArquivoIntegracao.HelpButton = True
        Me.txtNMArquivoIntegracao.MaxLength = 50
        Me.txtNMArquivoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivoIntegracao.Location = New System.Drawing.Point(12, 224)
        Me.txtNMArquivoIntegracao.Name = "txtNMArquivoIntegracao"
        Me.txtNMArquivoIntegracao.Size = New System.Drawing.Size(464, 20)
        Me.txtNMArquivoIntegracao.TabIndex = 10
        '
        'lblNaturezaDocto
        '
        Me.lblNaturezaDocto.BackColor = System.Drawing.SystemColors.Control
        Me.lblNaturezaDocto.Text = ""
        Me.lblNaturezaDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNaturezaDocto.Location = New System.Drawing.Point(12, 250)
        Me.lblNaturezaDocto.Name = "lblNaturezaDocto"
        Me.lblNaturezaDocto.Size = New System.Drawing.Size(464, 17)
        Me.lblNaturezaDocto.TabIndex = 23
        '
        'pnlAviso
        '
        Me.pnlAviso.BackColor = System.Drawing.SystemColors.Control
        Me.pnlAviso.Text = ""
        Me.pnlAviso.Visible = False
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.Location = New System.Drawing.Point(12, 272)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.Size = New System.Drawing.Size(380, 19)
        Me.pnlAviso.TabIndex = 24
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.Visible = False
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(400, 270)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(76, 23)
        Me.cmdCancelaProcesso.TabIndex = 11
        '
        'frmGeraTCESPXML
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(490, 300)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.optFixacao)
        Me.Controls.Add(Me.optConcessao)
        Me.Controls.Add(Me.optRemuneracao)
        Me.Controls.Add(Me.lblEntidade)
        Me.Controls.Add(Me.cboEntidade)
        Me.Controls.Add(Me.mskExercicio)
        Me.Controls.Add(Me.mskdtCompetencia)
        Me.Controls.Add(Me.lblTipoCalculo)
        Me.Controls.Add(Me.cboTipoCalculo)
        Me.Controls.Add(Me.fraSelecao)
        Me.fraSelecao.Controls.Add(Me.optTodos)
        Me.fraSelecao.Controls.Add(Me.optNovas)
        Me.Controls.Add(Me.lblFormaFixacao)
        Me.Controls.Add(Me.cboFormaFixacao)
        Me.Controls.Add(Me.ChkPrimeiraVez)
        Me.Controls.Add(Me.txtNMArquivoIntegracao)
        Me.Controls.Add(Me.lblNaturezaDocto)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeraTCESPXML"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Informações Anuais"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivoIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraSelecao.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents optFixacao As SUControls.SUOptionButton
    Public WithEvents optConcessao As SUControls.SUOptionButton
    Public WithEvents optRemuneracao As SUControls.SUOptionButton
    Friend WithEvents lblEntidade As SUControls.SULabel
    Public WithEvents cboEntidade As SUControls.SUComboBox
    Public WithEvents mskExercicio As SUControls.SUMask
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Friend WithEvents lblTipoCalculo As SUControls.SULabel
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents fraSelecao As SUControls.SUFrame
    Public WithEvents optTodos As SUControls.SUOptionButton
    Public WithEvents optNovas As SUControls.SUOptionButton
    Public WithEvents lblFormaFixacao As SUControls.SULabel
    Public WithEvents cboFormaFixacao As SUControls.SUComboBox
    Public WithEvents ChkPrimeiraVez As SUControls.SUCheckBox
    Public WithEvents txtNMArquivoIntegracao As SUControls.SUMask
    Public WithEvents lblNaturezaDocto As SUControls.SULabel
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
End Class
