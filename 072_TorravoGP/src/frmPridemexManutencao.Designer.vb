<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPridemexManutencao
    Inherits frmBase

    'Component overrides dispose to clean up the component list.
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

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskDtRescisao = New SUControls.SUMask()
        Me.mskDtAdmissao = New SUControls.SUMask()
        Me.MskDtNumerica = New SUControls.SUMask()
        Me.Frame3D1_000 = New SUControls.SUFrame()
        Me.mskDtIniPrevPropria = New SUControls.SUMask()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblLocal = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.lblFilial = New SUControls.SULabel()
        Me.Label3_000 = New SUControls.SULabel()
        Me.lblLota = New SUControls.SULabel()
        Me.Label1_003 = New SUControls.SULabel()
        CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1_000.SuspendLayout()
        CType(Me.mskDtIniPrevPropria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskDtRescisao
        '
        Me.mskDtRescisao.Caption = "Data Rescisão:"
        Me.mskDtRescisao.ConsiderNullAsZero = False
        Me.mskDtRescisao.DataType = SUControls.SUMaskDataType.supData
        Me.mskDtRescisao.Enabled = False
        Me.mskDtRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRescisao.HelpContextID = 127150
        Me.mskDtRescisao.KeyPreview = True
        Me.mskDtRescisao.Location = New System.Drawing.Point(465, 89)
        Me.mskDtRescisao.Mask = "DD/MM/YYYY"
        Me.mskDtRescisao.Name = "mskDtRescisao"
        Me.mskDtRescisao.Scrollbars = SUControls.SUMaskScrollbars.supVertical
        Me.mskDtRescisao.Size = New System.Drawing.Size(165, 20)
        Me.mskDtRescisao.TabIndex = 4
        Me.mskDtRescisao.TabStop = False
        '
        'mskDtAdmissao
        '
        Me.mskDtAdmissao.ConsiderNullAsZero = False
        Me.mskDtAdmissao.DataType = SUControls.SUMaskDataType.supData
        Me.mskDtAdmissao.Enabled = False
        Me.mskDtAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAdmissao.HelpContextID = 127150
        Me.mskDtAdmissao.KeyPreview = True
        Me.mskDtAdmissao.Location = New System.Drawing.Point(549, 65)
        Me.mskDtAdmissao.Mask = "DD/MM/YYYY"
        Me.mskDtAdmissao.Name = "mskDtAdmissao"
        Me.mskDtAdmissao.Scrollbars = SUControls.SUMaskScrollbars.supVertical
        Me.mskDtAdmissao.Size = New System.Drawing.Size(81, 20)
        Me.mskDtAdmissao.TabIndex = 5
        Me.mskDtAdmissao.TabStop = False
        '
        'MskDtNumerica
        '
        Me.MskDtNumerica.ConsiderNullAsZero = False
        Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.supData
        Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtNumerica.HelpContextID = 127150
        Me.MskDtNumerica.KeyPreview = True
        Me.MskDtNumerica.Location = New System.Drawing.Point(545, 136)
        Me.MskDtNumerica.Mask = "DD/MM/YYYY"
        Me.MskDtNumerica.Name = "MskDtNumerica"
        Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.supVertical
        Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
        Me.MskDtNumerica.TabIndex = 6
        Me.MskDtNumerica.Visible = False
        '
        'Frame3D1_000
        '
        Me.Frame3D1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_000.Controls.Add(Me.mskDtIniPrevPropria)
        Me.Frame3D1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_000.Location = New System.Drawing.Point(25, 156)
        Me.Frame3D1_000.Name = "Frame3D1_000"
        Me.Frame3D1_000.Size = New System.Drawing.Size(581, 71)
        Me.Frame3D1_000.TabIndex = 3
        Me.Frame3D1_000.TabStop = False
        Me.Frame3D1_000.Text = "Dados PRIDEMEX"
        '
        'mskDtIniPrevPropria
        '
        Me.mskDtIniPrevPropria.Caption = "Data Início Previdência Própria:"
        Me.mskDtIniPrevPropria.ConsiderNullAsZero = False
        Me.mskDtIniPrevPropria.DataType = SUControls.SUMaskDataType.supData
        Me.mskDtIniPrevPropria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtIniPrevPropria.HelpContextID = 143011
        Me.mskDtIniPrevPropria.KeyPreview = True
        Me.mskDtIniPrevPropria.Location = New System.Drawing.Point(152, 32)
        Me.mskDtIniPrevPropria.Mask = "DD/MM/YYYY"
        Me.mskDtIniPrevPropria.Name = "mskDtIniPrevPropria"
        Me.mskDtIniPrevPropria.Scrollbars = SUControls.SUMaskScrollbars.supVertical
        Me.mskDtIniPrevPropria.Size = New System.Drawing.Size(245, 20)
        Me.mskDtIniPrevPropria.TabIndex = 3
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.supNumeric
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpContextID = 217030
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(204, 64)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.supVertical
        Me.mskSqContrato.Size = New System.Drawing.Size(76, 20)
        Me.mskSqContrato.TabIndex = 2
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 217010
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(51, 41)
        Me.txtNmFuncionario.MaxLength = 30
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(456, 20)
        Me.txtNmFuncionario.TabIndex = 0
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 217020
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(43, 64)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(632, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'lblLocal
        '
        Me.lblLocal.BackColor = System.Drawing.SystemColors.Control
        Me.lblLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLocal.Location = New System.Drawing.Point(99, 106)
        Me.lblLocal.Name = "lblLocal"
        Me.lblLocal.Size = New System.Drawing.Size(357, 15)
        Me.lblLocal.TabIndex = 15
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(29, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 17)
        Me.Label5.TabIndex = 22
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
        Me.lblFilial.TabIndex = 23
        '
        'Label3_000
        '
        Me.Label3_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label3_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_000.Location = New System.Drawing.Point(41, 126)
        Me.Label3_000.Name = "Label3_000"
        Me.Label3_000.Size = New System.Drawing.Size(55, 17)
        Me.Label3_000.TabIndex = 24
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
        Me.lblLota.TabIndex = 16
        '
        'Label1_003
        '
        Me.Label1_003.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_003.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_003.Location = New System.Drawing.Point(462, 66)
        Me.Label1_003.Name = "Label1_003"
        Me.Label1_003.Size = New System.Drawing.Size(85, 17)
        Me.Label1_003.TabIndex = 21
        Me.Label1_003.Text = "Data Admissão:"
        Me.Label1_003.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmPridemexManutencao
        '
        Me.AutoRedraw = True
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(632, 234)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDtRescisao)
        Me.Controls.Add(Me.mskDtAdmissao)
        Me.Controls.Add(Me.MskDtNumerica)
        Me.Controls.Add(Me.Frame3D1_000)
        Me.Controls.Add(Me.mskSqContrato)
        Me.Controls.Add(Me.txtNmFuncionario)
        Me.Controls.Add(Me.txtCdMatricula)
        Me.Controls.Add(Me.lblLocal)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblFilial)
        Me.Controls.Add(Me.Label3_000)
        Me.Controls.Add(Me.lblLota)
        Me.Controls.Add(Me.Label1_003)
        Me.HelpContextID = 217000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(42, 210)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPridemexManutencao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Manutenção Cadastral"
        CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1_000.ResumeLayout(False)
        CType(Me.mskDtIniPrevPropria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public Frame3D1 As VBLibrary.VB6ControlArray(Of SUControls.SUFrame)
    Public Label3 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public Label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public LabelMatricula As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public LabelPessoa As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents mskDtRescisao As SUControls.SUMask
    Public WithEvents mskDtAdmissao As SUControls.SUMask
    Public WithEvents MskDtNumerica As SUControls.SUMask
    Public WithEvents Frame3D1_000 As SUControls.SUFrame
    Public WithEvents mskDtIniPrevPropria As SUControls.SUMask
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblLocal As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents lblFilial As SUControls.SULabel
    Public WithEvents Label3_000 As SUControls.SULabel
    Public WithEvents lblLota As SUControls.SULabel
    Public WithEvents Label1_003 As SUControls.SULabel

End Class
