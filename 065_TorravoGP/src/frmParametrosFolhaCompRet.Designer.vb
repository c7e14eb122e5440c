<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametrosFolhaCompRet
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public optParametros As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public WithEvents fraParametrosCalculo As SUControls.SUFrame
    Public WithEvents optParametros_004 As SUControls.SUOptionButton
    Public WithEvents optParametros_003 As SUControls.SUOptionButton
    Public WithEvents optParametros_002 As SUControls.SUOptionButton
    Public WithEvents optParametros_001 As SUControls.SUOptionButton
    Public WithEvents mskcdIndEconomico As SUControls.SUMask
    Public WithEvents fraSituacaoEncargos As SUControls.SUFrame
    Public WithEvents optSemEncargosPagtoFolha As SUControls.SUOptionButton
    Public WithEvents optComEncargos As SUControls.SUOptionButton
    Public WithEvents fraFolhaComplementar As SUControls.SUFrame
    Public WithEvents chkinPagamento As SUControls.SUCheckBox
    Public WithEvents chkinAcumulaDifComplementar As SUControls.SUCheckBox
    Public WithEvents chkinTransitaComplementar As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents lblcdOrgaoReduzido As SUControls.SULabel
    Public WithEvents optParametros_006 As SUControls.SUOptionButton
    Public WithEvents optParametros_005 As SUControls.SUOptionButton

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraParametrosCalculo = New SUControls.SUFrame()
        Me.optParametros_005 = New SUControls.SUOptionButton()
        Me.optParametros_006 = New SUControls.SUOptionButton()
        Me.optParametros_004 = New SUControls.SUOptionButton()
        Me.optParametros_003 = New SUControls.SUOptionButton()
        Me.optParametros_002 = New SUControls.SUOptionButton()
        Me.optParametros_001 = New SUControls.SUOptionButton()
        Me.mskcdIndEconomico = New SUControls.SUMask()
        Me.fraSituacaoEncargos = New SUControls.SUFrame()
        Me.optSemEncargosPagtoFolha = New SUControls.SUOptionButton()
        Me.optComEncargos = New SUControls.SUOptionButton()
        Me.fraFolhaComplementar = New SUControls.SUFrame()
        Me.chkinPagamento = New SUControls.SUCheckBox()
        Me.chkinAcumulaDifComplementar = New SUControls.SUCheckBox()
        Me.chkinTransitaComplementar = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label3 = New SUControls.SULabel()
        Me.lblcdOrgaoReduzido = New SUControls.SULabel()
        Me.fraParametrosCalculo.SuspendLayout()
        CType(Me.mskcdIndEconomico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraSituacaoEncargos.SuspendLayout()
        Me.fraFolhaComplementar.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraParametrosCalculo
        '
        Me.fraParametrosCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.fraParametrosCalculo.Controls.Add(Me.optParametros_005)
        Me.fraParametrosCalculo.Controls.Add(Me.optParametros_006)
        Me.fraParametrosCalculo.Controls.Add(Me.optParametros_004)
        Me.fraParametrosCalculo.Controls.Add(Me.optParametros_003)
        Me.fraParametrosCalculo.Controls.Add(Me.optParametros_002)
        Me.fraParametrosCalculo.Controls.Add(Me.optParametros_001)
        Me.fraParametrosCalculo.Controls.Add(Me.mskcdIndEconomico)
        Me.fraParametrosCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraParametrosCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraParametrosCalculo.Location = New System.Drawing.Point(4, 40)
        Me.fraParametrosCalculo.Name = "fraParametrosCalculo"
        Me.fraParametrosCalculo.Size = New System.Drawing.Size(579, 146)
        Me.fraParametrosCalculo.TabIndex = 1
        Me.fraParametrosCalculo.TabStop = False
        Me.fraParametrosCalculo.Text = "Parâmetros"
        '
        'optParametros_005
        '
        Me.optParametros_005.BackColor = System.Drawing.SystemColors.Control
        Me.optParametros_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optParametros_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optParametros_005.Location = New System.Drawing.Point(230, 102)
        Me.optParametros_005.Name = "optParametros_005"
        Me.optParametros_005.Size = New System.Drawing.Size(233, 18)
        Me.optParametros_005.TabIndex = 8
        Me.optParametros_005.Text = "Opção em branco"
        Me.optParametros_005.UseVisualStyleBackColor = False
        Me.optParametros_005.Visible = False
        '
        'optParametros_006
        '
        Me.optParametros_006.BackColor = System.Drawing.SystemColors.Control
        Me.optParametros_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optParametros_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optParametros_006.Location = New System.Drawing.Point(32, 122)
        Me.optParametros_006.Name = "optParametros_006"
        Me.optParametros_006.Size = New System.Drawing.Size(233, 18)
        Me.optParametros_006.TabIndex = 7
        Me.optParametros_006.Text = "Calcular &Somente Encargos Patronais"
        Me.optParametros_006.UseVisualStyleBackColor = False
        '
        'optParametros_004
        '
        Me.optParametros_004.BackColor = System.Drawing.SystemColors.Control
        Me.optParametros_004.Checked = True
        Me.optParametros_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optParametros_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optParametros_004.Location = New System.Drawing.Point(32, 98)
        Me.optParametros_004.Name = "optParametros_004"
        Me.optParametros_004.Size = New System.Drawing.Size(169, 18)
        Me.optParametros_004.TabIndex = 6
        Me.optParametros_004.Text = "Somente &Movimento Variável"
        Me.optParametros_004.UseVisualStyleBackColor = False
        '
        'optParametros_003
        '
        Me.optParametros_003.BackColor = System.Drawing.SystemColors.Control
        Me.optParametros_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optParametros_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optParametros_003.Location = New System.Drawing.Point(32, 59)
        Me.optParametros_003.Name = "optParametros_003"
        Me.optParametros_003.Size = New System.Drawing.Size(189, 18)
        Me.optParametros_003.TabIndex = 4
        Me.optParametros_003.Text = "Salário + % Indicador Ec&onômico"
        Me.optParametros_003.UseVisualStyleBackColor = False
        '
        'optParametros_002
        '
        Me.optParametros_002.BackColor = System.Drawing.SystemColors.Control
        Me.optParametros_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optParametros_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optParametros_002.Location = New System.Drawing.Point(32, 39)
        Me.optParametros_002.Name = "optParametros_002"
        Me.optParametros_002.Size = New System.Drawing.Size(123, 18)
        Me.optParametros_002.TabIndex = 3
        Me.optParametros_002.Text = "Salário &Retroativo"
        Me.optParametros_002.UseVisualStyleBackColor = False
        '
        'optParametros_001
        '
        Me.optParametros_001.BackColor = System.Drawing.SystemColors.Control
        Me.optParametros_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optParametros_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optParametros_001.Location = New System.Drawing.Point(32, 18)
        Me.optParametros_001.Name = "optParametros_001"
        Me.optParametros_001.Size = New System.Drawing.Size(371, 18)
        Me.optParametros_001.TabIndex = 2
        Me.optParametros_001.Text = "Calc&ular Folha Retroativa para Funcionários sem Ficha de Folha no mês"
        Me.optParametros_001.UseVisualStyleBackColor = False
        '
        'mskcdIndEconomico
        '
        Me.mskcdIndEconomico.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdIndEconomico.Caption = "Indicador Econômico para Correção:"
        Me.mskcdIndEconomico.ConsiderNullAsZero = False
        Me.mskcdIndEconomico.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdIndEconomico.DescriptionLength = 20
        Me.mskcdIndEconomico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIndEconomico.HelpButton = True
        Me.mskcdIndEconomico.KeyPreview = True
        Me.mskcdIndEconomico.Location = New System.Drawing.Point(46, 76)
        Me.mskcdIndEconomico.Mask = "###"
        Me.mskcdIndEconomico.Name = "mskcdIndEconomico"
        Me.mskcdIndEconomico.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskcdIndEconomico.Size = New System.Drawing.Size(461, 20)
        Me.mskcdIndEconomico.TabIndex = 5
        '
        'fraSituacaoEncargos
        '
        Me.fraSituacaoEncargos.BackColor = System.Drawing.SystemColors.Control
        Me.fraSituacaoEncargos.Controls.Add(Me.optSemEncargosPagtoFolha)
        Me.fraSituacaoEncargos.Controls.Add(Me.optComEncargos)
        Me.fraSituacaoEncargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSituacaoEncargos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSituacaoEncargos.Location = New System.Drawing.Point(4, 192)
        Me.fraSituacaoEncargos.Name = "fraSituacaoEncargos"
        Me.fraSituacaoEncargos.Size = New System.Drawing.Size(579, 49)
        Me.fraSituacaoEncargos.TabIndex = 7
        Me.fraSituacaoEncargos.TabStop = False
        Me.fraSituacaoEncargos.Text = "Situação dos Encargos"
        '
        'optSemEncargosPagtoFolha
        '
        Me.optSemEncargosPagtoFolha.BackColor = System.Drawing.SystemColors.Control
        Me.optSemEncargosPagtoFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSemEncargosPagtoFolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSemEncargosPagtoFolha.Location = New System.Drawing.Point(260, 20)
        Me.optSemEncargosPagtoFolha.Name = "optSemEncargosPagtoFolha"
        Me.optSemEncargosPagtoFolha.Size = New System.Drawing.Size(229, 18)
        Me.optSemEncargosPagtoFolha.TabIndex = 9
        Me.optSemEncargosPagtoFolha.TabStop = True
        Me.optSemEncargosPagtoFolha.Text = "&Sem encargos"
        Me.optSemEncargosPagtoFolha.UseVisualStyleBackColor = False
        '
        'optComEncargos
        '
        Me.optComEncargos.BackColor = System.Drawing.SystemColors.Control
        Me.optComEncargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optComEncargos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optComEncargos.Location = New System.Drawing.Point(64, 20)
        Me.optComEncargos.Name = "optComEncargos"
        Me.optComEncargos.Size = New System.Drawing.Size(95, 18)
        Me.optComEncargos.TabIndex = 8
        Me.optComEncargos.TabStop = True
        Me.optComEncargos.Text = "Com enc&argos"
        Me.optComEncargos.UseVisualStyleBackColor = False
        '
        'fraFolhaComplementar
        '
        Me.fraFolhaComplementar.BackColor = System.Drawing.SystemColors.Control
        Me.fraFolhaComplementar.Controls.Add(Me.chkinPagamento)
        Me.fraFolhaComplementar.Controls.Add(Me.chkinAcumulaDifComplementar)
        Me.fraFolhaComplementar.Controls.Add(Me.chkinTransitaComplementar)
        Me.fraFolhaComplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFolhaComplementar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFolhaComplementar.Location = New System.Drawing.Point(4, 247)
        Me.fraFolhaComplementar.Name = "fraFolhaComplementar"
        Me.fraFolhaComplementar.Size = New System.Drawing.Size(579, 74)
        Me.fraFolhaComplementar.TabIndex = 10
        Me.fraFolhaComplementar.TabStop = False
        Me.fraFolhaComplementar.Text = "Folha Complementar"
        '
        'chkinPagamento
        '
        Me.chkinPagamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkinPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinPagamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinPagamento.Location = New System.Drawing.Point(34, 33)
        Me.chkinPagamento.Name = "chkinPagamento"
        Me.chkinPagamento.Size = New System.Drawing.Size(199, 18)
        Me.chkinPagamento.TabIndex = 12
        Me.chkinPagamento.Text = "&Pagar complemento junto na Folha"
        Me.chkinPagamento.UseVisualStyleBackColor = False
        '
        'chkinAcumulaDifComplementar
        '
        Me.chkinAcumulaDifComplementar.BackColor = System.Drawing.SystemColors.Control
        Me.chkinAcumulaDifComplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinAcumulaDifComplementar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinAcumulaDifComplementar.Location = New System.Drawing.Point(34, 51)
        Me.chkinAcumulaDifComplementar.Name = "chkinAcumulaDifComplementar"
        Me.chkinAcumulaDifComplementar.Size = New System.Drawing.Size(243, 18)
        Me.chkinAcumulaDifComplementar.TabIndex = 13
        Me.chkinAcumulaDifComplementar.Text = "Pagar a &diferença complementar acumulada"
        Me.chkinAcumulaDifComplementar.UseVisualStyleBackColor = False
        '
        'chkinTransitaComplementar
        '
        Me.chkinTransitaComplementar.BackColor = System.Drawing.SystemColors.Control
        Me.chkinTransitaComplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinTransitaComplementar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinTransitaComplementar.Location = New System.Drawing.Point(34, 16)
        Me.chkinTransitaComplementar.Name = "chkinTransitaComplementar"
        Me.chkinTransitaComplementar.Size = New System.Drawing.Size(177, 18)
        Me.chkinTransitaComplementar.TabIndex = 11
        Me.chkinTransitaComplementar.Text = "&Transitar na Folha Mensal"
        Me.chkinTransitaComplementar.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(588, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 17)
        Me.Label3.TabIndex = 14
        '
        'lblcdOrgaoReduzido
        '
        Me.lblcdOrgaoReduzido.BackColor = System.Drawing.SystemColors.Control
        Me.lblcdOrgaoReduzido.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblcdOrgaoReduzido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcdOrgaoReduzido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcdOrgaoReduzido.Location = New System.Drawing.Point(653, 267)
        Me.lblcdOrgaoReduzido.Name = "lblcdOrgaoReduzido"
        Me.lblcdOrgaoReduzido.Size = New System.Drawing.Size(41, 17)
        Me.lblcdOrgaoReduzido.TabIndex = 15
        '
        'frmParametrosFolhaCompRet
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(588, 324)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraParametrosCalculo)
        Me.Controls.Add(Me.fraSituacaoEncargos)
        Me.Controls.Add(Me.fraFolhaComplementar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblcdOrgaoReduzido)
        Me.HelpContextID = 99930
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(306, 104)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmParametrosFolhaCompRet"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização da Folha Complementar e Retroativa"
        Me.fraParametrosCalculo.ResumeLayout(False)
        CType(Me.mskcdIndEconomico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraSituacaoEncargos.ResumeLayout(False)
        Me.fraFolhaComplementar.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
