<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReciboFer
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Visual Basic Form Designer
    'It can be modified using the Visual Basic Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReciboFer))
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkEmiteContaCorrente = New SUControls.SUCheckBox()
        Me.chkImprimeLotacao = New SUControls.SUCheckBox()
        Me.chkVerbasProcesso20 = New SUControls.SUCheckBox()
        Me.chkVerbasMedia = New SUControls.SUCheckBox()
        Me.chkinFormadoras = New SUControls.SUCheckBox()
        Me.ChkEmitido = New SUControls.SUCheckBox()
        Me.ChkEmiteAbono = New SUControls.SUCheckBox()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.optDataInicioProgramacao = New SUControls.SUOptionButton()
        Me.optDataPagamento = New SUControls.SUOptionButton()
        Me.mskDtDe = New SUControls.SUMask()
        Me.MskDtAte = New SUControls.SUMask()
        Me.mskCdVias = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkEmiteContaCorrente
        '
        Me.chkEmiteContaCorrente.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkEmiteContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEmiteContaCorrente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEmiteContaCorrente.Location = New System.Drawing.Point(290, 292)
        Me.chkEmiteContaCorrente.Name = "chkEmiteContaCorrente"
        Me.chkEmiteContaCorrente.Size = New System.Drawing.Size(129, 17)
        Me.chkEmiteContaCorrente.TabIndex = 13
        Me.chkEmiteContaCorrente.Text = "Emite &Conta Corrente:"
        Me.chkEmiteContaCorrente.UseVisualStyleBackColor = False
        '
        'chkImprimeLotacao
        '
        Me.chkImprimeLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkImprimeLotacao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkImprimeLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImprimeLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImprimeLotacao.Location = New System.Drawing.Point(267, 169)
        Me.chkImprimeLotacao.Name = "chkImprimeLotacao"
        Me.chkImprimeLotacao.Size = New System.Drawing.Size(152, 17)
        Me.chkImprimeLotacao.TabIndex = 5
        Me.chkImprimeLotacao.Text = "Impri&me Níveis de Quebra:"
        Me.chkImprimeLotacao.UseVisualStyleBackColor = False
        '
        'chkVerbasProcesso20
        '
        Me.chkVerbasProcesso20.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkVerbasProcesso20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVerbasProcesso20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVerbasProcesso20.Location = New System.Drawing.Point(204, 253)
        Me.chkVerbasProcesso20.Name = "chkVerbasProcesso20"
        Me.chkVerbasProcesso20.Size = New System.Drawing.Size(215, 17)
        Me.chkVerbasProcesso20.TabIndex = 9
        Me.chkVerbasProcesso20.Text = "Emite &Verbas com Tipo de Processo 20:"
        Me.chkVerbasProcesso20.UseVisualStyleBackColor = False
        '
        'chkVerbasMedia
        '
        Me.chkVerbasMedia.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkVerbasMedia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVerbasMedia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVerbasMedia.Location = New System.Drawing.Point(226, 273)
        Me.chkVerbasMedia.Name = "chkVerbasMedia"
        Me.chkVerbasMedia.Size = New System.Drawing.Size(193, 17)
        Me.chkVerbasMedia.TabIndex = 10
        Me.chkVerbasMedia.Text = "Emite Extrato Analítico das &Médias:"
        Me.chkVerbasMedia.UseVisualStyleBackColor = False
        '
        'chkinFormadoras
        '
        Me.chkinFormadoras.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinFormadoras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinFormadoras.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinFormadoras.Location = New System.Drawing.Point(77, 231)
        Me.chkinFormadoras.Name = "chkinFormadoras"
        Me.chkinFormadoras.Size = New System.Drawing.Size(342, 17)
        Me.chkinFormadoras.TabIndex = 8
        Me.chkinFormadoras.Text = "Emite Verbas F&ormadoras com Tipo de Processo ""Contra Cheque"":"
        Me.chkinFormadoras.UseVisualStyleBackColor = False
        '
        'ChkEmitido
        '
        Me.ChkEmitido.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkEmitido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkEmitido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkEmitido.Location = New System.Drawing.Point(275, 209)
        Me.ChkEmitido.Name = "ChkEmitido"
        Me.ChkEmitido.Size = New System.Drawing.Size(144, 17)
        Me.ChkEmitido.TabIndex = 7
        Me.ChkEmitido.Text = "Emite recibos &já emitidos:"
        Me.ChkEmitido.UseVisualStyleBackColor = False
        '
        'ChkEmiteAbono
        '
        Me.ChkEmiteAbono.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkEmiteAbono.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkEmiteAbono.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkEmiteAbono.Location = New System.Drawing.Point(161, 189)
        Me.ChkEmiteAbono.Name = "ChkEmiteAbono"
        Me.ChkEmiteAbono.Size = New System.Drawing.Size(258, 17)
        Me.ChkEmiteAbono.TabIndex = 6
        Me.ChkEmiteAbono.Text = "&Emite Recibo de Abono Pecuniário em separado:"
        Me.ChkEmiteAbono.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.optDataInicioProgramacao)
        Me.Frame3D1.Controls.Add(Me.optDataPagamento)
        Me.Frame3D1.Controls.Add(Me.mskDtDe)
        Me.Frame3D1.Controls.Add(Me.MskDtAte)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(24, 47)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(397, 82)
        Me.Frame3D1.TabIndex = 0
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Período para Emissão"
        '
        'optDataInicioProgramacao
        '
        Me.optDataInicioProgramacao.BackColor = System.Drawing.SystemColors.Control
        Me.optDataInicioProgramacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDataInicioProgramacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDataInicioProgramacao.Location = New System.Drawing.Point(36, 24)
        Me.optDataInicioProgramacao.Name = "optDataInicioProgramacao"
        Me.optDataInicioProgramacao.Size = New System.Drawing.Size(181, 19)
        Me.optDataInicioProgramacao.TabIndex = 0
        Me.optDataInicioProgramacao.TabStop = True
        Me.optDataInicioProgramacao.Text = "&Data de Início da Programação"
        Me.optDataInicioProgramacao.UseVisualStyleBackColor = False
        '
        'optDataPagamento
        '
        Me.optDataPagamento.BackColor = System.Drawing.SystemColors.Control
        Me.optDataPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDataPagamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDataPagamento.Location = New System.Drawing.Point(228, 24)
        Me.optDataPagamento.Name = "optDataPagamento"
        Me.optDataPagamento.Size = New System.Drawing.Size(125, 19)
        Me.optDataPagamento.TabIndex = 1
        Me.optDataPagamento.TabStop = True
        Me.optDataPagamento.Text = "Data de &Pagamento"
        Me.optDataPagamento.UseVisualStyleBackColor = False
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.muiData
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(32, 51)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.muliNone
        Me.mskDtDe.Size = New System.Drawing.Size(110, 20)
        Me.mskDtDe.TabIndex = 2
        '
        'MskDtAte
        '
        Me.MskDtAte.Caption = "Até:"
        Me.MskDtAte.ConsiderNullAsZero = False
        Me.MskDtAte.DataType = SUControls.SUMaskDataType.muiData
        Me.MskDtAte.Enabled = False
        Me.MskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtAte.KeyPreview = True
        Me.MskDtAte.Location = New System.Drawing.Point(221, 51)
        Me.MskDtAte.Mask = "DD/MM/YYYY"
        Me.MskDtAte.Name = "MskDtAte"
        Me.MskDtAte.Scrollbars = SUControls.SUMaskScrollbars.muliNone
        Me.MskDtAte.Size = New System.Drawing.Size(110, 20)
        Me.MskDtAte.TabIndex = 3
        '
        'mskCdVias
        '
        Me.mskCdVias.Alignment = SUControls.SUMaskAlignment.muiLeftJustify
        Me.mskCdVias.Caption = "Número de vias:"
        Me.mskCdVias.ConsiderNullAsZero = False
        Me.mskCdVias.DataType = SUControls.SUMaskDataType.muiCodigo
        Me.mskCdVias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVias.KeyPreview = True
        Me.mskCdVias.Location = New System.Drawing.Point(308, 142)
        Me.mskCdVias.Mask = "#0"
        Me.mskCdVias.Name = "mskCdVias"
        Me.mskCdVias.Scrollbars = SUControls.SUMaskScrollbars.muliNone
        Me.mskCdVias.Size = New System.Drawing.Size(113, 20)
        Me.mskCdVias.TabIndex = 4
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton2.AccessKey = "S"
        SUButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SUButtonBarButton2.Text = "Seleciona"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(450, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'frmReciboFer
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(450, 314)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkEmiteContaCorrente)
        Me.Controls.Add(Me.chkImprimeLotacao)
        Me.Controls.Add(Me.chkVerbasProcesso20)
        Me.Controls.Add(Me.chkVerbasMedia)
        Me.Controls.Add(Me.chkinFormadoras)
        Me.Controls.Add(Me.ChkEmitido)
        Me.Controls.Add(Me.ChkEmiteAbono)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.mskCdVias)
        Me.HelpContextID = 174000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(362, 258)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmReciboFer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Recibo de Férias"
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents chkEmiteContaCorrente As SUControls.SUCheckBox
    Public WithEvents chkImprimeLotacao As SUControls.SUCheckBox
    Public WithEvents chkVerbasProcesso20 As SUControls.SUCheckBox
    Public WithEvents chkVerbasMedia As SUControls.SUCheckBox
    Public WithEvents chkinFormadoras As SUControls.SUCheckBox
    Public WithEvents ChkEmitido As SUControls.SUCheckBox
    Public WithEvents ChkEmiteAbono As SUControls.SUCheckBox
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents optDataInicioProgramacao As SUControls.SUOptionButton
    Public WithEvents optDataPagamento As SUControls.SUOptionButton
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents MskDtAte As SUControls.SUMask
    Public WithEvents mskCdVias As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
