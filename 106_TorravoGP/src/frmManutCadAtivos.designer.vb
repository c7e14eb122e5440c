<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManutCadAtivos
#Region "Designer code — do not modify"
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

    ' OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManutCadAtivos))
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton
        Me.mskDtRescisao = New SUControls.SUMask
        Me.mskDtAdmissao = New SUControls.SUMask
        Me.mskSqContrato = New SUControls.SUMask
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.ocxFocusButton1 = New SUControls.SUFocusButton
        Me.ocxFocusButton2 = New SUControls.SUFocusButton
        Me.ocxFocusButton3 = New SUControls.SUFocusButton
        Me.ocxFocusButton4 = New SUControls.SUFocusButton
        Me.cmdPessoaProxima = New SUControls.SUFocusButton
        Me.cmdPessoaAnterior = New SUControls.SUFocusButton
        Me.cmdPessoaPrimeira = New SUControls.SUFocusButton
        Me.cmdPessoaUltima = New SUControls.SUFocusButton
        Me.ocxFocusButton5 = New SUControls.SUFocusButton
        Me.ocxFocusButton6 = New SUControls.SUFocusButton
        Me.ocxFocusButton7 = New SUControls.SUFocusButton
        Me.ocxFocusButton8 = New SUControls.SUFocusButton
        Me.cmdFuncionarioProximo = New SUControls.SUFocusButton
        Me.cmdFuncionarioAnterior = New SUControls.SUFocusButton
        Me.cmdFuncionarioPrimeiro = New SUControls.SUFocusButton
        Me.cmdFuncionarioUltimo = New SUControls.SUFocusButton
        Me.frmParametrizacoes = New SUControls.SUFrame
        Me.chkRecebeAbonoPermancencia = New SUControls.SUCheckBox
        Me.mskDtIniciorecebimentoAbonoPermancencia = New SUControls.SUMask
        Me.lblLocal = New SUControls.SULabel
        Me.Label5 = New SUControls.SULabel
        Me.lblFilial = New SUControls.SULabel
        Me.Label3_000 = New SUControls.SULabel
        Me.lblLota = New SUControls.SULabel
        Me.Label1_003 = New SUControls.SULabel
        Me.LabelMatricula_000 = New SUControls.SULabel
        Me.LabelPessoa_053 = New SUControls.SULabel
        CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmParametrizacoes.SuspendLayout()
        CType(Me.mskDtIniciorecebimentoAbonoPermancencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.HelpContextID = 99290
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(251, 64)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = CType(1, Short)
        Me.CmdBotaoConsultaEspecifica.TabIndex = 14
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'mskDtRescisao
        '
        Me.mskDtRescisao.BackColor = System.Drawing.SystemColors.Control
        Me.mskDtRescisao.Caption = "Data Rescisão:"
        Me.mskDtRescisao.ConsiderNullAsZero = False
        Me.mskDtRescisao.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtRescisao.Enabled = False
        Me.mskDtRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRescisao.HelpContextID = 127150
        Me.mskDtRescisao.KeyPreview = True
        Me.mskDtRescisao.Location = New System.Drawing.Point(464, 89)
        Me.mskDtRescisao.Locked6 = True
        Me.mskDtRescisao.Mask = "DD/MM/YYYY"
        Me.mskDtRescisao.Name = "mskDtRescisao"
        Me.mskDtRescisao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal_Only
        Me.mskDtRescisao.Size = New System.Drawing.Size(165, 20)
        Me.mskDtRescisao.TabIndex = 4
        Me.mskDtRescisao.TabStop = False
        '
        'mskDtAdmissao
        '
        Me.mskDtAdmissao.BackColor = System.Drawing.SystemColors.Control
        Me.mskDtAdmissao.ConsiderNullAsZero = False
        Me.mskDtAdmissao.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtAdmissao.Enabled = False
        Me.mskDtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAdmissao.HelpContextID = 127150
        Me.mskDtAdmissao.KeyPreview = True
        Me.mskDtAdmissao.Location = New System.Drawing.Point(549, 65)
        Me.mskDtAdmissao.Locked6 = True
        Me.mskDtAdmissao.Mask = "DD/MM/YYYY"
        Me.mskDtAdmissao.Name = "mskDtAdmissao"
        Me.mskDtAdmissao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal_Only
        Me.mskDtAdmissao.Size = New System.Drawing.Size(81, 20)
        Me.mskDtAdmissao.TabIndex = 5
        Me.mskDtAdmissao.TabStop = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numero
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpButton = True
        Me.mskSqContrato.HelpContextID = 217030
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(280, 64)
        Me.mskSqContrato.Mask = "#0"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Horizontal_Only
        Me.mskSqContrato.Size = New System.Drawing.Size(40, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 217010
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(99, 41)
        Me.txtNmFuncionario.MaxLength = 30
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(408, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 217020
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(100, 64)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(83, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        Button1.AccessKey = "G"
        Button1.Default = True
        Button1.Text = "Grava"
        Button2.AccessKey = "E"
        Button2.CausesValidation = False
        Button2.Default = True
        Button2.Text = "Exclui"
        Button3.AccessKey = "L"
        Button3.CausesValidation = False
        Button3.Default = True
        Button3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(Button1)
        Me.sbbButtonBar.Buttons.Add(Button2)
        Me.sbbButtonBar.Buttons.Add(Button3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(638, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'ocxFocusButton1
        '
        Me.ocxFocusButton1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ocxFocusButton1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ocxFocusButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFocusButton1.HelpContextID = 10760
        Me.ocxFocusButton1.Image = CType(resources.GetObject("ocxFocusButton1.Image"), System.Drawing.Image)
        Me.ocxFocusButton1.Location = New System.Drawing.Point(34, 0)
        Me.ocxFocusButton1.Name = "ocxFocusButton1"
        Me.ocxFocusButton1.Picture = CType(resources.GetObject("ocxFocusButton1.Picture"), System.Drawing.Image)
        Me.ocxFocusButton1.Size = New System.Drawing.Size(17, 19)
        Me.ocxFocusButton1.Style = CType(1, Short)
        Me.ocxFocusButton1.TabIndex = 15
        Me.ocxFocusButton1.TabStop = False
        Me.ocxFocusButton1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ocxFocusButton1.UseVisualStyleBackColor = False
        '
        'ocxFocusButton2
        '
        Me.ocxFocusButton2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ocxFocusButton2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ocxFocusButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFocusButton2.HelpContextID = 10770
        Me.ocxFocusButton2.Image = CType(resources.GetObject("ocxFocusButton2.Image"), System.Drawing.Image)
        Me.ocxFocusButton2.Location = New System.Drawing.Point(17, 0)
        Me.ocxFocusButton2.Name = "ocxFocusButton2"
        Me.ocxFocusButton2.Picture = CType(resources.GetObject("ocxFocusButton2.Picture"), System.Drawing.Image)
        Me.ocxFocusButton2.Size = New System.Drawing.Size(17, 19)
        Me.ocxFocusButton2.Style = CType(1, Short)
        Me.ocxFocusButton2.TabIndex = 16
        Me.ocxFocusButton2.TabStop = False
        Me.ocxFocusButton2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ocxFocusButton2.UseVisualStyleBackColor = False
        '
        'ocxFocusButton3
        '
        Me.ocxFocusButton3.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ocxFocusButton3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ocxFocusButton3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFocusButton3.HelpContextID = 10780
        Me.ocxFocusButton3.Image = CType(resources.GetObject("ocxFocusButton3.Image"), System.Drawing.Image)
        Me.ocxFocusButton3.Location = New System.Drawing.Point(0, 0)
        Me.ocxFocusButton3.Name = "ocxFocusButton3"
        Me.ocxFocusButton3.Picture = CType(resources.GetObject("ocxFocusButton3.Picture"), System.Drawing.Image)
        Me.ocxFocusButton3.Size = New System.Drawing.Size(17, 19)
        Me.ocxFocusButton3.Style = CType(1, Short)
        Me.ocxFocusButton3.TabIndex = 17
        Me.ocxFocusButton3.TabStop = False
        Me.ocxFocusButton3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ocxFocusButton3.UseVisualStyleBackColor = False
        '
        'ocxFocusButton4
        '
        Me.ocxFocusButton4.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ocxFocusButton4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ocxFocusButton4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFocusButton4.HelpContextID = 10790
        Me.ocxFocusButton4.Image = CType(resources.GetObject("ocxFocusButton4.Image"), System.Drawing.Image)
        Me.ocxFocusButton4.Location = New System.Drawing.Point(51, 0)
        Me.ocxFocusButton4.Name = "ocxFocusButton4"
        Me.ocxFocusButton4.Picture = CType(resources.GetObject("ocxFocusButton4.Picture"), System.Drawing.Image)
        Me.ocxFocusButton4.Size = New System.Drawing.Size(17, 19)
        Me.ocxFocusButton4.Style = CType(1, Short)
        Me.ocxFocusButton4.TabIndex = 18
        Me.ocxFocusButton4.TabStop = False
        Me.ocxFocusButton4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ocxFocusButton4.UseVisualStyleBackColor = False
        '
        'cmdPessoaProxima
        '
        Me.cmdPessoaProxima.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaProxima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaProxima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaProxima.HelpContextID = 10760
        Me.cmdPessoaProxima.Image = CType(resources.GetObject("cmdPessoaProxima.Image"), System.Drawing.Image)
        Me.cmdPessoaProxima.Location = New System.Drawing.Point(540, 42)
        Me.cmdPessoaProxima.Name = "cmdPessoaProxima"
        Me.cmdPessoaProxima.Picture = CType(resources.GetObject("cmdPessoaProxima.Picture"), System.Drawing.Image)
        Me.cmdPessoaProxima.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaProxima.Style = CType(1, Short)
        Me.cmdPessoaProxima.TabIndex = 19
        Me.cmdPessoaProxima.TabStop = False
        Me.cmdPessoaProxima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaProxima.UseVisualStyleBackColor = False
        '
        'cmdPessoaAnterior
        '
        Me.cmdPessoaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaAnterior.HelpContextID = 10770
        Me.cmdPessoaAnterior.Image = CType(resources.GetObject("cmdPessoaAnterior.Image"), System.Drawing.Image)
        Me.cmdPessoaAnterior.Location = New System.Drawing.Point(524, 42)
        Me.cmdPessoaAnterior.Name = "cmdPessoaAnterior"
        Me.cmdPessoaAnterior.Picture = CType(resources.GetObject("cmdPessoaAnterior.Picture"), System.Drawing.Image)
        Me.cmdPessoaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaAnterior.Style = CType(1, Short)
        Me.cmdPessoaAnterior.TabIndex = 20
        Me.cmdPessoaAnterior.TabStop = False
        Me.cmdPessoaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPessoaPrimeira
        '
        Me.cmdPessoaPrimeira.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaPrimeira.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaPrimeira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaPrimeira.HelpContextID = 10780
        Me.cmdPessoaPrimeira.Image = CType(resources.GetObject("cmdPessoaPrimeira.Image"), System.Drawing.Image)
        Me.cmdPessoaPrimeira.Location = New System.Drawing.Point(508, 42)
        Me.cmdPessoaPrimeira.Name = "cmdPessoaPrimeira"
        Me.cmdPessoaPrimeira.Picture = CType(resources.GetObject("cmdPessoaPrimeira.Picture"), System.Drawing.Image)
        Me.cmdPessoaPrimeira.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaPrimeira.Style = CType(1, Short)
        Me.cmdPessoaPrimeira.TabIndex = 21
        Me.cmdPessoaPrimeira.TabStop = False
        Me.cmdPessoaPrimeira.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaPrimeira.UseVisualStyleBackColor = False
        '
        'cmdPessoaUltima
        '
        Me.cmdPessoaUltima.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaUltima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaUltima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaUltima.HelpContextID = 10790
        Me.cmdPessoaUltima.Image = CType(resources.GetObject("cmdPessoaUltima.Image"), System.Drawing.Image)
        Me.cmdPessoaUltima.Location = New System.Drawing.Point(556, 42)
        Me.cmdPessoaUltima.Name = "cmdPessoaUltima"
        Me.cmdPessoaUltima.Picture = CType(resources.GetObject("cmdPessoaUltima.Picture"), System.Drawing.Image)
        Me.cmdPessoaUltima.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaUltima.Style = CType(1, Short)
        Me.cmdPessoaUltima.TabIndex = 22
        Me.cmdPessoaUltima.TabStop = False
        Me.cmdPessoaUltima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaUltima.UseVisualStyleBackColor = False
        '
        'ocxFocusButton5
        '
        Me.ocxFocusButton5.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ocxFocusButton5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ocxFocusButton5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFocusButton5.HelpContextID = 20700
        Me.ocxFocusButton5.Image = CType(resources.GetObject("ocxFocusButton5.Image"), System.Drawing.Image)
        Me.ocxFocusButton5.Location = New System.Drawing.Point(34, 0)
        Me.ocxFocusButton5.Name = "ocxFocusButton5"
        Me.ocxFocusButton5.Picture = CType(resources.GetObject("ocxFocusButton5.Picture"), System.Drawing.Image)
        Me.ocxFocusButton5.Size = New System.Drawing.Size(17, 19)
        Me.ocxFocusButton5.Style = CType(1, Short)
        Me.ocxFocusButton5.TabIndex = 23
        Me.ocxFocusButton5.TabStop = False
        Me.ocxFocusButton5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ocxFocusButton5.UseVisualStyleBackColor = False
        '
        'ocxFocusButton6
        '
        Me.ocxFocusButton6.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ocxFocusButton6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ocxFocusButton6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFocusButton6.HelpContextID = 20710
        Me.ocxFocusButton6.Image = CType(resources.GetObject("ocxFocusButton6.Image"), System.Drawing.Image)
        Me.ocxFocusButton6.Location = New System.Drawing.Point(17, 0)
        Me.ocxFocusButton6.Name = "ocxFocusButton6"
        Me.ocxFocusButton6.Picture = CType(resources.GetObject("ocxFocusButton6.Picture"), System.Drawing.Image)
        Me.ocxFocusButton6.Size = New System.Drawing.Size(17, 19)
        Me.ocxFocusButton6.Style = CType(1, Short)
        Me.ocxFocusButton6.TabIndex = 24
        Me.ocxFocusButton6.TabStop = False
        Me.ocxFocusButton6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ocxFocusButton6.UseVisualStyleBackColor = False
        '
        'ocxFocusButton7
        '
        Me.ocxFocusButton7.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ocxFocusButton7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ocxFocusButton7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFocusButton7.HelpContextID = 20720
        Me.ocxFocusButton7.Image = CType(resources.GetObject("ocxFocusButton7.Image"), System.Drawing.Image)
        Me.ocxFocusButton7.Location = New System.Drawing.Point(0, 0)
        Me.ocxFocusButton7.Name = "ocxFocusButton7"
        Me.ocxFocusButton7.Picture = CType(resources.GetObject("ocxFocusButton7.Picture"), System.Drawing.Image)
        Me.ocxFocusButton7.Size = New System.Drawing.Size(17, 19)
        Me.ocxFocusButton7.Style = CType(1, Short)
        Me.ocxFocusButton7.TabIndex = 25
        Me.ocxFocusButton7.TabStop = False
        Me.ocxFocusButton7.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ocxFocusButton7.UseVisualStyleBackColor = False
        '
        'ocxFocusButton8
        '
        Me.ocxFocusButton8.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ocxFocusButton8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ocxFocusButton8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFocusButton8.HelpContextID = 20730
        Me.ocxFocusButton8.Image = CType(resources.GetObject("ocxFocusButton8.Image"), System.Drawing.Image)
        Me.ocxFocusButton8.Location = New System.Drawing.Point(51, 0)
        Me.ocxFocusButton8.Name = "ocxFocusButton8"
        Me.ocxFocusButton8.Picture = CType(resources.GetObject("ocxFocusButton8.Picture"), System.Drawing.Image)
        Me.ocxFocusButton8.Size = New System.Drawing.Size(17, 19)
        Me.ocxFocusButton8.Style = CType(1, Short)
        Me.ocxFocusButton8.TabIndex = 26
        Me.ocxFocusButton8.TabStop = False
        Me.ocxFocusButton8.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ocxFocusButton8.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioProximo
        '
        Me.cmdFuncionarioProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioProximo.HelpContextID = 20700
        Me.cmdFuncionarioProximo.Image = CType(resources.GetObject("cmdFuncionarioProximo.Image"), System.Drawing.Image)
        Me.cmdFuncionarioProximo.Location = New System.Drawing.Point(217, 64)
        Me.cmdFuncionarioProximo.Name = "cmdFuncionarioProximo"
        Me.cmdFuncionarioProximo.Picture = CType(resources.GetObject("cmdFuncionarioProximo.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioProximo.Style = CType(1, Short)
        Me.cmdFuncionarioProximo.TabIndex = 27
        Me.cmdFuncionarioProximo.TabStop = False
        Me.cmdFuncionarioProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioProximo.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioAnterior
        '
        Me.cmdFuncionarioAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioAnterior.HelpContextID = 20710
        Me.cmdFuncionarioAnterior.Image = CType(resources.GetObject("cmdFuncionarioAnterior.Image"), System.Drawing.Image)
        Me.cmdFuncionarioAnterior.Location = New System.Drawing.Point(200, 64)
        Me.cmdFuncionarioAnterior.Name = "cmdFuncionarioAnterior"
        Me.cmdFuncionarioAnterior.Picture = CType(resources.GetObject("cmdFuncionarioAnterior.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioAnterior.Style = CType(1, Short)
        Me.cmdFuncionarioAnterior.TabIndex = 28
        Me.cmdFuncionarioAnterior.TabStop = False
        Me.cmdFuncionarioAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioAnterior.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioPrimeiro
        '
        Me.cmdFuncionarioPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioPrimeiro.HelpContextID = 20720
        Me.cmdFuncionarioPrimeiro.Image = CType(resources.GetObject("cmdFuncionarioPrimeiro.Image"), System.Drawing.Image)
        Me.cmdFuncionarioPrimeiro.Location = New System.Drawing.Point(183, 64)
        Me.cmdFuncionarioPrimeiro.Name = "cmdFuncionarioPrimeiro"
        Me.cmdFuncionarioPrimeiro.Picture = CType(resources.GetObject("cmdFuncionarioPrimeiro.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioPrimeiro.Style = CType(1, Short)
        Me.cmdFuncionarioPrimeiro.TabIndex = 29
        Me.cmdFuncionarioPrimeiro.TabStop = False
        Me.cmdFuncionarioPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioPrimeiro.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioUltimo
        '
        Me.cmdFuncionarioUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioUltimo.HelpContextID = 20730
        Me.cmdFuncionarioUltimo.Image = CType(resources.GetObject("cmdFuncionarioUltimo.Image"), System.Drawing.Image)
        Me.cmdFuncionarioUltimo.Location = New System.Drawing.Point(234, 64)
        Me.cmdFuncionarioUltimo.Name = "cmdFuncionarioUltimo"
        Me.cmdFuncionarioUltimo.Picture = CType(resources.GetObject("cmdFuncionarioUltimo.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioUltimo.Style = CType(1, Short)
        Me.cmdFuncionarioUltimo.TabIndex = 30
        Me.cmdFuncionarioUltimo.TabStop = False
        Me.cmdFuncionarioUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioUltimo.UseVisualStyleBackColor = False
        '
        'frmParametrizacoes
        '
        Me.frmParametrizacoes.BackColor = System.Drawing.SystemColors.Control
        Me.frmParametrizacoes.Controls.Add(Me.chkRecebeAbonoPermancencia)
        Me.frmParametrizacoes.Controls.Add(Me.mskDtIniciorecebimentoAbonoPermancencia)
        Me.frmParametrizacoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmParametrizacoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmParametrizacoes.Location = New System.Drawing.Point(8, 160)
        Me.frmParametrizacoes.Name = "frmParametrizacoes"
        Me.frmParametrizacoes.Size = New System.Drawing.Size(621, 61)
        Me.frmParametrizacoes.TabIndex = 31
        Me.frmParametrizacoes.TabStop = False
        Me.frmParametrizacoes.Text = "Parametrizações"
        '
        'chkRecebeAbonoPermancencia
        '
        Me.chkRecebeAbonoPermancencia.BackColor = System.Drawing.SystemColors.Control
        Me.chkRecebeAbonoPermancencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRecebeAbonoPermancencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRecebeAbonoPermancencia.Location = New System.Drawing.Point(16, 20)
        Me.chkRecebeAbonoPermancencia.Name = "chkRecebeAbonoPermancencia"
        Me.chkRecebeAbonoPermancencia.Size = New System.Drawing.Size(215, 29)
        Me.chkRecebeAbonoPermancencia.TabIndex = 33
        Me.chkRecebeAbonoPermancencia.Text = "Recebe Abono de Permanência"
        Me.chkRecebeAbonoPermancencia.UseVisualStyleBackColor = False
        '
        'mskDtIniciorecebimentoAbonoPermancencia
        '
        Me.mskDtIniciorecebimentoAbonoPermancencia.Caption = "Data de Inicio de Abono Permanência:"
        Me.mskDtIniciorecebimentoAbonoPermancencia.ConsiderNullAsZero = False
        Me.mskDtIniciorecebimentoAbonoPermancencia.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtIniciorecebimentoAbonoPermancencia.DisableCaptionDescription = False
        Me.mskDtIniciorecebimentoAbonoPermancencia.Enabled = False
        Me.mskDtIniciorecebimentoAbonoPermancencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtIniciorecebimentoAbonoPermancencia.KeyPreview = True
        Me.mskDtIniciorecebimentoAbonoPermancencia.Location = New System.Drawing.Point(276, 25)
        Me.mskDtIniciorecebimentoAbonoPermancencia.Mask = "DD/MM/YYYY"
        Me.mskDtIniciorecebimentoAbonoPermancencia.Name = "mskDtIniciorecebimentoAbonoPermancencia"
        Me.mskDtIniciorecebimentoAbonoPermancencia.Scrollbars = SUControls.SUMaskScrollbars.Horizontal_Only
        Me.mskDtIniciorecebimentoAbonoPermancencia.Size = New System.Drawing.Size(281, 20)
        Me.mskDtIniciorecebimentoAbonoPermancencia.TabIndex = 32
        '
        'lblLocal
        '
        Me.lblLocal.BackColor = System.Drawing.SystemColors.Control
        Me.lblLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLocal.Location = New System.Drawing.Point(99, 106)
        Me.lblLocal.Name = "lblLocal"
        Me.lblLocal.Size = New System.Drawing.Size(357, 15)
        Me.lblLocal.TabIndex = 9
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = CType(0, Short)
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(31, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 17)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Filial/Local:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFilial
        '
        Me.lblFilial.BackColor = System.Drawing.SystemColors.Control
        Me.lblFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFilial.Location = New System.Drawing.Point(99, 91)
        Me.lblFilial.Name = "lblFilial"
        Me.lblFilial.Size = New System.Drawing.Size(357, 15)
        Me.lblFilial.TabIndex = 13
        '
        'Label3_000
        '
        Me.Label3_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_000.BackStyle = CType(0, Short)
        Me.Label3_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_000.Location = New System.Drawing.Point(41, 126)
        Me.Label3_000.Name = "Label3_000"
        Me.Label3_000.Size = New System.Drawing.Size(55, 17)
        Me.Label3_000.TabIndex = 7
        Me.Label3_000.Text = "Lotação:"
        Me.Label3_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLota
        '
        Me.lblLota.BackColor = System.Drawing.SystemColors.Control
        Me.lblLota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLota.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLota.Location = New System.Drawing.Point(99, 128)
        Me.lblLota.Name = "lblLota"
        Me.lblLota.Size = New System.Drawing.Size(357, 15)
        Me.lblLota.TabIndex = 10
        '
        'Label1_003
        '
        Me.Label1_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_003.BackStyle = CType(0, Short)
        Me.Label1_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_003.Location = New System.Drawing.Point(448, 66)
        Me.Label1_003.Name = "Label1_003"
        Me.Label1_003.Size = New System.Drawing.Size(97, 17)
        Me.Label1_003.TabIndex = 11
        Me.Label1_003.Text = "Data de Admissão:"
        Me.Label1_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelMatricula_000
        '
        Me.LabelMatricula_000.AutoSize = True
        Me.LabelMatricula_000.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula_000.BackStyle = CType(0, Short)
        Me.LabelMatricula_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMatricula_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula_000.Location = New System.Drawing.Point(4, 68)
        Me.LabelMatricula_000.Name = "LabelMatricula_000"
        Me.LabelMatricula_000.Size = New System.Drawing.Size(100, 13)
        Me.LabelMatricula_000.TabIndex = 6
        Me.LabelMatricula_000.Text = "Matrícula/Contrato:"
        Me.LabelMatricula_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.AutoSize = True
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = CType(0, Short)
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(55, 44)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(45, 13)
        Me.LabelPessoa_053.TabIndex = 8
        Me.LabelPessoa_053.Text = "Pessoa:"
        Me.LabelPessoa_053.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmManutCadAtivos
        '
        Me.BorderStyle = CType(1, System.Windows.Forms.FormBorderStyle)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(638, 233)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.mskDtRescisao)
        Me.Controls.Add(Me.mskDtAdmissao)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.ocxFocusButton1)
        Me.Controls.Add(Me.ocxFocusButton2)
        Me.Controls.Add(Me.ocxFocusButton3)
        Me.Controls.Add(Me.ocxFocusButton4)
        Me.Controls.Add(Me.cmdPessoaProxima)
        Me.Controls.Add(Me.cmdPessoaAnterior)
        Me.Controls.Add(Me.cmdPessoaPrimeira)
        Me.Controls.Add(Me.cmdPessoaUltima)
        Me.Controls.Add(Me.ocxFocusButton5)
        Me.Controls.Add(Me.ocxFocusButton6)
        Me.Controls.Add(Me.ocxFocusButton7)
        Me.Controls.Add(Me.ocxFocusButton8)
        Me.Controls.Add(Me.cmdFuncionarioProximo)
        Me.Controls.Add(Me.cmdFuncionarioAnterior)
        Me.Controls.Add(Me.cmdFuncionarioPrimeiro)
        Me.Controls.Add(Me.cmdFuncionarioUltimo)
        Me.Controls.Add(Me.frmParametrizacoes)
        Me.Controls.Add(Me.lblLocal)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblFilial)
        Me.Controls.Add(Me.Label3_000)
        Me.Controls.Add(Me.lblLota)
        Me.Controls.Add(Me.Label1_003)
        Me.Controls.Add(Me.LabelMatricula_000)
        Me.Controls.Add(Me.LabelPessoa_053)
        Me.HelpContextID = 268000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(248, 140)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmManutCadAtivos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Manutenção Cadastral de Ativos"
        CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmParametrizacoes.ResumeLayout(False)
        CType(Me.mskDtIniciorecebimentoAbonoPermancencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskDtRescisao As SUControls.SUMask
    Public WithEvents mskDtAdmissao As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ocxFocusButton1 As SUControls.SUFocusButton
    Public WithEvents ocxFocusButton2 As SUControls.SUFocusButton
    Public WithEvents ocxFocusButton3 As SUControls.SUFocusButton
    Public WithEvents ocxFocusButton4 As SUControls.SUFocusButton
    Public WithEvents cmdPessoaProxima As SUControls.SUFocusButton
    Public WithEvents cmdPessoaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPessoaPrimeira As SUControls.SUFocusButton
    Public WithEvents cmdPessoaUltima As SUControls.SUFocusButton
    Public WithEvents ocxFocusButton5 As SUControls.SUFocusButton
    Public WithEvents ocxFocusButton6 As SUControls.SUFocusButton
    Public WithEvents ocxFocusButton7 As SUControls.SUFocusButton
    Public WithEvents ocxFocusButton8 As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioProximo As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioAnterior As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioPrimeiro As SUControls.SUFocusButton
    Public WithEvents cmdFuncionarioUltimo As SUControls.SUFocusButton
    Public WithEvents frmParametrizacoes As SUControls.SUFrame
    Public WithEvents chkRecebeAbonoPermancencia As SUControls.SUCheckBox
    Public WithEvents mskDtIniciorecebimentoAbonoPermancencia As SUControls.SUMask
    Public WithEvents lblLocal As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents lblFilial As SUControls.SULabel
    Public WithEvents Label3_000 As SUControls.SULabel
    Public WithEvents lblLota As SUControls.SULabel
    Public WithEvents Label1_003 As SUControls.SULabel
    Public WithEvents LabelMatricula_000 As SUControls.SULabel
    Public WithEvents LabelPessoa_053 As SUControls.SULabel

#End Region

End Class
