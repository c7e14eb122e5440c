<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManutencaoVTSelecao
    Inherits frmBase

    ' Form substitui o Dispose para limpar a lista de componentes.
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

    ' Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    ' Pode ser modificado usando o Windows Form Designer. 
    ' Não o modifique usando o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManutencaoVTSelecao))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraOrdem = New SUControls.SUFrame
        Me.mskCdLinhaTransp = New SUControls.SUMask
        Me.txtCdLotacao = New SUControls.SUMask
        Me.mskCdEmpresaTransp = New SUControls.SUMask
        Me.frmMovimento = New SUControls.SUFrame
        Me.txtqtMensalInfo = New SUControls.SUMask
        Me.txtqtExtraInfo = New SUControls.SUMask
        Me.chkMensalInfo = New SUControls.SUCheckBox
        Me.chkExtraInfo = New SUControls.SUCheckBox
        Me.txtqtResEmpInfo = New SUControls.SUMask
        Me.chkResEmpInfo = New SUControls.SUCheckBox
        Me.txtqtEmpResInfo = New SUControls.SUMask
        Me.chkEmpResInfo = New SUControls.SUCheckBox
        Me.mskDtRefDesconto = New SUControls.SUMask
        Me.Label6_000 = New SUControls.SULabel
        Me.frmUsuario = New SUControls.SUFrame
        Me.chkExtra = New SUControls.SUCheckBox
        Me.chkMensal = New SUControls.SUCheckBox
        Me.txtQtExtra = New SUControls.SUMask
        Me.txtqtMensal = New SUControls.SUMask
        Me.txtqtResEmp = New SUControls.SUMask
        Me.chkResEmp = New SUControls.SUCheckBox
        Me.txtqtEmpRes = New SUControls.SUMask
        Me.chkEmpRes = New SUControls.SUCheckBox
        Me.chkUsuario = New SUControls.SUCheckBox
        Me.chkMovto = New SUControls.SUCheckBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblFuncionario = New SUControls.SULabel
        Me.fraOrdem.SuspendLayout()
        CType(Me.mskCdLinhaTransp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdLotacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdEmpresaTransp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmMovimento.SuspendLayout()
        CType(Me.txtqtMensalInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtqtExtraInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtqtResEmpInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtqtEmpResInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRefDesconto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmUsuario.SuspendLayout()
        CType(Me.txtQtExtra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtqtMensal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtqtResEmp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtqtEmpRes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraOrdem
        '
        Me.fraOrdem.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrdem.Controls.Add(Me.mskCdLinhaTransp)
        Me.fraOrdem.Controls.Add(Me.txtCdLotacao)
        Me.fraOrdem.Controls.Add(Me.mskCdEmpresaTransp)
        Me.fraOrdem.Controls.Add(Me.frmMovimento)
        Me.fraOrdem.Controls.Add(Me.frmUsuario)
        Me.fraOrdem.Controls.Add(Me.chkUsuario)
        Me.fraOrdem.Controls.Add(Me.chkMovto)
        Me.fraOrdem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrdem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrdem.Location = New System.Drawing.Point(5, 41)
        Me.fraOrdem.Name = "fraOrdem"
        Me.fraOrdem.Size = New System.Drawing.Size(605, 266)
        Me.fraOrdem.TabIndex = 0
        Me.fraOrdem.TabStop = False
        Me.fraOrdem.Text = "Manutenção na Tabela"
        '
        'mskCdLinhaTransp
        '
        Me.mskCdLinhaTransp.Caption = "Linha:"
        Me.mskCdLinhaTransp.ConsiderNullAsZero = False
        Me.mskCdLinhaTransp.DataType = SUControls.SUMaskDataType.SUNumeric
        Me.mskCdLinhaTransp.DescriptionLength = 33
        Me.mskCdLinhaTransp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdLinhaTransp.HelpButton = True
        Me.mskCdLinhaTransp.HelpContextID = 11233
        Me.mskCdLinhaTransp.KeyPreview = True
        Me.mskCdLinhaTransp.Location = New System.Drawing.Point(131, 232)
        Me.mskCdLinhaTransp.Mask = "##0"
        Me.mskCdLinhaTransp.Name = "mskCdLinhaTransp"
        Me.mskCdLinhaTransp.Scrollbars = SUControls.SUMaskScrollbars.SUDescricao
        Me.mskCdLinhaTransp.Size = New System.Drawing.Size(460, 20)
        Me.mskCdLinhaTransp.TabIndex = 22
        '
        'txtCdLotacao
        '
        Me.txtCdLotacao.Caption = "Lotação:"
        Me.txtCdLotacao.ConsiderNullAsZero = False
        Me.txtCdLotacao.DescriptionLength = 22
        Me.txtCdLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdLotacao.HelpButton = True
        Me.txtCdLotacao.HelpContextID = 11231
        Me.txtCdLotacao.KeyPreview = True
        Me.txtCdLotacao.Location = New System.Drawing.Point(119, 176)
        Me.txtCdLotacao.MaxLength = 47
        Me.txtCdLotacao.Name = "txtCdLotacao"
        Me.txtCdLotacao.Size = New System.Drawing.Size(472, 20)
        Me.txtCdLotacao.TabIndex = 19
        '
        'mskCdEmpresaTransp
        '
        Me.mskCdEmpresaTransp.Caption = "Empresa Transporte:"
        Me.mskCdEmpresaTransp.ConsiderNullAsZero = False
        Me.mskCdEmpresaTransp.DataType = SUControls.SUMaskDataType.SUNumeric
        Me.mskCdEmpresaTransp.DescriptionLength = 33
        Me.mskCdEmpresaTransp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEmpresaTransp.HelpButton = True
        Me.mskCdEmpresaTransp.HelpContextID = 11232
        Me.mskCdEmpresaTransp.KeyPreview = True
        Me.mskCdEmpresaTransp.Location = New System.Drawing.Point(63, 199)
        Me.mskCdEmpresaTransp.Mask = "##0"
        Me.mskCdEmpresaTransp.Name = "mskCdEmpresaTransp"
        Me.mskCdEmpresaTransp.Scrollbars = SUControls.SUMaskScrollbars.SUDescricao
        Me.mskCdEmpresaTransp.Size = New System.Drawing.Size(528, 20)
        Me.mskCdEmpresaTransp.TabIndex = 21
        '
        'frmMovimento
        '
        Me.frmMovimento.BackColor = System.Drawing.SystemColors.Control
        Me.frmMovimento.Controls.Add(Me.txtqtMensalInfo)
        Me.frmMovimento.Controls.Add(Me.txtqtExtraInfo)
        Me.frmMovimento.Controls.Add(Me.chkMensalInfo)
        Me.frmMovimento.Controls.Add(Me.chkExtraInfo)
        Me.frmMovimento.Controls.Add(Me.txtqtResEmpInfo)
        Me.frmMovimento.Controls.Add(Me.chkResEmpInfo)
        Me.frmMovimento.Controls.Add(Me.txtqtEmpResInfo)
        Me.frmMovimento.Controls.Add(Me.chkEmpResInfo)
        Me.frmMovimento.Controls.Add(Me.mskDtRefDesconto)
        Me.frmMovimento.Controls.Add(Me.Label6_000)
        Me.frmMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmMovimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmMovimento.Location = New System.Drawing.Point(364, 25)
        Me.frmMovimento.Name = "frmMovimento"
        Me.frmMovimento.Size = New System.Drawing.Size(228, 146)
        Me.frmMovimento.TabIndex = 10
        Me.frmMovimento.TabStop = False
        Me.frmMovimento.Text = "Quantidade Vales"
        '
        'txtqtMensalInfo
        '
        Me.txtqtMensalInfo.Alignment = SUControls.SUMaskAlignment.SURight
        Me.txtqtMensalInfo.ConsiderNullAsZero = False
        Me.txtqtMensalInfo.DataType = SUControls.SUMaskDataType.SUNumeric
        Me.txtqtMensalInfo.Enabled = False
        Me.txtqtMensalInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtqtMensalInfo.HelpContextID = 11223
        Me.txtqtMensalInfo.KeyPreview = True
        Me.txtqtMensalInfo.Location = New System.Drawing.Point(186, 43)
        Me.txtqtMensalInfo.Mask = "##0"
        Me.txtqtMensalInfo.Name = "txtqtMensalInfo"
        Me.txtqtMensalInfo.Scrollbars = SUControls.SUMaskScrollbars.SUDescricao
        Me.txtqtMensalInfo.Size = New System.Drawing.Size(34, 20)
        Me.txtqtMensalInfo.TabIndex = 12
        '
        'txtqtExtraInfo
        '
        Me.txtqtExtraInfo.Alignment = SUControls.SUMaskAlignment.SURight
        Me.txtqtExtraInfo.ConsiderNullAsZero = False
        Me.txtqtExtraInfo.DataType = SUControls.SUMaskDataType.SUNumeric
        Me.txtqtExtraInfo.Enabled = False
        Me.txtqtExtraInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtqtExtraInfo.HelpContextID = 11223
        Me.txtqtExtraInfo.KeyPreview = True
        Me.txtqtExtraInfo.Location = New System.Drawing.Point(186, 65)
        Me.txtqtExtraInfo.Mask = "##0"
        Me.txtqtExtraInfo.Name = "txtqtExtraInfo"
        Me.txtqtExtraInfo.Scrollbars = SUControls.SUMaskScrollbars.SUDescricao
        Me.txtqtExtraInfo.Size = New System.Drawing.Size(34, 20)
        Me.txtqtExtraInfo.TabIndex = 14
        '
        'chkMensalInfo
        '
        Me.chkMensalInfo.BackColor = System.Drawing.SystemColors.Control
        Me.chkMensalInfo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMensalInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMensalInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMensalInfo.HelpContextID = 112290
        Me.chkMensalInfo.Location = New System.Drawing.Point(68, 45)
        Me.chkMensalInfo.Name = "chkMensalInfo"
        Me.chkMensalInfo.Size = New System.Drawing.Size(113, 17)
        Me.chkMensalInfo.TabIndex = 11
        Me.chkMensalInfo.Text = "M&ensal Informada:"
        Me.chkMensalInfo.UseVisualStyleBackColor = False
        '
        'chkExtraInfo
        '
        Me.chkExtraInfo.BackColor = System.Drawing.SystemColors.Control
        Me.chkExtraInfo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkExtraInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExtraInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExtraInfo.HelpContextID = 112290
        Me.chkExtraInfo.Location = New System.Drawing.Point(78, 67)
        Me.chkExtraInfo.Name = "chkExtraInfo"
        Me.chkExtraInfo.Size = New System.Drawing.Size(103, 17)
        Me.chkExtraInfo.TabIndex = 13
        Me.chkExtraInfo.Text = "E&xtra Informada:"
        Me.chkExtraInfo.UseVisualStyleBackColor = False
        '
        'txtqtResEmpInfo
        '
        Me.txtqtResEmpInfo.Alignment = SUControls.SUMaskAlignment.SURight
        Me.txtqtResEmpInfo.ConsiderNullAsZero = False
        Me.txtqtResEmpInfo.DataType = SUControls.SUMaskDataType.SUNumeric
        Me.txtqtResEmpInfo.Enabled = False
        Me.txtqtResEmpInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtqtResEmpInfo.HelpContextID = 11223
        Me.txtqtResEmpInfo.KeyPreview = True
        Me.txtqtResEmpInfo.Location = New System.Drawing.Point(186, 94)
        Me.txtqtResEmpInfo.Mask = "##0"
        Me.txtqtResEmpInfo.Name = "txtqtResEmpInfo"
        Me.txtqtResEmpInfo.Scrollbars = SUControls.SUMaskScrollbars.SUDescricao
        Me.txtqtResEmpInfo.Size = New System.Drawing.Size(34, 20)
        Me.txtqtResEmpInfo.TabIndex = 16
        '
        'chkResEmpInfo
        '
        Me.chkResEmpInfo.BackColor = System.Drawing.SystemColors.Control
        Me.chkResEmpInfo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkResEmpInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkResEmpInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkResEmpInfo.HelpContextID = 112290
        Me.chkResEmpInfo.Location = New System.Drawing.Point(57, 96)
        Me.chkResEmpInfo.Name = "chkResEmpInfo"
        Me.chkResEmpInfo.Size = New System.Drawing.Size(124, 17)
        Me.chkResEmpInfo.TabIndex = 15
        Me.chkResEmpInfo.Text = "&Res/Emp Informada:"
        Me.chkResEmpInfo.UseVisualStyleBackColor = False
        '
        'txtqtEmpResInfo
        '
        Me.txtqtEmpResInfo.Alignment = SUControls.SUMaskAlignment.SURight
        Me.txtqtEmpResInfo.ConsiderNullAsZero = False
        Me.txtqtEmpResInfo.DataType = SUControls.SUMaskDataType.SUNumeric
        Me.txtqtEmpResInfo.Enabled = False
        Me.txtqtEmpResInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtqtEmpResInfo.HelpContextID = 11223
        Me.txtqtEmpResInfo.KeyPreview = True
        Me.txtqtEmpResInfo.Location = New System.Drawing.Point(186, 116)
        Me.txtqtEmpResInfo.Mask = "##0"
        Me.txtqtEmpResInfo.Name = "txtqtEmpResInfo"
        Me.txtqtEmpResInfo.Scrollbars = SUControls.SUMaskScrollbars.SUDescricao
        Me.txtqtEmpResInfo.Size = New System.Drawing.Size(34, 20)
        Me.txtqtEmpResInfo.TabIndex = 18
        '
        'chkEmpResInfo
        '
        Me.chkEmpResInfo.BackColor = System.Drawing.SystemColors.Control
        Me.chkEmpResInfo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEmpResInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmpResInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEmpResInfo.HelpContextID = 112290
        Me.chkEmpResInfo.Location = New System.Drawing.Point(57, 116)
        Me.chkEmpResInfo.Name = "chkEmpResInfo"
        Me.chkEmpResInfo.Size = New System.Drawing.Size(124, 17)
        Me.chkEmpResInfo.TabIndex = 17
        Me.chkEmpResInfo.Text = "E&mp/Res Informada:"
        Me.chkEmpResInfo.UseVisualStyleBackColor = False
        '
        'mskDtRefDesconto
        '
        Me.mskDtRefDesconto.ConsiderNullAsZero = False
        Me.mskDtRefDesconto.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskDtRefDesconto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRefDesconto.HelpContextID = 11285
        Me.mskDtRefDesconto.KeyPreview = True
        Me.mskDtRefDesconto.Location = New System.Drawing.Point(172, 20)
        Me.mskDtRefDesconto.Mask = "MM/YYYY"
        Me.mskDtRefDesconto.Name = "mskDtRefDesconto"
        Me.mskDtRefDesconto.Required = True
        Me.mskDtRefDesconto.Scrollbars = SUControls.SUMaskScrollbars.SUDescricao
        Me.mskDtRefDesconto.Size = New System.Drawing.Size(48, 20)
        Me.mskDtRefDesconto.TabIndex = 10
        '
        'Label6_000
        '
        Me.Label6_000.AutoSize = True
        Me.Label6_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label6_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbdTransparent
        Me.Label6_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6_000.Location = New System.Drawing.Point(66, 24)
        Me.Label6_000.Name = "Label6_000"
        Me.Label6_000.Size = New System.Drawing.Size(96, 13)
        Me.Label6_000.TabIndex = 23
        Me.Label6_000.Text = "Dt. Ref. Desconto:"
        Me.Label6_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmUsuario
        '
        Me.frmUsuario.BackColor = System.Drawing.SystemColors.Control
        Me.frmUsuario.Controls.Add(Me.chkExtra)
        Me.frmUsuario.Controls.Add(Me.chkMensal)
        Me.frmUsuario.Controls.Add(Me.txtQtExtra)
        Me.frmUsuario.Controls.Add(Me.txtqtMensal)
        Me.frmUsuario.Controls.Add(Me.txtqtResEmp)
        Me.frmUsuario.Controls.Add(Me.chkResEmp)
        Me.frmUsuario.Controls.Add(Me.txtqtEmpRes)
        Me.frmUsuario.Controls.Add(Me.chkEmpRes)
        Me.frmUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmUsuario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmUsuario.Location = New System.Drawing.Point(80, 25)
        Me.frmUsuario.Name = "frmUsuario"
        Me.frmUsuario.Size = New System.Drawing.Size(181, 146)
        Me.frmUsuario.TabIndex = 1
        Me.frmUsuario.TabStop = False
        Me.frmUsuario.Text = "Quantidade Vales"
        '
        'chkExtra
        '
        Me.chkExtra.BackColor = System.Drawing.SystemColors.Control
        Me.chkExtra.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExtra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExtra.HelpContextID = 112290
        Me.chkExtra.Location = New System.Drawing.Point(78, 66)
        Me.chkExtra.Name = "chkExtra"
        Me.chkExtra.Size = New System.Drawing.Size(53, 17)
        Me.chkExtra.TabIndex = 3
        Me.chkExtra.Text = "E&xtra:"
        Me.chkExtra.UseVisualStyleBackColor = False
        '
        'chkMensal
        '
        Me.chkMensal.BackColor = System.Drawing.SystemColors.Control
        Me.chkMensal.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMensal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMensal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMensal.HelpContextID = 112290
        Me.chkMensal.Location = New System.Drawing.Point(68, 44)
        Me.chkMensal.Name = "chkMensal"
        Me.chkMensal.Size = New System.Drawing.Size(63, 17)
        Me.chkMensal.TabIndex = 1
        Me.chkMensal.Text = "M&ensal:"
        Me.chkMensal.UseVisualStyleBackColor = False
        '
        'txtQtExtra
        '
        Me.txtQtExtra.Alignment = SUControls.SUMaskAlignment.SURight
        Me.txtQtExtra.ConsiderNullAsZero = False
        Me.txtQtExtra.DataType = SUControls.SUMaskDataType.SUNumeric
        Me.txtQtExtra.Enabled = False
        Me.txtQtExtra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtQtExtra.HelpContextID = 11223
        Me.txtQtExtra.KeyPreview = True
        Me.txtQtExtra.Location = New System.Drawing.Point(137, 65)
        Me.txtQtExtra.Mask = "##0"
        Me.txtQtExtra.Name = "txtQtExtra"
        Me.txtQtExtra.Scrollbars = SUControls.SUMaskScrollbars.SUDescricao
        Me.txtQtExtra.Size = New System.Drawing.Size(34, 20)
        Me.txtQtExtra.TabIndex = 4
        '
        'txtqtMensal
        '
        Me.txtqtMensal.Alignment = SUControls.SUMaskAlignment.SURight
        Me.txtqtMensal.ConsiderNullAsZero = False
        Me.txtqtMensal.DataType = SUControls.SUMaskDataType.SUNumeric
        Me.txtqtMensal.Enabled = False
        Me.txtqtMensal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtqtMensal.HelpContextID = 11223
        Me.txtqtMensal.KeyPreview = True
        Me.txtqtMensal.Location = New System.Drawing.Point(137, 43)
        Me.txtqtMensal.Mask = "##0"
        Me.txtqtMensal.Name = "txtqtMensal"
        Me.txtqtMensal.Scrollbars = SUControls.SUMaskScrollbars.SUDescricao
        Me.txtqtMensal.Size = New System.Drawing.Size(34, 20)
        Me.txtqtMensal.TabIndex = 2
        '
        'txtqtResEmp
        '
        Me.txtqtResEmp.Alignment = SUControls.SUMaskAlignment.SURight
        Me.txtqtResEmp.ConsiderNullAsZero = False
        Me.txtqtResEmp.DataType = SUControls.SUMaskDataType.SUNumeric
        Me.txtqtResEmp.Enabled = False
        Me.txtqtResEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtqtResEmp.HelpContextID = 11223
        Me.txtqtResEmp.KeyPreview = True
        Me.txtqtResEmp.Location = New System.Drawing.Point(137, 94)
        Me.txtqtResEmp.Mask = "##0"
        Me.txtqtResEmp.Name = "txtqtResEmp"
        Me.txtqtResEmp.Scrollbars = SUControls.SUMaskScrollbars.SUDescricao
        Me.txtqtResEmp.Size = New System.Drawing.Size(34, 20)
        Me.txtqtResEmp.TabIndex = 6
        '
        'chkResEmp
        '
        Me.chkResEmp.BackColor = System.Drawing.SystemColors.Control
        Me.chkResEmp.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkResEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkResEmp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkResEmp.HelpContextID = 112290
        Me.chkResEmp.Location = New System.Drawing.Point(57, 95)
        Me.chkResEmp.Name = "chkResEmp"
        Me.chkResEmp.Size = New System.Drawing.Size(74, 17)
        Me.chkResEmp.TabIndex = 5
        Me.chkResEmp.Text = "&Res/Emp:"
        Me.chkResEmp.UseVisualStyleBackColor = False
        '
        'txtqtEmpRes
        '
        Me.txtqtEmpRes.Alignment = SUControls.SUMaskAlignment.SURight
        Me.txtqtEmpRes.ConsiderNullAsZero = False
        Me.txtqtEmpRes.DataType = SUControls.SUMaskDataType.SUNumeric
        Me.txtqtEmpRes.Enabled = False
        Me.txtqtEmpRes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtqtEmpRes.HelpContextID = 11223
        Me.txtqtEmpRes.KeyPreview = True
        Me.txtqtEmpRes.Location = New System.Drawing.Point(137, 116)
        Me.txtqtEmpRes.Mask = "##0"
        Me.txtqtEmpRes.Name = "txtqtEmpRes"
        Me.txtqtEmpRes.Scrollbars = SUControls.SUMaskScrollbars.SUDescricao
        Me.txtqtEmpRes.Size = New System.Drawing.Size(34, 20)
        Me.txtqtEmpRes.TabIndex = 8
        '
        'chkEmpRes
        '
        Me.chkEmpRes.BackColor = System.Drawing.SystemColors.Control
        Me.chkEmpRes.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEmpRes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmpRes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEmpRes.HelpContextID = 112290
        Me.chkEmpRes.Location = New System.Drawing.Point(57, 117)
        Me.chkEmpRes.Name = "chkEmpRes"
        Me.chkEmpRes.Size = New System.Drawing.Size(74, 17)
        Me.chkEmpRes.TabIndex = 7
        Me.chkEmpRes.Text = "E&mp/Res:"
        Me.chkEmpRes.UseVisualStyleBackColor = False
        '
        'chkUsuario
        '
        Me.chkUsuario.AutoSize = True
        Me.chkUsuario.BackColor = System.Drawing.SystemColors.Control
        Me.chkUsuario.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUsuario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUsuario.HelpContextID = 112290
        Me.chkUsuario.Location = New System.Drawing.Point(12, 30)
        Me.chkUsuario.Name = "chkUsuario"
        Me.chkUsuario.Size = New System.Drawing.Size(65, 17)
        Me.chkUsuario.TabIndex = 0
        Me.chkUsuario.Text = "&Usuário:"
        Me.chkUsuario.UseVisualStyleBackColor = False
        '
        'chkMovto
        '
        Me.chkMovto.AutoSize = True
        Me.chkMovto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkMovto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMovto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMovto.HelpContextID = 112290
        Me.chkMovto.Location = New System.Drawing.Point(280, 30)
        Me.chkMovto.Name = "chkMovto"
        Me.chkMovto.Size = New System.Drawing.Size(81, 17)
        Me.chkMovto.TabIndex = 9
        Me.chkMovto.Text = "&Movimento:"
        Me.chkMovto.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton1.Visible = False
        SuButtonBarButton2.AccessKey = "A"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Atualiza"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(617, 39)
        Me.sbbButtonBar.TabIndex = 28
        '
        'lblFuncionario
        '
        Me.lblFuncionario.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbdStatic
        Me.lblFuncionario.Location = New System.Drawing.Point(112, 312)
        Me.lblFuncionario.Name = "lblFuncionario"
        Me.lblFuncionario.Size = New System.Drawing.Size(407, 23)
        Me.lblFuncionario.TabIndex = 31
        Me.lblFuncionario.Text = "Inicializando"
        Me.lblFuncionario.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblFuncionario.Visible = False
        '
        'frmManutencaoVTSelecao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(617, 343)
        Me.Controls.Add(Me.lblFuncionario)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraOrdem)
        Me.HelpContextID = 11290
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(76, 27)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmManutencaoVTSelecao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Movimento Selecionado(Manutenção Quantidade Vales)"
        Me.fraOrdem.ResumeLayout(False)
        Me.fraOrdem.PerformLayout()
        CType(Me.mskCdLinhaTransp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdLotacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdEmpresaTransp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmMovimento.ResumeLayout(False)
        Me.frmMovimento.PerformLayout()
        CType(Me.txtqtMensalInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtqtExtraInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtqtResEmpInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtqtEmpResInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRefDesconto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmUsuario.ResumeLayout(False)
        CType(Me.txtQtExtra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtqtMensal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtqtResEmp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtqtEmpRes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraOrdem As SUControls.SUFrame
    Public WithEvents mskCdLinhaTransp As SUControls.SUMask
    Public WithEvents txtCdLotacao As SUControls.SUMask
    Public WithEvents mskCdEmpresaTransp As SUControls.SUMask
    Public WithEvents frmMovimento As SUControls.SUFrame
    Public WithEvents txtqtMensalInfo As SUControls.SUMask
    Public WithEvents txtqtExtraInfo As SUControls.SUMask
    Public WithEvents chkMensalInfo As SUControls.SUCheckBox
    Public WithEvents chkExtraInfo As SUControls.SUCheckBox
    Public WithEvents txtqtResEmpInfo As SUControls.SUMask
    Public WithEvents chkResEmpInfo As SUControls.SUCheckBox
    Public WithEvents txtqtEmpResInfo As SUControls.SUMask
    Public WithEvents chkEmpResInfo As SUControls.SUCheckBox
    Public WithEvents mskDtRefDesconto As SUControls.SUMask
    Public WithEvents Label6_000 As SUControls.SULabel
    Public WithEvents frmUsuario As SUControls.SUFrame
    Public WithEvents chkExtra As SUControls.SUCheckBox
    Public WithEvents chkMensal As SUControls.SUCheckBox
    Public WithEvents txtQtExtra As SUControls.SUMask
    Public WithEvents txtqtMensal As SUControls.SUMask
    Public WithEvents txtqtResEmp As SUControls.SUMask
    Public WithEvents chkResEmp As SUControls.SUCheckBox
    Public WithEvents txtqtEmpRes As SUControls.SUMask
    Public WithEvents chkEmpRes As SUControls.SUCheckBox
    Public WithEvents chkUsuario As SUControls.SUCheckBox
    Public WithEvents chkMovto As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents lblFuncionario As SUControls.SULabel

End Class
