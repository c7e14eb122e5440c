<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIncidenciaCalculo
    Inherits Torravo.GP.frmBase

    'Form substitui Dispose para limpar a lista de componentes.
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

    'O Windows Form Designer requer o componente Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é necessário para o Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIncidenciaCalculo))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkinValorPessoa = New SUControls.SUCheckBox()
        Me.chkinAvosProporcional13 = New SUControls.SUCheckBox()
        Me.lstVerbaDesprezarRetificacao = New SUControls.SUListBox()
        Me.chkRetificacaoMovComplementar = New SUControls.SUCheckBox()
        Me.cboSituacaoNegativo = New SUControls.SUComboBox()
        Me.chkRetificacao = New SUControls.SUCheckBox()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.lstIncidencia = New SUControls.SUListBox()
        Me.lstVerbaIncidenciaPositivo = New SUControls.SUListBox()
        Me.lstVerbaIncidenciaNegativo = New SUControls.SUListBox()
        Me.chkinGravaFicha = New SUControls.SUCheckBox()
        Me.cboValor = New SUControls.SUComboBox()
        Me.mskcdVerba = New SUControls.SUMask()
        Me.cmdProximoIncidenciaCalculo = New SUControls.SUFocusButton()
        Me.cmdIncidenciaCalculoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroIncidenciaCalculo = New SUControls.SUFocusButton()
        Me.cmdUltimoIncidenciaCalculo = New SUControls.SUFocusButton()
        Me.mskcdIncidenciaCalculo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsIncidenciaCalculo = New SUControls.SUMask()
        Me.lblVerbasDesprezar = New SUControls.SULabel()
        Me.Label6 = New SUControls.SULabel()
        Me.lblIncidencia = New SUControls.SULabel()
        Me.lblPositivo = New SUControls.SULabel()
        Me.lblNegativo = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdIncidenciaCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsIncidenciaCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkinValorPessoa
        '
        Me.chkinValorPessoa.AutoSize = True
        Me.chkinValorPessoa.BackColor = System.Drawing.SystemColors.Control
        Me.chkinValorPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinValorPessoa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinValorPessoa.HelpContextID = 151031
        Me.chkinValorPessoa.Location = New System.Drawing.Point(614, 128)
        Me.chkinValorPessoa.Name = "chkinValorPessoa"
        Me.chkinValorPessoa.Size = New System.Drawing.Size(149, 17)
        Me.chkinValorPessoa.TabIndex = 8
        Me.chkinValorPessoa.Text = "&Somar valores por Pessoa"
        Me.chkinValorPessoa.UseVisualStyleBackColor = False
        '
        'chkinAvosProporcional13
        '
        Me.chkinAvosProporcional13.BackColor = System.Drawing.SystemColors.Control
        Me.chkinAvosProporcional13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinAvosProporcional13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinAvosProporcional13.HelpContextID = 151037
        Me.chkinAvosProporcional13.Location = New System.Drawing.Point(4, 144)
        Me.chkinAvosProporcional13.Name = "chkinAvosProporcional13"
        Me.chkinAvosProporcional13.Size = New System.Drawing.Size(223, 18)
        Me.chkinAvosProporcional13.TabIndex = 9
        Me.chkinAvosProporcional13.Text = "Gerar &proporcional aos avos de 13º Sal."
        Me.chkinAvosProporcional13.UseVisualStyleBackColor = False
        '
        'lstVerbaDesprezarRetificacao
        '
        Me.lstVerbaDesprezarRetificacao.DragIcon = CType(resources.GetObject("lstVerbaDesprezarRetificacao.DragIcon"), System.Drawing.Bitmap)
        Me.lstVerbaDesprezarRetificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstVerbaDesprezarRetificacao.HelpContextID = 151036
        Me.lstVerbaDesprezarRetificacao.Location = New System.Drawing.Point(256, 326)
        Me.lstVerbaDesprezarRetificacao.Name = "lstVerbaDesprezarRetificacao"
        Me.lstVerbaDesprezarRetificacao.Size = New System.Drawing.Size(247, 121)
        Me.lstVerbaDesprezarRetificacao.Sorted = True
        Me.lstVerbaDesprezarRetificacao.TabIndex = 13
        '
        'chkRetificacaoMovComplementar
        '
        Me.chkRetificacaoMovComplementar.BackColor = System.Drawing.SystemColors.Control
        Me.chkRetificacaoMovComplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRetificacaoMovComplementar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRetificacaoMovComplementar.HelpContextID = 151035
        Me.chkRetificacaoMovComplementar.Location = New System.Drawing.Point(188, 128)
        Me.chkRetificacaoMovComplementar.Name = "chkRetificacaoMovComplementar"
        Me.chkRetificacaoMovComplementar.Size = New System.Drawing.Size(269, 18)
        Me.chkRetificacaoMovComplementar.TabIndex = 6
        Me.chkRetificacaoMovComplementar.Text = "&Considerar a Retificação do &Mov. e Complementar"
        Me.chkRetificacaoMovComplementar.UseVisualStyleBackColor = False
        '
        'cboSituacaoNegativo
        '
        Me.cboSituacaoNegativo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSituacaoNegativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSituacaoNegativo.HelpContextID = 99984
        Me.cboSituacaoNegativo.Location = New System.Drawing.Point(458, 104)
        Me.cboSituacaoNegativo.Name = "cboSituacaoNegativo"
        Me.cboSituacaoNegativo.Size = New System.Drawing.Size(135, 21)
        Me.cboSituacaoNegativo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboSituacaoNegativo.TabIndex = 4
        '
        'chkRetificacao
        '
        Me.chkRetificacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkRetificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRetificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRetificacao.HelpContextID = 151034
        Me.chkRetificacao.Location = New System.Drawing.Point(4, 128)
        Me.chkRetificacao.Name = "chkRetificacao"
        Me.chkRetificacao.Size = New System.Drawing.Size(189, 18)
        Me.chkRetificacao.TabIndex = 5
        Me.chkRetificacao.Text = "Considerar a &Retificação do Mov."
        Me.chkRetificacao.UseVisualStyleBackColor = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.CenterMiddle
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BackStyle = VBLibrary.Threed.Constants_BackStyle.Transparent
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(212, 194)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Tile
        Me.pnlAviso.Size = New System.Drawing.Size(332, 21)
        Me.pnlAviso.TabIndex = 14
        Me.pnlAviso.Text = "Aguarde... Verificação da Sequência de Cálculo."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'lstIncidencia
        '
        Me.lstIncidencia.DragIcon = CType(resources.GetObject("lstIncidencia.DragIcon"), System.Drawing.Bitmap)
        Me.lstIncidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstIncidencia.HelpContextID = 151029
        Me.lstIncidencia.Location = New System.Drawing.Point(503, 182)
        Me.lstIncidencia.Name = "lstIncidencia"
        Me.lstIncidencia.Size = New System.Drawing.Size(247, 264)
        Me.lstIncidencia.Sorted = True
        Me.lstIncidencia.TabIndex = 12
        '
        'lstVerbaIncidenciaPositivo
        '
        Me.lstVerbaIncidenciaPositivo.DragIcon = CType(resources.GetObject("lstVerbaIncidenciaPositivo.DragIcon"), System.Drawing.Bitmap)
        Me.lstVerbaIncidenciaPositivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstVerbaIncidenciaPositivo.HelpContextID = 151028
        Me.lstVerbaIncidenciaPositivo.Location = New System.Drawing.Point(8, 182)
        Me.lstVerbaIncidenciaPositivo.Name = "lstVerbaIncidenciaPositivo"
        Me.lstVerbaIncidenciaPositivo.Size = New System.Drawing.Size(247, 264)
        Me.lstVerbaIncidenciaPositivo.Sorted = True
        Me.lstVerbaIncidenciaPositivo.TabIndex = 10
        '
        'lstVerbaIncidenciaNegativo
        '
        Me.lstVerbaIncidenciaNegativo.DragIcon = CType(resources.GetObject("lstVerbaIncidenciaNegativo.DragIcon"), System.Drawing.Bitmap)
        Me.lstVerbaIncidenciaNegativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstVerbaIncidenciaNegativo.HelpContextID = 151027
        Me.lstVerbaIncidenciaNegativo.Location = New System.Drawing.Point(256, 182)
        Me.lstVerbaIncidenciaNegativo.Name = "lstVerbaIncidenciaNegativo"
        Me.lstVerbaIncidenciaNegativo.Size = New System.Drawing.Size(247, 121)
        Me.lstVerbaIncidenciaNegativo.Sorted = True
        Me.lstVerbaIncidenciaNegativo.TabIndex = 11
        '
        'chkinGravaFicha
        '
        Me.chkinGravaFicha.AutoSize = True
        Me.chkinGravaFicha.BackColor = System.Drawing.SystemColors.Control
        Me.chkinGravaFicha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinGravaFicha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinGravaFicha.HelpContextID = 151031
        Me.chkinGravaFicha.Location = New System.Drawing.Point(459, 128)
        Me.chkinGravaFicha.Name = "chkinGravaFicha"
        Me.chkinGravaFicha.Size = New System.Drawing.Size(154, 17)
        Me.chkinGravaFicha.TabIndex = 7
        Me.chkinGravaFicha.Text = "Gra&var na Ficha Financeira"
        Me.chkinGravaFicha.UseVisualStyleBackColor = False
        '
        'cboValor
        '
        Me.cboValor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboValor.HelpContextID = 151030
        Me.cboValor.Location = New System.Drawing.Point(60, 104)
        Me.cboValor.Name = "cboValor"
        Me.cboValor.Size = New System.Drawing.Size(182, 21)
        Me.cboValor.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboValor.TabIndex = 3
        '
        'mskcdVerba
        '
        Me.mskcdVerba.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerba.Caption = "Verba:"
        Me.mskcdVerba.ConsiderNullAsZero = False
        Me.mskcdVerba.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdVerba.DescriptionLength = 30
        Me.mskcdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba.HelpButton = True
        Me.mskcdVerba.HelpContextID = 99983
        Me.mskcdVerba.KeyPreview = True
        Me.mskcdVerba.Location = New System.Drawing.Point(20, 82)
        Me.mskcdVerba.Mask = "###0"
        Me.mskcdVerba.Name = "mskcdVerba"
        Me.mskcdVerba.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskcdVerba.Size = New System.Drawing.Size(437, 20)
        Me.mskcdVerba.TabIndex = 2
        '
        'cmdProximoIncidenciaCalculo
        '
        Me.cmdProximoIncidenciaCalculo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoIncidenciaCalculo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoIncidenciaCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoIncidenciaCalculo.HelpContextID = 99635
        Me.cmdProximoIncidenciaCalculo.Image = CType(resources.GetObject("cmdProximoIncidenciaCalculo.Image"), System.Drawing.Image)
        Me.cmdProximoIncidenciaCalculo.Location = New System.Drawing.Point(150, 36)
        Me.cmdProximoIncidenciaCalculo.Name = "cmdProximoIncidenciaCalculo"
        Me.cmdProximoIncidenciaCalculo.Picture = CType(resources.GetObject("cmdProximoIncidenciaCalculo.Picture"), System.Drawing.Image)
        Me.cmdProximoIncidenciaCalculo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoIncidenciaCalculo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoIncidenciaCalculo.TabIndex = 23
        Me.cmdProximoIncidenciaCalculo.TabStop = False
        Me.cmdProximoIncidenciaCalculo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoIncidenciaCalculo.UseVisualStyleBackColor = False
        '
        'cmdIncidenciaCalculoAnterior
        '
        Me.cmdIncidenciaCalculoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdIncidenciaCalculoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdIncidenciaCalculoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIncidenciaCalculoAnterior.HelpContextID = 99636
        Me.cmdIncidenciaCalculoAnterior.Image = CType(resources.GetObject("cmdIncidenciaCalculoAnterior.Image"), System.Drawing.Image)
        Me.cmdIncidenciaCalculoAnterior.Location = New System.Drawing.Point(136, 36)
        Me.cmdIncidenciaCalculoAnterior.Name = "cmdIncidenciaCalculoAnterior"
        Me.cmdIncidenciaCalculoAnterior.Picture = CType(resources.GetObject("cmdIncidenciaCalculoAnterior.Picture"), System.Drawing.Image)
        Me.cmdIncidenciaCalculoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdIncidenciaCalculoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdIncidenciaCalculoAnterior.TabIndex = 22
        Me.cmdIncidenciaCalculoAnterior.TabStop = False
        Me.cmdIncidenciaCalculoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdIncidenciaCalculoAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroIncidenciaCalculo
        '
        Me.cmdPrimeiroIncidenciaCalculo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroIncidenciaCalculo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroIncidenciaCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroIncidenciaCalculo.HelpContextID = 99637
        Me.cmdPrimeiroIncidenciaCalculo.Image = CType(resources.GetObject("cmdPrimeiroIncidenciaCalculo.Image"), System.Drawing.Image)
        Me.cmdPrimeiroIncidenciaCalculo.Location = New System.Drawing.Point(118, 36)
        Me.cmdPrimeiroIncidenciaCalculo.Name = "cmdPrimeiroIncidenciaCalculo"
        Me.cmdPrimeiroIncidenciaCalculo.Picture = CType(resources.GetObject("cmdPrimeiroIncidenciaCalculo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroIncidenciaCalculo.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroIncidenciaCalculo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroIncidenciaCalculo.TabIndex = 21
        Me.cmdPrimeiroIncidenciaCalculo.TabStop = False
        Me.cmdPrimeiroIncidenciaCalculo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroIncidenciaCalculo.UseVisualStyleBackColor = False
        '
        'cmdUltimoIncidenciaCalculo
        '
        Me.cmdUltimoIncidenciaCalculo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoIncidenciaCalculo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoIncidenciaCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoIncidenciaCalculo.HelpContextID = 99638
        Me.cmdUltimoIncidenciaCalculo.Image = CType(resources.GetObject("cmdUltimoIncidenciaCalculo.Image"), System.Drawing.Image)
        Me.cmdUltimoIncidenciaCalculo.Location = New System.Drawing.Point(167, 36)
        Me.cmdUltimoIncidenciaCalculo.Name = "cmdUltimoIncidenciaCalculo"
        Me.cmdUltimoIncidenciaCalculo.Picture = CType(resources.GetObject("cmdUltimoIncidenciaCalculo.Picture"), System.Drawing.Image)
        Me.cmdUltimoIncidenciaCalculo.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoIncidenciaCalculo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoIncidenciaCalculo.TabIndex = 24
        Me.cmdUltimoIncidenciaCalculo.TabStop = False
        Me.cmdUltimoIncidenciaCalculo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoIncidenciaCalculo.UseVisualStyleBackColor = False
        '
        'mskcdIncidenciaCalculo
        '
        Me.mskcdIncidenciaCalculo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdIncidenciaCalculo.Caption = "Código:"
        Me.mskcdIncidenciaCalculo.ConsiderNullAsZero = False
        Me.mskcdIncidenciaCalculo.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdIncidenciaCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIncidenciaCalculo.HelpButton = True
        Me.mskcdIncidenciaCalculo.HelpContextID = 99981
        Me.mskcdIncidenciaCalculo.KeyPreview = True
        Me.mskcdIncidenciaCalculo.Location = New System.Drawing.Point(16, 36)
        Me.mskcdIncidenciaCalculo.Mask = "###0"
        Me.mskcdIncidenciaCalculo.Name = "mskcdIncidenciaCalculo"
        Me.mskcdIncidenciaCalculo.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskcdIncidenciaCalculo.Size = New System.Drawing.Size(103, 20)
        Me.mskcdIncidenciaCalculo.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(763, 39)
        Me.sbbButtonBar.TabIndex = 15
        '
        'txtdsIncidenciaCalculo
        '
        Me.txtdsIncidenciaCalculo.Caption = "Descrição:"
        Me.txtdsIncidenciaCalculo.ConsiderNullAsZero = False
        Me.txtdsIncidenciaCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsIncidenciaCalculo.HelpContextID = 99982
        Me.txtdsIncidenciaCalculo.KeyPreview = True
        Me.txtdsIncidenciaCalculo.Location = New System.Drawing.Point(0, 59)
        Me.txtdsIncidenciaCalculo.MaxLength = 30
        Me.txtdsIncidenciaCalculo.Name = "txtdsIncidenciaCalculo"
        Me.txtdsIncidenciaCalculo.Size = New System.Drawing.Size(591, 20)
        Me.txtdsIncidenciaCalculo.TabIndex = 1
        '
        'lblVerbasDesprezar
        '
        Me.lblVerbasDesprezar.BackColor = System.Drawing.SystemColors.Control
        Me.lblVerbasDesprezar.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblVerbasDesprezar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerbasDesprezar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVerbasDesprezar.Location = New System.Drawing.Point(260, 292)
        Me.lblVerbasDesprezar.Name = "lblVerbasDesprezar"
        Me.lblVerbasDesprezar.Size = New System.Drawing.Size(172, 17)
        Me.lblVerbasDesprezar.TabIndex = 27
        Me.lblVerbasDesprezar.Text = "Verbas a desprezar a retificação:"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(248, 109)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(205, 17)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Negativo para Integração Contábil:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIncidencia
        '
        Me.lblIncidencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblIncidencia.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblIncidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIncidencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIncidencia.Location = New System.Drawing.Point(506, 164)
        Me.lblIncidencia.Name = "lblIncidencia"
        Me.lblIncidencia.Size = New System.Drawing.Size(162, 17)
        Me.lblIncidencia.TabIndex = 17
        Me.lblIncidencia.Text = "Verbas que não incidem:"
        '
        'lblPositivo
        '
        Me.lblPositivo.BackColor = System.Drawing.SystemColors.Control
        Me.lblPositivo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblPositivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPositivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPositivo.Location = New System.Drawing.Point(10, 164)
        Me.lblPositivo.Name = "lblPositivo"
        Me.lblPositivo.Size = New System.Drawing.Size(172, 17)
        Me.lblPositivo.TabIndex = 18
        Me.lblPositivo.Text = "Verbas que incidem positivo:"
        '
        'lblNegativo
        '
        Me.lblNegativo.BackColor = System.Drawing.SystemColors.Control
        Me.lblNegativo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblNegativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNegativo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNegativo.Location = New System.Drawing.Point(260, 164)
        Me.lblNegativo.Name = "lblNegativo"
        Me.lblNegativo.Size = New System.Drawing.Size(166, 17)
        Me.lblNegativo.TabIndex = 19
        Me.lblNegativo.Text = "Verbas que incidem negativo:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(23, 106)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(31, 13)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Tipo:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(-16, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(192, 1)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Código:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmIncidenciaCalculo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(763, 452)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkinValorPessoa)
        Me.Controls.Add(Me.chkinAvosProporcional13)
        Me.Controls.Add(Me.lstVerbaDesprezarRetificacao)
        Me.Controls.Add(Me.chkRetificacaoMovComplementar)
        Me.Controls.Add(Me.cboSituacaoNegativo)
        Me.Controls.Add(Me.chkRetificacao)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.lstIncidencia)
        Me.Controls.Add(Me.lstVerbaIncidenciaPositivo)
        Me.Controls.Add(Me.lstVerbaIncidenciaNegativo)
        Me.Controls.Add(Me.chkinGravaFicha)
        Me.Controls.Add(Me.cboValor)
        Me.Controls.Add(Me.mskcdVerba)
        Me.Controls.Add(Me.cmdProximoIncidenciaCalculo)
        Me.Controls.Add(Me.cmdIncidenciaCalculoAnterior)
        Me.Controls.Add(Me.cmdPrimeiroIncidenciaCalculo)
        Me.Controls.Add(Me.cmdUltimoIncidenciaCalculo)
        Me.Controls.Add(Me.mskcdIncidenciaCalculo)
        Me.Controls.Add(Me.txtdsIncidenciaCalculo)
        Me.Controls.Add(Me.lblVerbasDesprezar)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblIncidencia)
        Me.Controls.Add(Me.lblPositivo)
        Me.Controls.Add(Me.lblNegativo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 99980
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(135, 224)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmIncidenciaCalculo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuTabelasI"
        Me.Text = "Incidência de Cálculo"
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdIncidenciaCalculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsIncidenciaCalculo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkinValorPessoa As SUControls.SUCheckBox
    Public WithEvents chkinAvosProporcional13 As SUControls.SUCheckBox
    Public WithEvents lstVerbaDesprezarRetificacao As SUControls.SUListBox
    Public WithEvents chkRetificacaoMovComplementar As SUControls.SUCheckBox
    Public WithEvents cboSituacaoNegativo As SUControls.SUComboBox
    Public WithEvents chkRetificacao As SUControls.SUCheckBox
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents lstIncidencia As SUControls.SUListBox
    Public WithEvents lstVerbaIncidenciaPositivo As SUControls.SUListBox
    Public WithEvents lstVerbaIncidenciaNegativo As SUControls.SUListBox
    Public WithEvents chkinGravaFicha As SUControls.SUCheckBox
    Public WithEvents cboValor As SUControls.SUComboBox
    Public WithEvents mskcdVerba As SUControls.SUMask
    Public WithEvents cmdProximoIncidenciaCalculo As SUControls.SUFocusButton
    Public WithEvents cmdIncidenciaCalculoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroIncidenciaCalculo As SUControls.SUFocusButton
    Public WithEvents cmdUltimoIncidenciaCalculo As SUControls.SUFocusButton
    Public WithEvents mskcdIncidenciaCalculo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsIncidenciaCalculo As SUControls.SUMask
    Public WithEvents lblVerbasDesprezar As SUControls.SULabel
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents lblIncidencia As SUControls.SULabel
    Public WithEvents lblPositivo As SUControls.SULabel
    Public WithEvents lblNegativo As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
End Class
