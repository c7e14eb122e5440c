<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDetPrestacaoContaConvenio
    Inherits SUControls.SUForm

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraResultadoPrestacaoContas = New SUControls.SUFrame()
        Me.cboPrazoProrrogado = New SUControls.SUComboBox()
        Me.cboResultadoPrestacaoConta = New SUControls.SUComboBox()
        Me.mskCdUnidadeGestora = New SUControls.SUMask()
        Me.mskNumeroConvenio = New SUControls.SUMask()
        Me.mskCdPessoa = New SUControls.SUMask()
        Me.mskDataCienciaFatos = New SUControls.SUMask()
        Me.mskDataNovoPrazo = New SUControls.SUMask()
        Me.lblPrazoProrrogado = New SUControls.SULabel()
        Me.Label = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraResultadoPrestacaoContas.SuspendLayout()
        CType(Me.mskCdUnidadeGestora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumeroConvenio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdPessoa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataCienciaFatos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataNovoPrazo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraResultadoPrestacaoContas
        '
        Me.fraResultadoPrestacaoContas.BackColor = System.Drawing.SystemColors.Control
        Me.fraResultadoPrestacaoContas.Controls.Add(Me.cboPrazoProrrogado)
        Me.fraResultadoPrestacaoContas.Controls.Add(Me.cboResultadoPrestacaoConta)
        Me.fraResultadoPrestacaoContas.Controls.Add(Me.mskCdUnidadeGestora)
        Me.fraResultadoPrestacaoContas.Controls.Add(Me.mskNumeroConvenio)
        Me.fraResultadoPrestacaoContas.Controls.Add(Me.mskCdPessoa)
        Me.fraResultadoPrestacaoContas.Controls.Add(Me.mskDataCienciaFatos)
        Me.fraResultadoPrestacaoContas.Controls.Add(Me.mskDataNovoPrazo)
        Me.fraResultadoPrestacaoContas.Controls.Add(Me.lblPrazoProrrogado)
        Me.fraResultadoPrestacaoContas.Controls.Add(Me.Label)
        Me.fraResultadoPrestacaoContas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraResultadoPrestacaoContas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraResultadoPrestacaoContas.Location = New System.Drawing.Point(4, 44)
        Me.fraResultadoPrestacaoContas.Name = "fraResultadoPrestacaoContas"
        Me.fraResultadoPrestacaoContas.Size = New System.Drawing.Size(689, 213)
        Me.fraResultadoPrestacaoContas.TabIndex = 1
        Me.fraResultadoPrestacaoContas.TabStop = False
        Me.fraResultadoPrestacaoContas.Text = "Prestação de Contas"
        '
        'cboPrazoProrrogado
        '
        Me.cboPrazoProrrogado.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrazoProrrogado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPrazoProrrogado.Location = New System.Drawing.Point(184, 148)
        Me.cboPrazoProrrogado.Name = "cboPrazoProrrogado"
        Me.cboPrazoProrrogado.Size = New System.Drawing.Size(121, 21)
        Me.cboPrazoProrrogado.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboPrazoProrrogado.TabIndex = 6
        '
        'cboResultadoPrestacaoConta
        '
        Me.cboResultadoPrestacaoConta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResultadoPrestacaoConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboResultadoPrestacaoConta.Location = New System.Drawing.Point(184, 72)
        Me.cboResultadoPrestacaoConta.Name = "cboResultadoPrestacaoConta"
        Me.cboResultadoPrestacaoConta.Size = New System.Drawing.Size(169, 21)
        Me.cboResultadoPrestacaoConta.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboResultadoPrestacaoConta.TabIndex = 3
        '
        'mskCdUnidadeGestora
        '
        Me.mskCdUnidadeGestora.Alignment = SUControls.SUMaskAlignment.hAlignLeft
        Me.mskCdUnidadeGestora.Caption = "Unidade Gestora:"
        Me.mskCdUnidadeGestora.ConsiderNullAsZero = False
        Me.mskCdUnidadeGestora.DataType = SUControls.SUMaskDataType.hInteger
        Me.mskCdUnidadeGestora.DescriptionLength = 38
        Me.mskCdUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUnidadeGestora.HelpButton = True
        Me.mskCdUnidadeGestora.HelpContextID = 1
        Me.mskCdUnidadeGestora.KeyPreview = True
        Me.mskCdUnidadeGestora.Location = New System.Drawing.Point(92, 24)
        Me.mskCdUnidadeGestora.Mask = "0000"
        Me.mskCdUnidadeGestora.Name = "mskCdUnidadeGestora"
        Me.mskCdUnidadeGestora.Scrollbars = SUControls.SUMaskScrollbars.hNone
        Me.mskCdUnidadeGestora.Size = New System.Drawing.Size(581, 20)
        Me.mskCdUnidadeGestora.TabIndex = 1
        '
        'mskNumeroConvenio
        '
        Me.mskNumeroConvenio.Alignment = SUControls.SUMaskAlignment.hAlignLeft
        Me.mskNumeroConvenio.Caption = "Número do Convênio:"
        Me.mskNumeroConvenio.ConsiderNullAsZero = False
        Me.mskNumeroConvenio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumeroConvenio.HelpButton = True
        Me.mskNumeroConvenio.KeyPreview = True
        Me.mskNumeroConvenio.Location = New System.Drawing.Point(72, 48)
        Me.mskNumeroConvenio.MaxLength = 32767
        Me.mskNumeroConvenio.Name = "mskNumeroConvenio"
        Me.mskNumeroConvenio.Scrollbars = SUControls.SUMaskScrollbars.hNone
        Me.mskNumeroConvenio.Size = New System.Drawing.Size(175, 20)
        Me.mskNumeroConvenio.TabIndex = 2
        '
        'mskCdPessoa
        '
        Me.mskCdPessoa.Alignment = SUControls.SUMaskAlignment.hAlignLeft
        Me.mskCdPessoa.Caption = "Responsável:"
        Me.mskCdPessoa.ConsiderNullAsZero = False
        Me.mskCdPessoa.DataType = SUControls.SUMaskDataType.hInteger
        Me.mskCdPessoa.DescriptionLength = 29
        Me.mskCdPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdPessoa.HelpButton = True
        Me.mskCdPessoa.KeyPreview = True
        Me.mskCdPessoa.Location = New System.Drawing.Point(108, 100)
        Me.mskCdPessoa.Mask = "#####"
        Me.mskCdPessoa.Name = "mskCdPessoa"
        Me.mskCdPessoa.Size = New System.Drawing.Size(467, 20)
        Me.mskCdPessoa.TabIndex = 4
        '
        'mskDataCienciaFatos
        '
        Me.mskDataCienciaFatos.Alignment = SUControls.SUMaskAlignment.hAlignRight
        Me.mskDataCienciaFatos.Caption = "Data Ciência Fatos:"
        Me.mskDataCienciaFatos.ConsiderNullAsZero = False
        Me.mskDataCienciaFatos.DataType = SUControls.SUMaskDataType.hDate
        Me.mskDataCienciaFatos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataCienciaFatos.HelpButton = True
        Me.mskDataCienciaFatos.KeyPreview = True
        Me.mskDataCienciaFatos.Location = New System.Drawing.Point(80, 124)
        Me.mskDataCienciaFatos.Mask = "DD/MM/YYYY"
        Me.mskDataCienciaFatos.Name = "mskDataCienciaFatos"
        Me.mskDataCienciaFatos.Scrollbars = SUControls.SUMaskScrollbars.hNone
        Me.mskDataCienciaFatos.Size = New System.Drawing.Size(208, 20)
        Me.mskDataCienciaFatos.TabIndex = 5
        Me.mskDataCienciaFatos.Version = SUControls.SUMaskButton.hDate
        '
        'mskDataNovoPrazo
        '
        Me.mskDataNovoPrazo.Alignment = SUControls.SUMaskAlignment.hAlignRight
        Me.mskDataNovoPrazo.Caption = "Novo Prazo:"
        Me.mskDataNovoPrazo.ConsiderNullAsZero = False
        Me.mskDataNovoPrazo.DataType = SUControls.SUMaskDataType.hDate
        Me.mskDataNovoPrazo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataNovoPrazo.HelpButton = True
        Me.mskDataNovoPrazo.KeyPreview = True
        Me.mskDataNovoPrazo.Location = New System.Drawing.Point(116, 176)
        Me.mskDataNovoPrazo.Mask = "DD/MM/YYYY"
        Me.mskDataNovoPrazo.Name = "mskDataNovoPrazo"
        Me.mskDataNovoPrazo.Scrollbars = SUControls.SUMaskScrollbars.hNone
        Me.mskDataNovoPrazo.Size = New System.Drawing.Size(172, 20)
        Me.mskDataNovoPrazo.TabIndex = 7
        Me.mskDataNovoPrazo.Version = SUControls.SUMaskButton.hDate
        '
        'lblPrazoProrrogado
        '
        Me.lblPrazoProrrogado.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrazoProrrogado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrazoProrrogado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrazoProrrogado.Location = New System.Drawing.Point(91, 152)
        Me.lblPrazoProrrogado.Name = "lblPrazoProrrogado"
        Me.lblPrazoProrrogado.Size = New System.Drawing.Size(92, 17)
        Me.lblPrazoProrrogado.TabIndex = 10
        Me.lblPrazoProrrogado.Text = "Prazo Prorrogado:"
        '
        'Label
        '
        Me.Label.BackColor = System.Drawing.SystemColors.Control
        Me.Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label.Location = New System.Drawing.Point(125, 76)
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(58, 17)
        Me.Label.TabIndex = 9
        Me.Label.Text = "Resultado:"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(698, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmDetPrestacaoContaConvenio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(698, 262)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraResultadoPrestacaoContas)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(-1007, 136)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmDetPrestacaoContaConvenio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Detalhamento da Prestação de Contas de Convênios"
        Me.fraResultadoPrestacaoContas.ResumeLayout(False)
        CType(Me.mskCdUnidadeGestora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumeroConvenio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdPessoa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataCienciaFatos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataNovoPrazo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraResultadoPrestacaoContas As SUControls.SUFrame
    Public WithEvents cboPrazoProrrogado As SUControls.SUComboBox
    Public WithEvents cboResultadoPrestacaoConta As SUControls.SUComboBox
    Public WithEvents mskCdUnidadeGestora As SUControls.SUMask
    Public WithEvents mskNumeroConvenio As SUControls.SUMask
    Public WithEvents mskCdPessoa As SUControls.SUMask
    Public WithEvents mskDataCienciaFatos As SUControls.SUMask
    Public WithEvents mskDataNovoPrazo As SUControls.SUMask
    Public WithEvents lblPrazoProrrogado As SUControls.SULabel
    Public WithEvents Label As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
