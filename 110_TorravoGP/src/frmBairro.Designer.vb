<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBairro
    Inherits frmBase

    'Descrição: Sobrescreve o método Dispose para limpar a lista de componentes.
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

    'Necessária para o Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBairro))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picSelecao = New SUControls.SUPictureBox()
        Me.frmMunicipio = New SUControls.SUFrame()
        Me.chkTodos = New SUControls.SUCheckBox()
        Me.mskIcdMunicipio = New SUControls.SUMask()
        Me.frmPaisUF = New SUControls.SUFrame()
        Me.txtIcdUF = New SUControls.SUMask()
        Me.mskIcdPais = New SUControls.SUMask()
        Me.frmEmissao = New SUControls.SUFrame()
        Me.optCodigo = New SUControls.SUOptionButton()
        Me.optAlfa = New SUControls.SUOptionButton()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.cmdOK = New SUControls.SUCommandButton()
        Me.cmdUltimoBairro = New SUControls.SUFocusButton()
        Me.cmdPrimeiroBairro = New SUControls.SUFocusButton()
        Me.cmdBairroAnterior = New SUControls.SUFocusButton()
        Me.cmdProximoBairro = New SUControls.SUFocusButton()
        Me.mskCdPais = New SUControls.SUMask()
        Me.txtCdSgUF = New SUControls.SUMask()
        Me.MskCdBairro = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.MSkCdMunicipio = New SUControls.SUMask()
        Me.TxtNmBairro = New SUControls.SUMask()
        CType(Me.picSelecao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picSelecao.SuspendLayout()
        Me.frmMunicipio.SuspendLayout()
        CType(Me.mskIcdMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmPaisUF.SuspendLayout()
        CType(Me.txtIcdUF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskIcdPais, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmEmissao.SuspendLayout()
        CType(Me.mskCdPais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdSgUF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.MSkCdMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtNmBairro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picSelecao
        '
        Me.picSelecao.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.picSelecao.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picSelecao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picSelecao.Location = New System.Drawing.Point(10, 217)
        Me.picSelecao.Name = "picSelecao"
        Me.picSelecao.Size = New System.Drawing.Size(513, 157)
        Me.picSelecao.TabIndex = 10
        '
        'frmMunicipio
        '
        Me.frmMunicipio.BackColor = System.Drawing.SystemColors.Control
        Me.frmMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmMunicipio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmMunicipio.Location = New System.Drawing.Point(8, 75)
        Me.frmMunicipio.Name = "frmMunicipio"
        Me.frmMunicipio.Size = New System.Drawing.Size(353, 69)
        Me.frmMunicipio.TabIndex = 14
        Me.frmMunicipio.Text = "Município"
        '
        'chkTodos
        '
        Me.chkTodos.BackColor = System.Drawing.SystemColors.Control
        Me.chkTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTodos.HelpContextID = 12035
        Me.chkTodos.Location = New System.Drawing.Point(52, 20)
        Me.chkTodos.Name = "chkTodos"
        Me.chkTodos.Size = New System.Drawing.Size(75, 18)
        Me.chkTodos.TabIndex = 15
        Me.chkTodos.Text = "Todos"
        '
        'mskIcdMunicipio
        '
        Me.mskIcdMunicipio.Caption = "Código:"
        Me.mskIcdMunicipio.ConsiderNullAsZero = False
        Me.mskIcdMunicipio.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskIcdMunicipio.DescriptionLength = 20
        Me.mskIcdMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskIcdMunicipio.HelpButton = True
        Me.mskIcdMunicipio.HelpContextID = 12036
        Me.mskIcdMunicipio.Location = New System.Drawing.Point(8, 44)
        Me.mskIcdMunicipio.Mask = "#####"
        Me.mskIcdMunicipio.Name = "mskIcdMunicipio"
        Me.mskIcdMunicipio.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskIcdMunicipio.Size = New System.Drawing.Size(333, 19)
        Me.mskIcdMunicipio.TabIndex = 16
        Me.mskIcdMunicipio.Text = ""
        '
        'frmPaisUF
        '
        Me.frmPaisUF.BackColor = System.Drawing.SystemColors.Control
        Me.frmPaisUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmPaisUF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmPaisUF.Location = New System.Drawing.Point(8, 3)
        Me.frmPaisUF.Name = "frmPaisUF"
        Me.frmPaisUF.Size = New System.Drawing.Size(353, 69)
        Me.frmPaisUF.TabIndex = 11
        Me.frmPaisUF.Text = "País e Unidade de Federação"
        '
        'txtIcdUF
        '
        Me.txtIcdUF.Caption = "UF:"
        Me.txtIcdUF.ConsiderNullAsZero = False
        Me.txtIcdUF.DescriptionLength = 21
        Me.txtIcdUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIcdUF.HelpButton = True
        Me.txtIcdUF.HelpContextID = 12034
        Me.txtIcdUF.Location = New System.Drawing.Point(16, 44)
        Me.txtIcdUF.MaxLength = 2
        Me.txtIcdUF.Name = "txtIcdUF"
        Me.txtIcdUF.Size = New System.Drawing.Size(325, 19)
        Me.txtIcdUF.TabIndex = 13
        Me.txtIcdUF.Text = ""
        '
        'mskIcdPais
        '
        Me.mskIcdPais.Caption = "País:"
        Me.mskIcdPais.ConsiderNullAsZero = False
        Me.mskIcdPais.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskIcdPais.DescriptionLength = 21
        Me.mskIcdPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskIcdPais.HelpButton = True
        Me.mskIcdPais.HelpContextID = 12033
        Me.mskIcdPais.Location = New System.Drawing.Point(8, 20)
        Me.mskIcdPais.Mask = "####"
        Me.mskIcdPais.Name = "mskIcdPais"
        Me.mskIcdPais.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskIcdPais.Size = New System.Drawing.Size(333, 19)
        Me.mskIcdPais.TabIndex = 12
        Me.mskIcdPais.Text = ""
        '
        'frmEmissao
        '
        Me.frmEmissao.BackColor = System.Drawing.SystemColors.Control
        Me.frmEmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmEmissao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmEmissao.Location = New System.Drawing.Point(376, 3)
        Me.frmEmissao.Name = "frmEmissao"
        Me.frmEmissao.Size = New System.Drawing.Size(125, 69)
        Me.frmEmissao.TabIndex = 17
        Me.frmEmissao.Text = "Ordem de Emissão"
        '
        'optCodigo
        '
        Me.optCodigo.BackColor = System.Drawing.SystemColors.Control
        Me.optCodigo.Caption = "Códi&go"
        Me.optCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCodigo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCodigo.HelpContextID = 12038
        Me.optCodigo.Location = New System.Drawing.Point(12, 40)
        Me.optCodigo.Name = "optCodigo"
        Me.optCodigo.Size = New System.Drawing.Size(71, 18)
        Me.optCodigo.TabIndex = 19
        Me.optCodigo.TabStop = True
        '
        'optAlfa
        '
        Me.optAlfa.BackColor = System.Drawing.SystemColors.Control
        Me.optAlfa.Caption = "Alfa&bética "
        Me.optAlfa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAlfa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAlfa.HelpContextID = 12037
        Me.optAlfa.Location = New System.Drawing.Point(12, 20)
        Me.optAlfa.Name = "optAlfa"
        Me.optAlfa.Size = New System.Drawing.Size(83, 18)
        Me.optAlfa.TabIndex = 18
        Me.optAlfa.TabStop = True
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.HelpContextID = 12039
        Me.cmdCancela.Location = New System.Drawing.Point(396, 116)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(89, 29)
        Me.cmdCancela.TabIndex = 20
        Me.cmdCancela.Text = "&Cancela"
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.HelpContextID = 12039
        Me.cmdOK.Location = New System.Drawing.Point(396, 80)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(89, 29)
        Me.cmdOK.TabIndex = 21
        Me.cmdOK.Text = "&OK"
        '
        'cmdUltimoBairro
        '
        Me.cmdUltimoBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoBairro.HelpContextID = 6
        Me.cmdUltimoBairro.Location = New System.Drawing.Point(191, 139)
        Me.cmdUltimoBairro.Name = "cmdUltimoBairro"
        Me.cmdUltimoBairro.Picture = CType(resources.GetObject("cmdUltimoBairro.Picture"), System.Drawing.Image)
        Me.cmdUltimoBairro.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoBairro.TabIndex = 8
        Me.cmdUltimoBairro.TabStop = False
        '
        'cmdPrimeiroBairro
        '
        Me.cmdPrimeiroBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroBairro.HelpContextID = 3
        Me.cmdPrimeiroBairro.Location = New System.Drawing.Point(144, 139)
        Me.cmdPrimeiroBairro.Name = "cmdPrimeiroBairro"
        Me.cmdPrimeiroBairro.Picture = CType(resources.GetObject("cmdPrimeiroBairro.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroBairro.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroBairro.TabIndex = 6
        Me.cmdPrimeiroBairro.TabStop = False
        '
        'cmdBairroAnterior
        '
        Me.cmdBairroAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBairroAnterior.HelpContextID = 4
        Me.cmdBairroAnterior.Location = New System.Drawing.Point(160, 139)
        Me.cmdBairroAnterior.Name = "cmdBairroAnterior"
        Me.cmdBairroAnterior.Picture = CType(resources.GetObject("cmdBairroAnterior.Picture"), System.Drawing.Image)
        Me.cmdBairroAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdBairroAnterior.TabIndex = 5
        Me.cmdBairroAnterior.TabStop = False
        '
        'cmdProximoBairro
        '
        Me.cmdProximoBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoBairro.HelpContextID = 5
        Me.cmdProximoBairro.Location = New System.Drawing.Point(174, 139)
        Me.cmdProximoBairro.Name = "cmdProximoBairro"
        Me.cmdProximoBairro.Picture = CType(resources.GetObject("cmdProximoBairro.Picture"), System.Drawing.Image)
        Me.cmdProximoBairro.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoBairro.TabIndex = 7
        Me.cmdProximoBairro.TabStop = False
        '
        'mskCdPais
        '
        Me.mskCdPais.Alignment = SUControls.SUMaskAlignment.Vertical
        Me.mskCdPais.Caption = "País:"
        Me.mskCdPais.ConsiderNullAsZero = False
        Me.mskCdPais.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdPais.DescriptionLength = 30
        Me.mskCdPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdPais.HelpButton = True
        Me.mskCdPais.HelpContextID = 12000
        Me.mskCdPais.Location = New System.Drawing.Point(38, 49)
        Me.mskCdPais.Mask = "###0"
        Me.mskCdPais.Name = "mskCdPais"
        Me.mskCdPais.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdPais.Size = New System.Drawing.Size(435, 19)
        Me.mskCdPais.TabIndex = 1
        Me.mskCdPais.Text = ""
        '
        'txtCdSgUF
        '
        Me.txtCdSgUF.Caption = "UF:"
        Me.txtCdSgUF.ConsiderNullAsZero = False
        Me.txtCdSgUF.DescriptionLength = 30
        Me.txtCdSgUF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdSgUF.HelpButton = True
        Me.txtCdSgUF.HelpContextID = 12000
        Me.txtCdSgUF.Location = New System.Drawing.Point(46, 79)
        Me.txtCdSgUF.MaxLength = 2
        Me.txtCdSgUF.Name = "txtCdSgUF"
        Me.txtCdSgUF.Size = New System.Drawing.Size(427, 19)
        Me.txtCdSgUF.TabIndex = 2
        Me.txtCdSgUF.Text = ""
        '
        'MskCdBairro
        '
        Me.MskCdBairro.Alignment = SUControls.SUMaskAlignment.Vertical
        Me.MskCdBairro.Caption = "Código:"
        Me.MskCdBairro.ConsiderNullAsZero = False
        Me.MskCdBairro.DataType = SUControls.SUMaskDataType.Numeric
        Me.MskCdBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdBairro.HelpButton = True
        Me.MskCdBairro.HelpContextID = 12000
        Me.MskCdBairro.Location = New System.Drawing.Point(30, 139)
        Me.MskCdBairro.Mask = "####0"
        Me.MskCdBairro.Name = "MskCdBairro"
        Me.MskCdBairro.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskCdBairro.Size = New System.Drawing.Size(110, 19)
        Me.MskCdBairro.TabIndex = 4
        Me.MskCdBairro.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = True
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton3.Visible = True
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.[Default] = True
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B04"
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Limpa"
        SUButtonBarButton4.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(533, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'MSkCdMunicipio
        '
        Me.MSkCdMunicipio.Alignment = SUControls.SUMaskAlignment.Vertical
        Me.MSkCdMunicipio.Caption = "Município:"
        Me.MSkCdMunicipio.ConsiderNullAsZero = False
        Me.MSkCdMunicipio.DataType = SUControls.SUMaskDataType.Numeric
        Me.MSkCdMunicipio.DescriptionLength = 30
        Me.MSkCdMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MSkCdMunicipio.HelpButton = True
        Me.MSkCdMunicipio.HelpContextID = 12000
        Me.MSkCdMunicipio.Location = New System.Drawing.Point(14, 109)
        Me.MSkCdMunicipio.Mask = "####0"
        Me.MSkCdMunicipio.Name = "MSkCdMunicipio"
        Me.MSkCdMunicipio.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MSkCdMunicipio.Size = New System.Drawing.Size(459, 19)
        Me.MSkCdMunicipio.TabIndex = 3
        Me.MSkCdMunicipio.Text = ""
        '
        'TxtNmBairro
        '
        Me.TxtNmBairro.Caption = "Nome:"
        Me.TxtNmBairro.ConsiderNullAsZero = False
        Me.TxtNmBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNmBairro.HelpContextID = 12000
        Me.TxtNmBairro.Location = New System.Drawing.Point(34, 170)
        Me.TxtNmBairro.MaxLength = 30
        Me.TxtNmBairro.Name = "TxtNmBairro"
        Me.TxtNmBairro.Size = New System.Drawing.Size(407, 19)
        Me.TxtNmBairro.TabIndex = 9
        Me.TxtNmBairro.Text = ""
        '
        'frmBairro
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(533, 200)
        Me.HelpContextID = 12000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(312, 208)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmBairro"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Bairro"
        Me.Controls.Add(Me.picSelecao)
        Me.picSelecao.Controls.Add(Me.frmMunicipio)
        Me.frmMunicipio.Controls.Add(Me.chkTodos)
        Me.frmMunicipio.Controls.Add(Me.mskIcdMunicipio)
        Me.picSelecao.Controls.Add(Me.frmPaisUF)
        Me.frmPaisUF.Controls.Add(Me.txtIcdUF)
        Me.frmPaisUF.Controls.Add(Me.mskIcdPais)
        Me.picSelecao.Controls.Add(Me.frmEmissao)
        Me.frmEmissao.Controls.Add(Me.optCodigo)
        Me.frmEmissao.Controls.Add(Me.optAlfa)
        Me.picSelecao.Controls.Add(Me.cmdCancela)
        Me.picSelecao.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdUltimoBairro)
        Me.Controls.Add(Me.cmdPrimeiroBairro)
        Me.Controls.Add(Me.cmdBairroAnterior)
        Me.Controls.Add(Me.cmdProximoBairro)
        Me.Controls.Add(Me.mskCdPais)
        Me.Controls.Add(Me.txtCdSgUF)
        Me.Controls.Add(Me.MskCdBairro)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.MSkCdMunicipio)
        Me.Controls.Add(Me.TxtNmBairro)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.picSelecao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picSelecao.ResumeLayout(False)
        Me.frmMunicipio.ResumeLayout(False)
        CType(Me.mskIcdMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmPaisUF.ResumeLayout(False)
        CType(Me.txtIcdUF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskIcdPais, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmEmissao.ResumeLayout(False)
        CType(Me.mskCdPais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdSgUF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdBairro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.MSkCdMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtNmBairro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents picSelecao As SUControls.SUPictureBox
    Public WithEvents frmMunicipio As SUControls.SUFrame
    Public WithEvents chkTodos As SUControls.SUCheckBox
    Public WithEvents mskIcdMunicipio As SUControls.SUMask
    Public WithEvents frmPaisUF As SUControls.SUFrame
    Public WithEvents txtIcdUF As SUControls.SUMask
    Public WithEvents mskIcdPais As SUControls.SUMask
    Public WithEvents frmEmissao As SUControls.SUFrame
    Public WithEvents optCodigo As SUControls.SUOptionButton
    Public WithEvents optAlfa As SUControls.SUOptionButton
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents cmdUltimoBairro As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroBairro As SUControls.SUFocusButton
    Public WithEvents cmdBairroAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoBairro As SUControls.SUFocusButton
    Public WithEvents mskCdPais As SUControls.SUMask
    Public WithEvents txtCdSgUF As SUControls.SUMask
    Public WithEvents MskCdBairro As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents MSkCdMunicipio As SUControls.SUMask
    Public WithEvents TxtNmBairro As SUControls.SUMask

End Class
