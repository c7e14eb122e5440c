<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCTCparametrizacao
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.mskcdFaixaTempoFaltas = New SUControls.SUMask()
        Me.mskcdFaixaTempoLicencas = New SUControls.SUMask()
        Me.mskcdFaixaTempoLicencaSemVencimento = New SUControls.SUMask()
        Me.mskcdFaixaTempoSuspensoes = New SUControls.SUMask()
        Me.mskcdFaixaTempoDisponibilidade = New SUControls.SUMask()
        Me.mskcdFaixaTempoOutros = New SUControls.SUMask()
        Me.msknrCTC = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskCdVerba = New SUControls.SUMask()
        Me.msknrLeiRPPS = New SUControls.SUMask()
        Me.mskDtLeiRPPS = New SUControls.SUMask()
        Me.mskcdOrganograma = New SUControls.SUMask()
        Me.mskcdNivel = New SUControls.SUMask()
        Me.Frame1.SuspendLayout()
        CType(Me.mskcdFaixaTempoFaltas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFaixaTempoLicencas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFaixaTempoLicencaSemVencimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFaixaTempoSuspensoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFaixaTempoDisponibilidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFaixaTempoOutros, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrCTC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrLeiRPPS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtLeiRPPS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.mskcdFaixaTempoFaltas)
        Me.Frame1.Controls.Add(Me.mskcdFaixaTempoLicencas)
        Me.Frame1.Controls.Add(Me.mskcdFaixaTempoLicencaSemVencimento)
        Me.Frame1.Controls.Add(Me.mskcdFaixaTempoSuspensoes)
        Me.Frame1.Controls.Add(Me.mskcdFaixaTempoDisponibilidade)
        Me.Frame1.Controls.Add(Me.mskcdFaixaTempoOutros)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(22, 186)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(564, 172)
        Me.Frame1.TabIndex = 6
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Grupo de Faltas e Afastamentos a Deduzir:"
        '
        'mskcdFaixaTempoFaltas
        '
        Me.mskcdFaixaTempoFaltas.Alignment = SUControls.SUMaskAlignment.susmLeft
        Me.mskcdFaixaTempoFaltas.Caption = "Faltas:"
        Me.mskcdFaixaTempoFaltas.ConsiderNullAsZero = False
        Me.mskcdFaixaTempoFaltas.DataType = SUControls.SUMaskDataType.sutNumeric
        Me.mskcdFaixaTempoFaltas.DescriptionLength = 30
        Me.mskcdFaixaTempoFaltas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFaixaTempoFaltas.HelpButton = True
        Me.mskcdFaixaTempoFaltas.KeyPreview = True
        Me.mskcdFaixaTempoFaltas.Location = New System.Drawing.Point(105, 25)
        Me.mskcdFaixaTempoFaltas.Mask = "####"
        Me.mskcdFaixaTempoFaltas.Name = "mskcdFaixaTempoFaltas"
        Me.mskcdFaixaTempoFaltas.Scrollbars = SUControls.SUMaskScrollbars.susmHorizontal
        Me.mskcdFaixaTempoFaltas.Size = New System.Drawing.Size(438, 20)
        Me.mskcdFaixaTempoFaltas.TabIndex = 7
        '
        'mskcdFaixaTempoLicencas
        '
        Me.mskcdFaixaTempoLicencas.Alignment = SUControls.SUMaskAlignment.susmLeft
        Me.mskcdFaixaTempoLicencas.Caption = "Licenças:"
        Me.mskcdFaixaTempoLicencas.ConsiderNullAsZero = False
        Me.mskcdFaixaTempoLicencas.DataType = SUControls.SUMaskDataType.sutNumeric
        Me.mskcdFaixaTempoLicencas.DescriptionLength = 30
        Me.mskcdFaixaTempoLicencas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFaixaTempoLicencas.HelpButton = True
        Me.mskcdFaixaTempoLicencas.KeyPreview = True
        Me.mskcdFaixaTempoLicencas.Location = New System.Drawing.Point(89, 48)
        Me.mskcdFaixaTempoLicencas.Mask = "####"
        Me.mskcdFaixaTempoLicencas.Name = "mskcdFaixaTempoLicencas"
        Me.mskcdFaixaTempoLicencas.Scrollbars = SUControls.SUMaskScrollbars.susmHorizontal
        Me.mskcdFaixaTempoLicencas.Size = New System.Drawing.Size(454, 20)
        Me.mskcdFaixaTempoLicencas.TabIndex = 8
        '
        'mskcdFaixaTempoLicencaSemVencimento
        '
        Me.mskcdFaixaTempoLicencaSemVencimento.Alignment = SUControls.SUMaskAlignment.susmLeft
        Me.mskcdFaixaTempoLicencaSemVencimento.Caption = "Licença Sem Vencimentos:"
        Me.mskcdFaixaTempoLicencaSemVencimento.ConsiderNullAsZero = False
        Me.mskcdFaixaTempoLicencaSemVencimento.DataType = SUControls.SUMaskDataType.sutNumeric
        Me.mskcdFaixaTempoLicencaSemVencimento.DescriptionLength = 30
        Me.mskcdFaixaTempoLicencaSemVencimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFaixaTempoLicencaSemVencimento.HelpButton = True
        Me.mskcdFaixaTempoLicencaSemVencimento.KeyPreview = True
        Me.mskcdFaixaTempoLicencaSemVencimento.Location = New System.Drawing.Point(5, 70)
        Me.mskcdFaixaTempoLicencaSemVencimento.Mask = "####"
        Me.mskcdFaixaTempoLicencaSemVencimento.Name = "mskcdFaixaTempoLicencaSemVencimento"
        Me.mskcdFaixaTempoLicencaSemVencimento.Scrollbars = SUControls.SUMaskScrollbars.susmHorizontal
        Me.mskcdFaixaTempoLicencaSemVencimento.Size = New System.Drawing.Size(538, 20)
        Me.mskcdFaixaTempoLicencaSemVencimento.TabIndex = 9
        '
        'mskcdFaixaTempoSuspensoes
        '
        Me.mskcdFaixaTempoSuspensoes.Alignment = SUControls.SUMaskAlignment.susmLeft
        Me.mskcdFaixaTempoSuspensoes.Caption = "Suspensões:"
        Me.mskcdFaixaTempoSuspensoes.ConsiderNullAsZero = False
        Me.mskcdFaixaTempoSuspensoes.DataType = SUControls.SUMaskDataType.sutNumeric
        Me.mskcdFaixaTempoSuspensoes.DescriptionLength = 30
        Me.mskcdFaixaTempoSuspensoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFaixaTempoSuspensoes.HelpButton = True
        Me.mskcdFaixaTempoSuspensoes.KeyPreview = True
        Me.mskcdFaixaTempoSuspensoes.Location = New System.Drawing.Point(74, 92)
        Me.mskcdFaixaTempoSuspensoes.Mask = "####"
        Me.mskcdFaixaTempoSuspensoes.Name = "mskcdFaixaTempoSuspensoes"
        Me.mskcdFaixaTempoSuspensoes.Scrollbars = SUControls.SUMaskScrollbars.susmHorizontal
        Me.mskcdFaixaTempoSuspensoes.Size = New System.Drawing.Size(470, 20)
        Me.mskcdFaixaTempoSuspensoes.TabIndex = 10
        '
        'mskcdFaixaTempoDisponibilidade
        '
        Me.mskcdFaixaTempoDisponibilidade.Alignment = SUControls.SUMaskAlignment.susmLeft
        Me.mskcdFaixaTempoDisponibilidade.Caption = "Disponibilidade:"
        Me.mskcdFaixaTempoDisponibilidade.ConsiderNullAsZero = False
        Me.mskcdFaixaTempoDisponibilidade.DataType = SUControls.SUMaskDataType.sutNumeric
        Me.mskcdFaixaTempoDisponibilidade.DescriptionLength = 30
        Me.mskcdFaixaTempoDisponibilidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFaixaTempoDisponibilidade.HelpButton = True
        Me.mskcdFaixaTempoDisponibilidade.KeyPreview = True
        Me.mskcdFaixaTempoDisponibilidade.Location = New System.Drawing.Point(62, 117)
        Me.mskcdFaixaTempoDisponibilidade.Mask = "####"
        Me.mskcdFaixaTempoDisponibilidade.Name = "mskcdFaixaTempoDisponibilidade"
        Me.mskcdFaixaTempoDisponibilidade.Scrollbars = SUControls.SUMaskScrollbars.susmHorizontal
        Me.mskcdFaixaTempoDisponibilidade.Size = New System.Drawing.Size(482, 20)
        Me.mskcdFaixaTempoDisponibilidade.TabIndex = 11
        '
        'mskcdFaixaTempoOutros
        '
        Me.mskcdFaixaTempoOutros.Alignment = SUControls.SUMaskAlignment.susmLeft
        Me.mskcdFaixaTempoOutros.Caption = "Outros:"
        Me.mskcdFaixaTempoOutros.ConsiderNullAsZero = False
        Me.mskcdFaixaTempoOutros.DataType = SUControls.SUMaskDataType.sutNumeric
        Me.mskcdFaixaTempoOutros.DescriptionLength = 30
        Me.mskcdFaixaTempoOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFaixaTempoOutros.HelpButton = True
        Me.mskcdFaixaTempoOutros.KeyPreview = True
        Me.mskcdFaixaTempoOutros.Location = New System.Drawing.Point(102, 139)
        Me.mskcdFaixaTempoOutros.Mask = "####"
        Me.mskcdFaixaTempoOutros.Name = "mskcdFaixaTempoOutros"
        Me.mskcdFaixaTempoOutros.Scrollbars = SUControls.SUMaskScrollbars.susmHorizontal
        Me.mskcdFaixaTempoOutros.Size = New System.Drawing.Size(442, 20)
        Me.mskcdFaixaTempoOutros.TabIndex = 12
        '
        'msknrCTC
        '
        Me.msknrCTC.Alignment = SUControls.SUMaskAlignment.susmLeft
        Me.msknrCTC.Caption = "Número da Última CTC Emitida:"
        Me.msknrCTC.ConsiderNullAsZero = False
        Me.msknrCTC.DataType = SUControls.SUMaskDataType.sutNumeric
        Me.msknrCTC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrCTC.KeyPreview = True
        Me.msknrCTC.Location = New System.Drawing.Point(12, 42)
        Me.msknrCTC.Mask = "##############0"
        Me.msknrCTC.Name = "msknrCTC"
        Me.msknrCTC.Size = New System.Drawing.Size(269, 20)
        Me.msknrCTC.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(605, 39)
        Me.sbbButtonBar.TabIndex = 13
        '
        'mskCdVerba
        '
        Me.mskCdVerba.Alignment = SUControls.SUMaskAlignment.susmLeft
        Me.mskCdVerba.Caption = "Verba do Fundo de Previdência:"
        Me.mskCdVerba.ConsiderNullAsZero = False
        Me.mskCdVerba.DataType = SUControls.SUMaskDataType.sutNumeric
        Me.mskCdVerba.DescriptionLength = 30
        Me.mskCdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba.HelpButton = True
        Me.mskCdVerba.KeyPreview = True
        Me.mskCdVerba.Location = New System.Drawing.Point(4, 66)
        Me.mskCdVerba.Mask = "###0"
        Me.mskCdVerba.Name = "mskCdVerba"
        Me.mskCdVerba.Scrollbars = SUControls.SUMaskScrollbars.susmHorizontal
        Me.mskCdVerba.Size = New System.Drawing.Size(559, 20)
        Me.mskCdVerba.TabIndex = 1
        '
        'msknrLeiRPPS
        '
        Me.msknrLeiRPPS.Caption = "Número da Lei do RPPS:"
        Me.msknrLeiRPPS.ConsiderNullAsZero = False
        Me.msknrLeiRPPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrLeiRPPS.KeyPreview = True
        Me.msknrLeiRPPS.Location = New System.Drawing.Point(40, 90)
        Me.msknrLeiRPPS.MaxLength = 20
        Me.msknrLeiRPPS.Name = "msknrLeiRPPS"
        Me.msknrLeiRPPS.Size = New System.Drawing.Size(261, 20)
        Me.msknrLeiRPPS.TabIndex = 2
        '
        'mskDtLeiRPPS
        '
        Me.mskDtLeiRPPS.Caption = "Data da Lei do RPPS:"
        Me.mskDtLeiRPPS.ConsiderNullAsZero = False
        Me.mskDtLeiRPPS.DataType = SUControls.SUMaskDataType.sutDate
        Me.mskDtLeiRPPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtLeiRPPS.KeyPreview = True
        Me.mskDtLeiRPPS.Location = New System.Drawing.Point(52, 114)
        Me.mskDtLeiRPPS.Mask = "DD/MM/YYYY"
        Me.mskDtLeiRPPS.Name = "mskDtLeiRPPS"
        Me.mskDtLeiRPPS.Size = New System.Drawing.Size(189, 20)
        Me.mskDtLeiRPPS.TabIndex = 3
        '
        'mskcdOrganograma
        '
        Me.mskcdOrganograma.Alignment = SUControls.SUMaskAlignment.susmLeft
        Me.mskcdOrganograma.Caption = "Código do Organograma:"
        Me.mskcdOrganograma.ConsiderNullAsZero = False
        Me.mskcdOrganograma.DataType = SUControls.SUMaskDataType.sutNumeric
        Me.mskcdOrganograma.DescriptionLength = 30
        Me.mskcdOrganograma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrganograma.HelpButton = True
        Me.mskcdOrganograma.KeyPreview = True
        Me.mskcdOrganograma.Location = New System.Drawing.Point(40, 138)
        Me.mskcdOrganograma.Mask = "#0"
        Me.mskcdOrganograma.Name = "mskcdOrganograma"
        Me.mskcdOrganograma.Scrollbars = SUControls.SUMaskScrollbars.susmHorizontal
        Me.mskcdOrganograma.Size = New System.Drawing.Size(523, 20)
        Me.mskcdOrganograma.TabIndex = 4
        '
        'mskcdNivel
        '
        Me.mskcdNivel.Alignment = SUControls.SUMaskAlignment.susmLeft
        Me.mskcdNivel.Caption = "Nível da Secretaria:"
        Me.mskcdNivel.ConsiderNullAsZero = False
        Me.mskcdNivel.DataType = SUControls.SUMaskDataType.sutNumeric
        Me.mskcdNivel.DescriptionLength = 30
        Me.mskcdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNivel.HelpButton = True
        Me.mskcdNivel.KeyPreview = True
        Me.mskcdNivel.Location = New System.Drawing.Point(64, 162)
        Me.mskcdNivel.Mask = "#0"
        Me.mskcdNivel.Name = "mskcdNivel"
        Me.mskcdNivel.Scrollbars = SUControls.SUMaskScrollbars.susmHorizontal
        Me.mskcdNivel.Size = New System.Drawing.Size(499, 20)
        Me.mskcdNivel.TabIndex = 5
        '
        'frmCTCparametrizacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(605, 368)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.msknrCTC)
        Me.Controls.Add(Me.mskCdVerba)
        Me.Controls.Add(Me.msknrLeiRPPS)
        Me.Controls.Add(Me.mskDtLeiRPPS)
        Me.Controls.Add(Me.mskcdOrganograma)
        Me.Controls.Add(Me.mskcdNivel)
        Me.HelpContextID = 536000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(228, 323)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCTCparametrizacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização da CTC (MPS-154)"
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskcdFaixaTempoFaltas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFaixaTempoLicencas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFaixaTempoLicencaSemVencimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFaixaTempoSuspensoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFaixaTempoDisponibilidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFaixaTempoOutros, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrCTC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrLeiRPPS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtLeiRPPS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrganograma, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdNivel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskcdFaixaTempoFaltas As SUControls.SUMask
    Public WithEvents mskcdFaixaTempoLicencas As SUControls.SUMask
    Public WithEvents mskcdFaixaTempoLicencaSemVencimento As SUControls.SUMask
    Public WithEvents mskcdFaixaTempoSuspensoes As SUControls.SUMask
    Public WithEvents mskcdFaixaTempoDisponibilidade As SUControls.SUMask
    Public WithEvents mskcdFaixaTempoOutros As SUControls.SUMask
    Public WithEvents msknrCTC As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCdVerba As SUControls.SUMask
    Public WithEvents msknrLeiRPPS As SUControls.SUMask
    Public WithEvents mskDtLeiRPPS As SUControls.SUMask
    Public WithEvents mskcdOrganograma As SUControls.SUMask
    Public WithEvents mskcdNivel As SUControls.SUMask
End Class
