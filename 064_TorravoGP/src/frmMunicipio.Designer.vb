<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMunicipio
    Inherits frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMunicipio))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picSelecao = New SUControls.SUPictureBox()
        Me.cmdOK = New SUControls.SUCommandButton()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.frmEmissao = New SUControls.SUFrame()
        Me.optAlfa = New SUControls.SUOptionButton()
        Me.optCodigo = New SUControls.SUOptionButton()
        Me.Frame2 = New SUControls.SUFrame()
        Me.txtIcdUF = New SUControls.SUMask()
        Me.chkTodasUF = New SUControls.SUCheckBox()
        Me.Frame3 = New SUControls.SUFrame()
        Me.chkTodosPaises = New SUControls.SUCheckBox()
        Me.mskIcdPais = New SUControls.SUMask()
        Me.frmQuebra = New SUControls.SUFrame()
        Me.optQuebraPais = New SUControls.SUOptionButton()
        Me.optQuebraUF = New SUControls.SUOptionButton()
        Me.cmdUltimoMunicipio = New SUControls.SUFocusButton()
        Me.cmdPrimeiroMunicipio = New SUControls.SUFocusButton()
        Me.cmdMunicipioAnterior = New SUControls.SUFocusButton()
        Me.cmdProximoMunicipio = New SUControls.SUFocusButton()
        Me.txtCdSgUF = New SUControls.SUMask()
        Me.mskCdPais = New SUControls.SUMask()
        Me.txtSgMunicipio = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.MSkCdMunicipio = New SUControls.SUMask()
        Me.txtNmMunicipio = New SUControls.SUMask()
        Me.MskcdSiafi = New SUControls.SUMask()
        Me.Label21 = New SUControls.SULabel()
        Me.Label20 = New SUControls.SULabel()
        CType(Me.picSelecao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picSelecao.SuspendLayout()
        Me.frmEmissao.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.txtIcdUF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.mskIcdPais, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmQuebra.SuspendLayout()
        CType(Me.txtCdSgUF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdPais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSgMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MSkCdMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskcdSiafi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picSelecao
        '
        Me.picSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.picSelecao.BorderStyle = VBLibrary.VB6BorderStyleConstants.FixedSingle
        Me.picSelecao.Controls.Add(Me.cmdOK)
        Me.picSelecao.Controls.Add(Me.cmdCancela)
        Me.picSelecao.Controls.Add(Me.frmEmissao)
        Me.picSelecao.Controls.Add(Me.Frame2)
        Me.picSelecao.Controls.Add(Me.Frame3)
        Me.picSelecao.Controls.Add(Me.frmQuebra)
        Me.picSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picSelecao.ForeColor = System.Drawing.SystemColors.Control
        Me.picSelecao.Location = New System.Drawing.Point(488, 136)
        Me.picSelecao.Name = "picSelecao"
        Me.picSelecao.Size = New System.Drawing.Size(573, 157)
        Me.picSelecao.TabIndex = 6
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(376, 120)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(89, 29)
        Me.cmdOK.TabIndex = 21
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(472, 120)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(89, 29)
        Me.cmdCancela.TabIndex = 22
        Me.cmdCancela.Text = "&Cancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'frmEmissao
        '
        Me.frmEmissao.BackColor = System.Drawing.SystemColors.Control
        Me.frmEmissao.Controls.Add(Me.optAlfa)
        Me.frmEmissao.Controls.Add(Me.optCodigo)
        Me.frmEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmEmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmEmissao.Location = New System.Drawing.Point(376, 68)
        Me.frmEmissao.Name = "frmEmissao"
        Me.frmEmissao.Size = New System.Drawing.Size(185, 45)
        Me.frmEmissao.TabIndex = 19
        Me.frmEmissao.TabStop = False
        Me.frmEmissao.Text = "Ordem de Emissão"
        '
        'optAlfa
        '
        Me.optAlfa.BackColor = System.Drawing.SystemColors.Control
        Me.optAlfa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAlfa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAlfa.Location = New System.Drawing.Point(12, 20)
        Me.optAlfa.Name = "optAlfa"
        Me.optAlfa.Size = New System.Drawing.Size(83, 18)
        Me.optAlfa.TabIndex = 19
        Me.optAlfa.TabStop = True
        Me.optAlfa.Text = "Alfa&bética "
        Me.optAlfa.UseVisualStyleBackColor = False
        '
        'optCodigo
        '
        Me.optCodigo.BackColor = System.Drawing.SystemColors.Control
        Me.optCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCodigo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCodigo.Location = New System.Drawing.Point(100, 20)
        Me.optCodigo.Name = "optCodigo"
        Me.optCodigo.Size = New System.Drawing.Size(71, 18)
        Me.optCodigo.TabIndex = 20
        Me.optCodigo.TabStop = True
        Me.optCodigo.Text = "Cód&igo"
        Me.optCodigo.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.txtIcdUF)
        Me.Frame2.Controls.Add(Me.chkTodasUF)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(8, 80)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(345, 69)
        Me.Frame2.TabIndex = 15
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Unidade da Federação"
        '
        'txtIcdUF
        '
        Me.txtIcdUF.Caption = "Código:"
        Me.txtIcdUF.ConsiderNullAsZero = False
        Me.txtIcdUF.DescriptionLength = 25
        Me.txtIcdUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIcdUF.HelpButton = True
        Me.txtIcdUF.KeyPreview = True
        Me.txtIcdUF.Location = New System.Drawing.Point(8, 40)
        Me.txtIcdUF.MaxLength = 2
        Me.txtIcdUF.Name = "txtIcdUF"
        Me.txtIcdUF.Size = New System.Drawing.Size(379, 20)
        Me.txtIcdUF.TabIndex = 16
        '
        'chkTodasUF
        '
        Me.chkTodasUF.BackColor = System.Drawing.SystemColors.Control
        Me.chkTodasUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTodasUF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTodasUF.Location = New System.Drawing.Point(12, 20)
        Me.chkTodasUF.Name = "chkTodasUF"
        Me.chkTodasUF.Size = New System.Drawing.Size(67, 18)
        Me.chkTodasUF.TabIndex = 15
        Me.chkTodasUF.Text = "To&das "
        Me.chkTodasUF.UseVisualStyleBackColor = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.chkTodosPaises)
        Me.Frame3.Controls.Add(Me.mskIcdPais)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(6, 3)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(345, 73)
        Me.Frame3.TabIndex = 13
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "País"
        '
        'chkTodosPaises
        '
        Me.chkTodosPaises.BackColor = System.Drawing.SystemColors.Control
        Me.chkTodosPaises.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTodosPaises.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTodosPaises.Location = New System.Drawing.Point(12, 16)
        Me.chkTodosPaises.Name = "chkTodosPaises"
        Me.chkTodosPaises.Size = New System.Drawing.Size(67, 21)
        Me.chkTodosPaises.TabIndex = 13
        Me.chkTodosPaises.Text = "&Todos "
        Me.chkTodosPaises.UseVisualStyleBackColor = False
        '
        'mskIcdPais
        '
        Me.mskIcdPais.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskIcdPais.Caption = "Código:"
        Me.mskIcdPais.ConsiderNullAsZero = False
        Me.mskIcdPais.DataType = SUControls.SUMaskDataType.Integer
        Me.mskIcdPais.DescriptionLength = 25
        Me.mskIcdPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskIcdPais.HelpButton = True
        Me.mskIcdPais.KeyPreview = True
        Me.mskIcdPais.Location = New System.Drawing.Point(8, 40)
        Me.mskIcdPais.Mask = "####"
        Me.mskIcdPais.Name = "mskIcdPais"
        Me.mskIcdPais.Scrollbars = SUControls.SUMaskScrollbars.Error
        Me.mskIcdPais.Size = New System.Drawing.Size(381, 20)
        Me.mskIcdPais.TabIndex = 14
        '
        'frmQuebra
        '
        Me.frmQuebra.BackColor = System.Drawing.SystemColors.Control
        Me.frmQuebra.Controls.Add(Me.optQuebraPais)
        Me.frmQuebra.Controls.Add(Me.optQuebraUF)
        Me.frmQuebra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmQuebra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmQuebra.Location = New System.Drawing.Point(376, 4)
        Me.frmQuebra.Name = "frmQuebra"
        Me.frmQuebra.Size = New System.Drawing.Size(185, 61)
        Me.frmQuebra.TabIndex = 17
        Me.frmQuebra.TabStop = False
        Me.frmQuebra.Text = "Quebra"
        '
        'optQuebraPais
        '
        Me.optQuebraPais.BackColor = System.Drawing.SystemColors.Control
        Me.optQuebraPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optQuebraPais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optQuebraPais.Location = New System.Drawing.Point(12, 16)
        Me.optQuebraPais.Name = "optQuebraPais"
        Me.optQuebraPais.Size = New System.Drawing.Size(159, 18)
        Me.optQuebraPais.TabIndex = 17
        Me.optQuebraPais.TabStop = True
        Me.optQuebraPais.Text = "Por &País"
        Me.optQuebraPais.UseVisualStyleBackColor = False
        '
        'optQuebraUF
        '
        Me.optQuebraUF.BackColor = System.Drawing.SystemColors.Control
        Me.optQuebraUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optQuebraUF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optQuebraUF.Location = New System.Drawing.Point(12, 36)
        Me.optQuebraUF.Name = "optQuebraUF"
        Me.optQuebraUF.Size = New System.Drawing.Size(179, 18)
        Me.optQuebraUF.TabIndex = 18
        Me.optQuebraUF.TabStop = True
        Me.optQuebraUF.Text = "Por &Unidade da Federação"
        Me.optQuebraUF.UseVisualStyleBackColor = False
        '
        'cmdUltimoMunicipio
        '
        Me.cmdUltimoMunicipio.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoMunicipio.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoMunicipio.Image = CType(resources.GetObject("cmdUltimoMunicipio.Image"), System.Drawing.Image)
        Me.cmdUltimoMunicipio.Location = New System.Drawing.Point(178, 111)
        Me.cmdUltimoMunicipio.Name = "cmdUltimoMunicipio"
        Me.cmdUltimoMunicipio.Picture = CType(resources.GetObject("cmdUltimoMunicipio.Picture"), System.Drawing.Image)
        Me.cmdUltimoMunicipio.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoMunicipio.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoMunicipio.TabIndex = 24
        Me.cmdUltimoMunicipio.TabStop = False
        Me.cmdUltimoMunicipio.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoMunicipio.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroMunicipio
        '
        Me.cmdPrimeiroMunicipio.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroMunicipio.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroMunicipio.Image = CType(resources.GetObject("cmdPrimeiroMunicipio.Image"), System.Drawing.Image)
        Me.cmdPrimeiroMunicipio.Location = New System.Drawing.Point(127, 111)
        Me.cmdPrimeiroMunicipio.Name = "cmdPrimeiroMunicipio"
        Me.cmdPrimeiroMunicipio.Picture = CType(resources.GetObject("cmdPrimeiroMunicipio.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroMunicipio.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroMunicipio.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroMunicipio.TabIndex = 25
        Me.cmdPrimeiroMunicipio.TabStop = False
        Me.cmdPrimeiroMunicipio.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroMunicipio.UseVisualStyleBackColor = False
        '
        'cmdMunicipioAnterior
        '
        Me.cmdMunicipioAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdMunicipioAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMunicipioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMunicipioAnterior.Image = CType(resources.GetObject("cmdMunicipioAnterior.Image"), System.Drawing.Image)
        Me.cmdMunicipioAnterior.Location = New System.Drawing.Point(144, 111)
        Me.cmdMunicipioAnterior.Name = "cmdMunicipioAnterior"
        Me.cmdMunicipioAnterior.Picture = CType(resources.GetObject("cmdMunicipioAnterior.Picture"), System.Drawing.Image)
        Me.cmdMunicipioAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdMunicipioAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdMunicipioAnterior.TabIndex = 28
        Me.cmdMunicipioAnterior.TabStop = False
        Me.cmdMunicipioAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdMunicipioAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximoMunicipio
        '
        Me.cmdProximoMunicipio.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoMunicipio.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoMunicipio.Image = CType(resources.GetObject("cmdProximoMunicipio.Image"), System.Drawing.Image)
        Me.cmdProximoMunicipio.Location = New System.Drawing.Point(161, 111)
        Me.cmdProximoMunicipio.Name = "cmdProximoMunicipio"
        Me.cmdProximoMunicipio.Picture = CType(resources.GetObject("cmdProximoMunicipio.Picture"), System.Drawing.Image)
        Me.cmdProximoMunicipio.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoMunicipio.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoMunicipio.TabIndex = 30
        Me.cmdProximoMunicipio.TabStop = False
        Me.cmdProximoMunicipio.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoMunicipio.UseVisualStyleBackColor = False
        '
        'txtCdSgUF
        '
        Me.txtCdSgUF.Caption = "UF:"
        Me.txtCdSgUF.ConsiderNullAsZero = False
        Me.txtCdSgUF.DescriptionLength = 25
        Me.txtCdSgUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdSgUF.HelpButton = True
        Me.txtCdSgUF.KeyPreview = True
        Me.txtCdSgUF.Location = New System.Drawing.Point(34, 81)
        Me.txtCdSgUF.MaxLength = 2
        Me.txtCdSgUF.Name = "txtCdSgUF"
        Me.txtCdSgUF.Size = New System.Drawing.Size(356, 20)
        Me.txtCdSgUF.TabIndex = 1
        '
        'mskCdPais
        '
        Me.mskCdPais.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdPais.Caption = "País:"
        Me.mskCdPais.ConsiderNullAsZero = False
        Me.mskCdPais.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdPais.DescriptionLength = 25
        Me.mskCdPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdPais.HelpButton = True
        Me.mskCdPais.KeyPreview = True
        Me.mskCdPais.Location = New System.Drawing.Point(26, 52)
        Me.mskCdPais.Mask = "####"
        Me.mskCdPais.Name = "mskCdPais"
        Me.mskCdPais.Scrollbars = SUControls.SUMaskScrollbars.Error
        Me.mskCdPais.Size = New System.Drawing.Size(379, 20)
        Me.mskCdPais.TabIndex = 0
        '
        'txtSgMunicipio
        '
        Me.txtSgMunicipio.ConsiderNullAsZero = False
        Me.txtSgMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSgMunicipio.KeyPreview = True
        Me.txtSgMunicipio.Location = New System.Drawing.Point(62, 171)
        Me.txtSgMunicipio.MaxLength = 4
        Me.txtSgMunicipio.Name = "txtSgMunicipio"
        Me.txtSgMunicipio.Size = New System.Drawing.Size(55, 20)
        Me.txtSgMunicipio.TabIndex = 4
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
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(631, 39)
        Me.sbbButtonBar.TabIndex = 31
        '
        'MSkCdMunicipio
        '
        Me.MSkCdMunicipio.Alignment = SUControls.SUMaskAlignment.Right
        Me.MSkCdMunicipio.Caption = "Código:"
        Me.MSkCdMunicipio.ConsiderNullAsZero = False
        Me.MSkCdMunicipio.DataType = SUControls.SUMaskDataType.Integer
        Me.MSkCdMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MSkCdMunicipio.HelpButton = True
        Me.MSkCdMunicipio.KeyPreview = True
        Me.MSkCdMunicipio.Location = New System.Drawing.Point(18, 111)
        Me.MSkCdMunicipio.Mask = "#####"
        Me.MSkCdMunicipio.Name = "MSkCdMunicipio"
        Me.MSkCdMunicipio.Scrollbars = SUControls.SUMaskScrollbars.Error
        Me.MSkCdMunicipio.Size = New System.Drawing.Size(110, 20)
        Me.MSkCdMunicipio.TabIndex = 2
        '
        'txtNmMunicipio
        '
        Me.txtNmMunicipio.ConsiderNullAsZero = False
        Me.txtNmMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmMunicipio.KeyPreview = True
        Me.txtNmMunicipio.Location = New System.Drawing.Point(62, 141)
        Me.txtNmMunicipio.MaxLength = 40
        Me.txtNmMunicipio.Name = "txtNmMunicipio"
        Me.txtNmMunicipio.Size = New System.Drawing.Size(343, 20)
        Me.txtNmMunicipio.TabIndex = 3
        '
        'MskcdSiafi
        '
        Me.MskcdSiafi.Alignment = SUControls.SUMaskAlignment.Right
        Me.MskcdSiafi.Caption = "SIAFI:"
        Me.MskcdSiafi.ConsiderNullAsZero = False
        Me.MskcdSiafi.DataType = SUControls.SUMaskDataType.Integer
        Me.MskcdSiafi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskcdSiafi.KeyPreview = True
        Me.MskcdSiafi.Location = New System.Drawing.Point(122, 173)
        Me.MskcdSiafi.Mask = "######"
        Me.MskcdSiafi.Name = "MskcdSiafi"
        Me.MskcdSiafi.Scrollbars = SUControls.SUMaskScrollbars.Error
        Me.MskcdSiafi.Size = New System.Drawing.Size(89, 20)
        Me.MskcdSiafi.TabIndex = 5
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(26, 174)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(33, 13)
        Me.Label21.TabIndex = 27
        Me.Label21.Text = "Sigla:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(21, 145)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(38, 13)
        Me.Label20.TabIndex = 23
        Me.Label20.Text = "Nome:"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmMunicipio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(631, 198)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picSelecao)
        Me.Controls.Add(Me.cmdUltimoMunicipio)
        Me.Controls.Add(Me.cmdPrimeiroMunicipio)
        Me.Controls.Add(Me.cmdMunicipioAnterior)
        Me.Controls.Add(Me.cmdProximoMunicipio)
        Me.Controls.Add(Me.txtCdSgUF)
        Me.Controls.Add(Me.mskCdPais)
        Me.Controls.Add(Me.txtSgMunicipio)
        Me.Controls.Add(Me.MSkCdMunicipio)
        Me.Controls.Add(Me.txtNmMunicipio)
        Me.Controls.Add(Me.MskcdSiafi)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label20)
        Me.HelpContextID = 18000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(201, 422)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMunicipio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Município"
        CType(Me.picSelecao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picSelecao.ResumeLayout(False)
        Me.frmEmissao.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        CType(Me.txtIcdUF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        CType(Me.mskIcdPais, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmQuebra.ResumeLayout(False)
        CType(Me.txtCdSgUF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdPais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSgMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MSkCdMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskcdSiafi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents picSelecao As SUControls.SUPictureBox
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents frmEmissao As SUControls.SUFrame
    Public WithEvents optAlfa As SUControls.SUOptionButton
    Public WithEvents optCodigo As SUControls.SUOptionButton
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents txtIcdUF As SUControls.SUMask
    Public WithEvents chkTodasUF As SUControls.SUCheckBox
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents chkTodosPaises As SUControls.SUCheckBox
    Public WithEvents mskIcdPais As SUControls.SUMask
    Public WithEvents frmQuebra As SUControls.SUFrame
    Public WithEvents optQuebraPais As SUControls.SUOptionButton
    Public WithEvents optQuebraUF As SUControls.SUOptionButton
    Public WithEvents cmdUltimoMunicipio As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroMunicipio As SUControls.SUFocusButton
    Public WithEvents cmdMunicipioAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoMunicipio As SUControls.SUFocusButton
    Public WithEvents txtCdSgUF As SUControls.SUMask
    Public WithEvents mskCdPais As SUControls.SUMask
    Public WithEvents txtSgMunicipio As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents MSkCdMunicipio As SUControls.SUMask
    Public WithEvents txtNmMunicipio As SUControls.SUMask
    Public WithEvents MskcdSiafi As SUControls.SUMask
    Public WithEvents Label21 As SUControls.SULabel
    Public WithEvents Label20 As SUControls.SULabel
End Class
