<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelecionaPessoa
    Inherits frmBase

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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.fraOpcoesContrato = New SUControls.SUFrame()
        Me.mskDtDe = New SUControls.SUMask()
        Me.mskDtAte = New SUControls.SUMask()
        Me.mskDtRescisao = New SUControls.SUMask()
        Me.chkNaoConsideraDemitidos = New SUControls.SUCheckBox()
        Me.chkIncluiDependentes = New SUControls.SUCheckBox()
        Me.chkAdmitidosPeriodoDe = New SUControls.SUCheckBox()
        Me.optEspecifica = New SUControls.SUOptionButton()
        Me.chkPessoasemContrato = New SUControls.SUCheckBox()
        Me.optTodas = New SUControls.SUOptionButton()
        Me.chkPessoacomContrato = New SUControls.SUCheckBox()
        Me.chkTodasEmpresasCNPJ = New SUControls.SUCheckBox()
        Me.chkGeraNisPadrao = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgGradePessoa = New SUControls.SUGrid()
        Me.optEntidadeExterna = New SUControls.SUOptionButton()
        Me.mskDtPagamentoEEDe = New SUControls.SUMask()
        Me.mskDtPagamentoEEAte = New SUControls.SUMask()
        Me.fraOpcoesContrato.SuspendLayout()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgGradePessoa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPagamentoEEDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtPagamentoEEAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraOpcoesContrato
        '
        Me.fraOpcoesContrato.BackColor = System.Drawing.SystemColors.Control
        Me.fraOpcoesContrato.Controls.Add(Me.mskDtDe)
        Me.fraOpcoesContrato.Controls.Add(Me.mskDtAte)
        Me.fraOpcoesContrato.Controls.Add(Me.mskDtRescisao)
        Me.fraOpcoesContrato.Controls.Add(Me.chkNaoConsideraDemitidos)
        Me.fraOpcoesContrato.Controls.Add(Me.chkIncluiDependentes)
        Me.fraOpcoesContrato.Controls.Add(Me.chkAdmitidosPeriodoDe)
        Me.fraOpcoesContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOpcoesContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOpcoesContrato.Location = New System.Drawing.Point(47, 136)
        Me.fraOpcoesContrato.Name = "fraOpcoesContrato"
        Me.fraOpcoesContrato.Size = New System.Drawing.Size(449, 101)
        Me.fraOpcoesContrato.TabIndex = 3
        Me.fraOpcoesContrato.TabStop = False
        Me.fraOpcoesContrato.Text = "Opções de Contrato"
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "de:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.HelpButton = True
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(137, 19)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.suAutomatico
        Me.mskDtDe.Size = New System.Drawing.Size(121, 25)
        Me.mskDtDe.TabIndex = 4
        Me.mskDtDe.Version = SUControls.SUMaskButton.Calendar
        '
        'mskDtAte
        '
        Me.mskDtAte.Caption = "até:"
        Me.mskDtAte.ConsiderNullAsZero = False
        Me.mskDtAte.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAte.HelpButton = True
        Me.mskDtAte.KeyPreview = True
        Me.mskDtAte.Location = New System.Drawing.Point(269, 19)
        Me.mskDtAte.Mask = "DD/MM/YYYY"
        Me.mskDtAte.Name = "mskDtAte"
        Me.mskDtAte.Scrollbars = SUControls.SUMaskScrollbars.suAutomatico
        Me.mskDtAte.Size = New System.Drawing.Size(127, 25)
        Me.mskDtAte.TabIndex = 5
        Me.mskDtAte.Version = SUControls.SUMaskButton.Calendar
        '
        'mskDtRescisao
        '
        Me.mskDtRescisao.Caption = "data:"
        Me.mskDtRescisao.ConsiderNullAsZero = False
        Me.mskDtRescisao.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskDtRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRescisao.HelpButton = True
        Me.mskDtRescisao.KeyPreview = True
        Me.mskDtRescisao.Location = New System.Drawing.Point(225, 46)
        Me.mskDtRescisao.Mask = "DD/MM/YYYY"
        Me.mskDtRescisao.Name = "mskDtRescisao"
        Me.mskDtRescisao.Scrollbars = SUControls.SUMaskScrollbars.suAutomatico
        Me.mskDtRescisao.Size = New System.Drawing.Size(154, 25)
        Me.mskDtRescisao.TabIndex = 7
        Me.mskDtRescisao.Version = SUControls.SUMaskButton.Calendar
        '
        'chkNaoConsideraDemitidos
        '
        Me.chkNaoConsideraDemitidos.BackColor = System.Drawing.SystemColors.Control
        Me.chkNaoConsideraDemitidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNaoConsideraDemitidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNaoConsideraDemitidos.Location = New System.Drawing.Point(18, 47)
        Me.chkNaoConsideraDemitidos.Name = "chkNaoConsideraDemitidos"
        Me.chkNaoConsideraDemitidos.Size = New System.Drawing.Size(219, 21)
        Me.chkNaoConsideraDemitidos.TabIndex = 6
        Me.chkNaoConsideraDemitidos.Text = "&Não considera os demitidos anteriores à"
        Me.chkNaoConsideraDemitidos.UseVisualStyleBackColor = False
        '
        'chkIncluiDependentes
        '
        Me.chkIncluiDependentes.BackColor = System.Drawing.SystemColors.Control
        Me.chkIncluiDependentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncluiDependentes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIncluiDependentes.Location = New System.Drawing.Point(18, 74)
        Me.chkIncluiDependentes.Name = "chkIncluiDependentes"
        Me.chkIncluiDependentes.Size = New System.Drawing.Size(156, 18)
        Me.chkIncluiDependentes.TabIndex = 8
        Me.chkIncluiDependentes.Text = "&Inclui os Dependentes"
        Me.chkIncluiDependentes.UseVisualStyleBackColor = False
        '
        'chkAdmitidosPeriodoDe
        '
        Me.chkAdmitidosPeriodoDe.BackColor = System.Drawing.SystemColors.Control
        Me.chkAdmitidosPeriodoDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAdmitidosPeriodoDe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAdmitidosPeriodoDe.Location = New System.Drawing.Point(18, 22)
        Me.chkAdmitidosPeriodoDe.Name = "chkAdmitidosPeriodoDe"
        Me.chkAdmitidosPeriodoDe.Size = New System.Drawing.Size(130, 18)
        Me.chkAdmitidosPeriodoDe.TabIndex = 3
        Me.chkAdmitidosPeriodoDe.Text = "&Admitidos no período"
        Me.chkAdmitidosPeriodoDe.UseVisualStyleBackColor = False
        '
        'optEspecifica
        '
        Me.optEspecifica.BackColor = System.Drawing.SystemColors.Control
        Me.optEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEspecifica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEspecifica.Location = New System.Drawing.Point(87, 245)
        Me.optEspecifica.Name = "optEspecifica"
        Me.optEspecifica.Size = New System.Drawing.Size(64, 18)
        Me.optEspecifica.TabIndex = 10
        Me.optEspecifica.TabStop = True
        Me.optEspecifica.Text = "&Pessoa"
        Me.optEspecifica.UseVisualStyleBackColor = False
        '
        'chkPessoasemContrato
        '
        Me.chkPessoasemContrato.BackColor = System.Drawing.SystemColors.Control
        Me.chkPessoasemContrato.Checked = True
        Me.chkPessoasemContrato.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPessoasemContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPessoasemContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPessoasemContrato.Location = New System.Drawing.Point(27, 85)
        Me.chkPessoasemContrato.Name = "chkPessoasemContrato"
        Me.chkPessoasemContrato.Size = New System.Drawing.Size(156, 26)
        Me.chkPessoasemContrato.TabIndex = 1
        Me.chkPessoasemContrato.Text = "Sem &registro de contrato"
        Me.chkPessoasemContrato.UseVisualStyleBackColor = False
        '
        'optTodas
        '
        Me.optTodas.BackColor = System.Drawing.SystemColors.Control
        Me.optTodas.Checked = True
        Me.optTodas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optTodas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optTodas.Location = New System.Drawing.Point(30, 245)
        Me.optTodas.Name = "optTodas"
        Me.optTodas.Size = New System.Drawing.Size(62, 18)
        Me.optTodas.TabIndex = 9
        Me.optTodas.TabStop = True
        Me.optTodas.Text = "&Todas"
        Me.optTodas.UseVisualStyleBackColor = False
        '
        'chkPessoacomContrato
        '
        Me.chkPessoacomContrato.BackColor = System.Drawing.SystemColors.Control
        Me.chkPessoacomContrato.Checked = True
        Me.chkPessoacomContrato.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPessoacomContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPessoacomContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPessoacomContrato.Location = New System.Drawing.Point(27, 108)
        Me.chkPessoacomContrato.Name = "chkPessoacomContrato"
        Me.chkPessoacomContrato.Size = New System.Drawing.Size(156, 26)
        Me.chkPessoacomContrato.TabIndex = 2
        Me.chkPessoacomContrato.Text = "C&om registro de contrato"
        Me.chkPessoacomContrato.UseVisualStyleBackColor = False
        '
        'chkTodasEmpresasCNPJ
        '
        Me.chkTodasEmpresasCNPJ.BackColor = System.Drawing.SystemColors.Control
        Me.chkTodasEmpresasCNPJ.Checked = True
        Me.chkTodasEmpresasCNPJ.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTodasEmpresasCNPJ.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTodasEmpresasCNPJ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTodasEmpresasCNPJ.Location = New System.Drawing.Point(27, 40)
        Me.chkTodasEmpresasCNPJ.Name = "chkTodasEmpresasCNPJ"
        Me.chkTodasEmpresasCNPJ.Size = New System.Drawing.Size(270, 26)
        Me.chkTodasEmpresasCNPJ.TabIndex = 0
        Me.chkTodasEmpresasCNPJ.Text = "&Considera todas as empresas da mesma Inscrição"
        Me.chkTodasEmpresasCNPJ.UseVisualStyleBackColor = False
        '
        'chkGeraNisPadrao
        '
        Me.chkGeraNisPadrao.BackColor = System.Drawing.SystemColors.Control
        Me.chkGeraNisPadrao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGeraNisPadrao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGeraNisPadrao.Location = New System.Drawing.Point(27, 63)
        Me.chkGeraNisPadrao.Name = "chkGeraNisPadrao"
        Me.chkGeraNisPadrao.Size = New System.Drawing.Size(369, 26)
        Me.chkGeraNisPadrao.TabIndex = 1
        Me.chkGeraNisPadrao.Text = "&Gerar NIS Padrão para funcionários sem número de PIS/PASEP"
        Me.chkGeraNisPadrao.UseVisualStyleBackColor = False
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
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(609, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'trgGradePessoa
        '
        Me.trgGradePessoa.AutoRedraw = True
        Me.trgGradePessoa.Editable = True
        Me.trgGradePessoa.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGradePessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGradePessoa.HeaderFontStyle = SUControls.SUGridFontStyle.suBold
        Me.trgGradePessoa.InsertEmptyRowOnEnter = True
        Me.trgGradePessoa.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn1.Editable = True
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.suAlignLeft
        SUGridColumn1.Length = 0
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 24
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgGradePessoa.Layouts.Add(SUGridLayout1)
        Me.trgGradePessoa.LineInsertType = SUControls.SUGridLineInsertType.suAfterCurrent
        Me.trgGradePessoa.Location = New System.Drawing.Point(27, 271)
        Me.trgGradePessoa.MarqueeStyle = SUControls.SUGridMarqueeStyle.suGridMarqueeRange
        Me.trgGradePessoa.Name = "trgGradePessoa"
        Me.trgGradePessoa.Size = New System.Drawing.Size(574, 124)
        Me.trgGradePessoa.TabIndex = 11
        '
        'optEntidadeExterna
        '
        Me.optEntidadeExterna.BackColor = System.Drawing.SystemColors.Control
        Me.optEntidadeExterna.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEntidadeExterna.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEntidadeExterna.Location = New System.Drawing.Point(146, 245)
        Me.optEntidadeExterna.Name = "optEntidadeExterna"
        Me.optEntidadeExterna.Size = New System.Drawing.Size(119, 18)
        Me.optEntidadeExterna.TabIndex = 13
        Me.optEntidadeExterna.TabStop = True
        Me.optEntidadeExterna.Text = "&Entidade Externa"
        Me.optEntidadeExterna.UseVisualStyleBackColor = False
        '
        'mskDtPagamentoEEDe
        '
        Me.mskDtPagamentoEEDe.Caption = "Período de Pagamento de:"
        Me.mskDtPagamentoEEDe.ConsiderNullAsZero = False
        Me.mskDtPagamentoEEDe.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskDtPagamentoEEDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPagamentoEEDe.HelpButton = True
        Me.mskDtPagamentoEEDe.KeyPreview = True
        Me.mskDtPagamentoEEDe.Location = New System.Drawing.Point(43, 275)
        Me.mskDtPagamentoEEDe.Mask = "DD/MM/YYYY"
        Me.mskDtPagamentoEEDe.Name = "mskDtPagamentoEEDe"
        Me.mskDtPagamentoEEDe.Scrollbars = SUControls.SUMaskScrollbars.suAutomatico
        Me.mskDtPagamentoEEDe.Size = New System.Drawing.Size(233, 25)
        Me.mskDtPagamentoEEDe.TabIndex = 14
        Me.mskDtPagamentoEEDe.Version = SUControls.SUMaskButton.Calendar
        Me.mskDtPagamentoEEDe.Visible = False
        '
        'mskDtPagamentoEEAte
        '
        Me.mskDtPagamentoEEAte.Caption = "até:"
        Me.mskDtPagamentoEEAte.ConsiderNullAsZero = False
        Me.mskDtPagamentoEEAte.DataType = SUControls.SUMaskDataType.DateTime
        Me.mskDtPagamentoEEAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPagamentoEEAte.HelpButton = True
        Me.mskDtPagamentoEEAte.KeyPreview = True
        Me.mskDtPagamentoEEAte.Location = New System.Drawing.Point(277, 275)
        Me.mskDtPagamentoEEAte.Mask = "DD/MM/YYYY"
        Me.mskDtPagamentoEEAte.Name = "mskDtPagamentoEEAte"
        Me.mskDtPagamentoEEAte.Scrollbars = SUControls.SUMaskScrollbars.suAutomatico
        Me.mskDtPagamentoEEAte.Size = New System.Drawing.Size(127, 25)
        Me.mskDtPagamentoEEAte.TabIndex = 15
        Me.mskDtPagamentoEEAte.Version = SUControls.SUMaskButton.Calendar
        Me.mskDtPagamentoEEAte.Visible = False
        '
        'frmSelecionaPessoa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(609, 407)
        Me.Controls.Add(Me.optEntidadeExterna)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraOpcoesContrato)
        Me.Controls.Add(Me.optEspecifica)
        Me.Controls.Add(Me.chkPessoasemContrato)
        Me.Controls.Add(Me.optTodas)
        Me.Controls.Add(Me.chkPessoacomContrato)
        Me.Controls.Add(Me.chkTodasEmpresasCNPJ)
        Me.Controls.Add(Me.chkGeraNisPadrao)
        Me.Controls.Add(Me.trgGradePessoa)
        Me.Controls.Add(Me.mskDtPagamentoEEDe)
        Me.Controls.Add(Me.mskDtPagamentoEEAte)
        Me.HelpContextID = 835000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(278, 173)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmSelecionaPessoa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Seleciona Pessoa"
        Me.fraOpcoesContrato.ResumeLayout(False)
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRescisao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgGradePessoa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPagamentoEEDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtPagamentoEEAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraOpcoesContrato As SUControls.SUFrame
    Public WithEvents chkNaoConsideraDemitidos As SUControls.SUCheckBox
    Public WithEvents chkIncluiDependentes As SUControls.SUCheckBox
    Public WithEvents chkAdmitidosPeriodoDe As SUControls.SUCheckBox
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents mskDtAte As SUControls.SUMask
    Public WithEvents mskDtRescisao As SUControls.SUMask
    Public WithEvents optEspecifica As SUControls.SUOptionButton
    Public WithEvents chkPessoasemContrato As SUControls.SUCheckBox
    Public WithEvents optTodas As SUControls.SUOptionButton
    Public WithEvents chkPessoacomContrato As SUControls.SUCheckBox
    Public WithEvents chkTodasEmpresasCNPJ As SUControls.SUCheckBox
    Public WithEvents chkGeraNisPadrao As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgGradePessoa As SUControls.SUGrid
    Public WithEvents optEntidadeExterna As SUControls.SUOptionButton
    Public WithEvents mskDtPagamentoEEDe As SUControls.SUMask
    Public WithEvents mskDtPagamentoEEAte As SUControls.SUMask
End Class
