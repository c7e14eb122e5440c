Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoAdmissao
    Inherits Torravo.GP.frmBase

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

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        ObjectIsInitializing = True

        InitializeComponent()

        ObjectIsInitializing = False

    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoAdmissao))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cboCdTpAdmissao_eSocial = New SUControls.SUComboBox
        Me.MskCdAdmissaoTCE = New SUControls.SUMask
        Me.txtCdmovimentacaofgts = New SUControls.SUMask
        Me.mskCdAdmissaoCaged = New SUControls.SUMask
        Me.mskCdAdmissaoRais = New SUControls.SUMask
        Me.cmdProximoAdmisRais = New SUControls.SUFocusButton
        Me.cmdAdmisRaisAnterior = New SUControls.SUFocusButton
        Me.cmdPrimeiroAdmisRais = New SUControls.SUFocusButton
        Me.cmdUltimoAdmisRais = New SUControls.SUFocusButton
        Me.MskcdAdmissao = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.txtdsAdmissao = New SUControls.SUMask
        Me.ocxMask1 = New SUControls.SUMask
        Me.Label1 = New SUControls.SULabel
        CType(Me.MskCdAdmissaoTCE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdmovimentacaofgts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdAdmissaoCaged, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdAdmissaoRais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskcdAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsAdmissao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ocxMask1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboCdTpAdmissao_eSocial
        '
        Me.cboCdTpAdmissao_eSocial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCdTpAdmissao_eSocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCdTpAdmissao_eSocial.Location = New System.Drawing.Point(216, 213)
        Me.cboCdTpAdmissao_eSocial.Name = "cboCdTpAdmissao_eSocial"
        Me.cboCdTpAdmissao_eSocial.Size = New System.Drawing.Size(380, 21)
        Me.cboCdTpAdmissao_eSocial.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboCdTpAdmissao_eSocial.TabIndex = 6
        '
        'MskCdAdmissaoTCE
        '
        Me.MskCdAdmissaoTCE.Alignment = SUControls.SUMaskAlignment.suRightJustify
        Me.MskCdAdmissaoTCE.Caption = "Código para Tribunal de Contas:"
        Me.MskCdAdmissaoTCE.ConsiderNullAsZero = False
        Me.MskCdAdmissaoTCE.DataType = SUControls.SUMaskDataType.suDTNumeric
        Me.MskCdAdmissaoTCE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdAdmissaoTCE.KeyPreview = True
        Me.MskCdAdmissaoTCE.Location = New System.Drawing.Point(57, 184)
        Me.MskCdAdmissaoTCE.Mask = "##"
        Me.MskCdAdmissaoTCE.Name = "MskCdAdmissaoTCE"
        Me.MskCdAdmissaoTCE.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.MskCdAdmissaoTCE.Size = New System.Drawing.Size(183, 20)
        Me.MskCdAdmissaoTCE.TabIndex = 5
        '
        'txtCdmovimentacaofgts
        '
        Me.txtCdmovimentacaofgts.Alignment = SUControls.SUMaskAlignment.suRightJustify
        Me.txtCdmovimentacaofgts.Caption = "Código para Movimentação do FGTS:"
        Me.txtCdmovimentacaofgts.ConsiderNullAsZero = False
        Me.txtCdmovimentacaofgts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdmovimentacaofgts.KeyPreview = True
        Me.txtCdmovimentacaofgts.Location = New System.Drawing.Point(29, 155)
        Me.txtCdmovimentacaofgts.MaxLength = 2
        Me.txtCdmovimentacaofgts.Name = "txtCdmovimentacaofgts"
        Me.txtCdmovimentacaofgts.Size = New System.Drawing.Size(210, 20)
        Me.txtCdmovimentacaofgts.StringCase = SUControls.SUMaskStringCase.suUpper
        Me.txtCdmovimentacaofgts.TabIndex = 4
        '
        'mskCdAdmissaoCaged
        '
        Me.mskCdAdmissaoCaged.Alignment = SUControls.SUMaskAlignment.suRightJustify
        Me.mskCdAdmissaoCaged.Caption = "Código para CAGED:"
        Me.mskCdAdmissaoCaged.ConsiderNullAsZero = False
        Me.mskCdAdmissaoCaged.DataType = SUControls.SUMaskDataType.suDTNumeric
        Me.mskCdAdmissaoCaged.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdAdmissaoCaged.KeyPreview = True
        Me.mskCdAdmissaoCaged.Location = New System.Drawing.Point(109, 125)
        Me.mskCdAdmissaoCaged.Mask = "##"
        Me.mskCdAdmissaoCaged.Name = "mskCdAdmissaoCaged"
        Me.mskCdAdmissaoCaged.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskCdAdmissaoCaged.Size = New System.Drawing.Size(130, 20)
        Me.mskCdAdmissaoCaged.TabIndex = 3
        '
        'mskCdAdmissaoRais
        '
        Me.mskCdAdmissaoRais.Alignment = SUControls.SUMaskAlignment.suRightJustify
        Me.mskCdAdmissaoRais.Caption = "Código para RAIS:"
        Me.mskCdAdmissaoRais.ConsiderNullAsZero = False
        Me.mskCdAdmissaoRais.DataType = SUControls.SUMaskDataType.suDTNumeric
        Me.mskCdAdmissaoRais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdAdmissaoRais.KeyPreview = True
        Me.mskCdAdmissaoRais.Location = New System.Drawing.Point(121, 97)
        Me.mskCdAdmissaoRais.Mask = "##"
        Me.mskCdAdmissaoRais.Name = "mskCdAdmissaoRais"
        Me.mskCdAdmissaoRais.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskCdAdmissaoRais.Size = New System.Drawing.Size(119, 20)
        Me.mskCdAdmissaoRais.TabIndex = 2
        '
        'cmdProximoAdmisRais
        '
        Me.cmdProximoAdmisRais.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoAdmisRais.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoAdmisRais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoAdmisRais.Image = CType(resources.GetObject("cmdProximoAdmisRais.Image"), System.Drawing.Image)
        Me.cmdProximoAdmisRais.Location = New System.Drawing.Point(292, 41)
        Me.cmdProximoAdmisRais.Name = "cmdProximoAdmisRais"
        Me.cmdProximoAdmisRais.Picture = CType(resources.GetObject("cmdProximoAdmisRais.Picture"), System.Drawing.Image)
        Me.cmdProximoAdmisRais.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoAdmisRais.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoAdmisRais.TabIndex = 11
        Me.cmdProximoAdmisRais.TabStop = False
        Me.cmdProximoAdmisRais.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoAdmisRais.UseVisualStyleBackColor = False
        '
        'cmdAdmisRaisAnterior
        '
        Me.cmdAdmisRaisAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAdmisRaisAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAdmisRaisAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdmisRaisAnterior.Image = CType(resources.GetObject("cmdAdmisRaisAnterior.Image"), System.Drawing.Image)
        Me.cmdAdmisRaisAnterior.Location = New System.Drawing.Point(276, 41)
        Me.cmdAdmisRaisAnterior.Name = "cmdAdmisRaisAnterior"
        Me.cmdAdmisRaisAnterior.Picture = CType(resources.GetObject("cmdAdmisRaisAnterior.Picture"), System.Drawing.Image)
        Me.cmdAdmisRaisAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdAdmisRaisAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAdmisRaisAnterior.TabIndex = 10
        Me.cmdAdmisRaisAnterior.TabStop = False
        Me.cmdAdmisRaisAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAdmisRaisAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroAdmisRais
        '
        Me.cmdPrimeiroAdmisRais.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroAdmisRais.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroAdmisRais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroAdmisRais.Image = CType(resources.GetObject("cmdPrimeiroAdmisRais.Image"), System.Drawing.Image)
        Me.cmdPrimeiroAdmisRais.Location = New System.Drawing.Point(260, 41)
        Me.cmdPrimeiroAdmisRais.Name = "cmdPrimeiroAdmisRais"
        Me.cmdPrimeiroAdmisRais.Picture = CType(resources.GetObject("cmdPrimeiroAdmisRais.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroAdmisRais.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroAdmisRais.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroAdmisRais.TabIndex = 9
        Me.cmdPrimeiroAdmisRais.TabStop = False
        Me.cmdPrimeiroAdmisRais.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroAdmisRais.UseVisualStyleBackColor = False
        '
        'cmdUltimoAdmisRais
        '
        Me.cmdUltimoAdmisRais.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoAdmisRais.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoAdmisRais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoAdmisRais.Image = CType(resources.GetObject("cmdUltimoAdmisRais.Image"), System.Drawing.Image)
        Me.cmdUltimoAdmisRais.Location = New System.Drawing.Point(308, 41)
        Me.cmdUltimoAdmisRais.Name = "cmdUltimoAdmisRais"
        Me.cmdUltimoAdmisRais.Picture = CType(resources.GetObject("cmdUltimoAdmisRais.Picture"), System.Drawing.Image)
        Me.cmdUltimoAdmisRais.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoAdmisRais.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoAdmisRais.TabIndex = 8
        Me.cmdUltimoAdmisRais.TabStop = False
        Me.cmdUltimoAdmisRais.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoAdmisRais.UseVisualStyleBackColor = False
        '
        'MskcdAdmissao
        '
        Me.MskcdAdmissao.Alignment = SUControls.SUMaskAlignment.suRightJustify
        Me.MskcdAdmissao.Caption = "Código:"
        Me.MskcdAdmissao.ConsiderNullAsZero = False
        Me.MskcdAdmissao.DataType = SUControls.SUMaskDataType.suDTNumeric
        Me.MskcdAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskcdAdmissao.HelpButton = True
        Me.MskcdAdmissao.KeyPreview = True
        Me.MskcdAdmissao.Location = New System.Drawing.Point(173, 41)
        Me.MskcdAdmissao.Mask = "##"
        Me.MskcdAdmissao.Name = "MskcdAdmissao"
        Me.MskcdAdmissao.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.MskcdAdmissao.Size = New System.Drawing.Size(86, 20)
        Me.MskcdAdmissao.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(606, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'txtdsAdmissao
        '
        Me.txtdsAdmissao.Caption = "Descrição:"
        Me.txtdsAdmissao.ConsiderNullAsZero = False
        Me.txtdsAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsAdmissao.KeyPreview = True
        Me.txtdsAdmissao.Location = New System.Drawing.Point(157, 68)
        Me.txtdsAdmissao.MaxLength = 30
        Me.txtdsAdmissao.Name = "txtdsAdmissao"
        Me.txtdsAdmissao.Size = New System.Drawing.Size(309, 20)
        Me.txtdsAdmissao.TabIndex = 1
        '
        'ocxMask1
        '
        Me.ocxMask1.Alignment = SUControls.SUMaskAlignment.suRightJustify
        Me.ocxMask1.Caption = "Código para CAGED:"
        Me.ocxMask1.ConsiderNullAsZero = False
        Me.ocxMask1.DataType = SUControls.SUMaskDataType.suDTNumeric
        Me.ocxMask1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxMask1.KeyPreview = True
        Me.ocxMask1.Location = New System.Drawing.Point(0, 0)
        Me.ocxMask1.Mask = "##"
        Me.ocxMask1.Name = "ocxMask1"
        Me.ocxMask1.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.ocxMask1.Size = New System.Drawing.Size(131, 20)
        Me.ocxMask1.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(0, 216)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(216, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Código do Tipo de Admissão para o eSocial:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTipoAdmissao
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(606, 250)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboCdTpAdmissao_eSocial)
        Me.Controls.Add(Me.MskCdAdmissaoTCE)
        Me.Controls.Add(Me.txtCdmovimentacaofgts)
        Me.Controls.Add(Me.mskCdAdmissaoCaged)
        Me.Controls.Add(Me.mskCdAdmissaoRais)
        Me.Controls.Add(Me.cmdProximoAdmisRais)
        Me.Controls.Add(Me.cmdAdmisRaisAnterior)
        Me.Controls.Add(Me.cmdPrimeiroAdmisRais)
        Me.Controls.Add(Me.cmdUltimoAdmisRais)
        Me.Controls.Add(Me.MskcdAdmissao)
        Me.Controls.Add(Me.txtdsAdmissao)
        Me.Controls.Add(Me.ocxMask1)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 99451
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(353, 224)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoAdmissao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo de Admissão"
        CType(Me.MskCdAdmissaoTCE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdmovimentacaofgts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdAdmissaoCaged, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdAdmissaoRais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskcdAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsAdmissao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ocxMask1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cboCdTpAdmissao_eSocial As SUControls.SUComboBox
    Public WithEvents MskCdAdmissaoTCE As SUControls.SUMask
    Public WithEvents txtCdmovimentacaofgts As SUControls.SUMask
    Public WithEvents mskCdAdmissaoCaged As SUControls.SUMask
    Public WithEvents mskCdAdmissaoRais As SUControls.SUMask
    Public WithEvents cmdProximoAdmisRais As SUControls.SUFocusButton
    Public WithEvents cmdAdmisRaisAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroAdmisRais As SUControls.SUFocusButton
    Public WithEvents cmdUltimoAdmisRais As SUControls.SUFocusButton
    Public WithEvents MskcdAdmissao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsAdmissao As SUControls.SUMask
    Public WithEvents ocxMask1 As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
End Class
