<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBalanceteDespesaExtra
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBalanceteDespesaExtra))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.chkDespesasAnteriorPaga = New SUControls.SUCheckBox()
        Me.chkEstorno = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraOrdenacao = New SUControls.SUFrame()
        Me.optOrdenadaCodigoContaContabil = New SUControls.SUOptionButton()
        Me.optOrdenacaoDescricaoContaContabil = New SUControls.SUOptionButton()
        Me.fraPeriodo = New SUControls.SUFrame()
        Me.mskDtInicial = New SUControls.SUMask()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D3.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.fraOrdenacao.SuspendLayout()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.mskDtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(8, 38)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(430, 53)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.suDTLong
        Me.mskcdUG.DescriptionLength = 25
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.MaxLength = 4
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskcdUG.Size = New System.Drawing.Size(376, 19)
        Me.mskcdUG.TabIndex = 1
        Me.mskcdUG.Text = ""
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(8, 144)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(430, 69)
        Me.Frame3D3.TabIndex = 5
        Me.Frame3D3.Text = "Listar"
        '
        'chkDespesasAnteriorPaga
        '
        Me.chkDespesasAnteriorPaga.BackColor = System.Drawing.SystemColors.Control
        Me.chkDespesasAnteriorPaga.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDespesasAnteriorPaga.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDespesasAnteriorPaga.Location = New System.Drawing.Point(24, 16)
        Me.chkDespesasAnteriorPaga.Name = "chkDespesasAnteriorPaga"
        Me.chkDespesasAnteriorPaga.Size = New System.Drawing.Size(239, 21)
        Me.chkDespesasAnteriorPaga.TabIndex = 6
        Me.chkDespesasAnteriorPaga.Text = "D&espesa Anterior Paga"
        '
        'chkEstorno
        '
        Me.chkEstorno.BackColor = System.Drawing.SystemColors.Control
        Me.chkEstorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEstorno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEstorno.Location = New System.Drawing.Point(24, 40)
        Me.chkEstorno.Name = "chkEstorno"
        Me.chkEstorno.Size = New System.Drawing.Size(279, 21)
        Me.chkEstorno.TabIndex = 8
        Me.chkEstorno.Text = "Con&siderando Lançamentos de Estorno"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(447, 39)
        Me.sbbButtonBar.TabIndex = 7
        SUButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(73)
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(67)
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Configura"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'fraOrdenacao
        '
        Me.fraOrdenacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrdenacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrdenacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrdenacao.Location = New System.Drawing.Point(8, 220)
        Me.fraOrdenacao.Name = "fraOrdenacao"
        Me.fraOrdenacao.Size = New System.Drawing.Size(431, 51)
        Me.fraOrdenacao.TabIndex = 9
        Me.fraOrdenacao.Text = "Ordenação"
        '
        'optOrdenadaCodigoContaContabil
        '
        Me.optOrdenadaCodigoContaContabil.BackColor = System.Drawing.SystemColors.Control
        Me.optOrdenadaCodigoContaContabil.Caption = "Código da Conta Contábil"
        Me.optOrdenadaCodigoContaContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOrdenadaCodigoContaContabil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOrdenadaCodigoContaContabil.Location = New System.Drawing.Point(12, 18)
        Me.optOrdenadaCodigoContaContabil.Name = "optOrdenadaCodigoContaContabil"
        Me.optOrdenadaCodigoContaContabil.Size = New System.Drawing.Size(149, 25)
        Me.optOrdenadaCodigoContaContabil.TabIndex = 11
        Me.optOrdenadaCodigoContaContabil.TabStop = True
        '
        'optOrdenacaoDescricaoContaContabil
        '
        Me.optOrdenacaoDescricaoContaContabil.BackColor = System.Drawing.SystemColors.Control
        Me.optOrdenacaoDescricaoContaContabil.Caption = "Descrição da Conta Contábil"
        Me.optOrdenacaoDescricaoContaContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOrdenacaoDescricaoContaContabil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOrdenacaoDescricaoContaContabil.Location = New System.Drawing.Point(168, 18)
        Me.optOrdenacaoDescricaoContaContabil.Name = "optOrdenacaoDescricaoContaContabil"
        Me.optOrdenacaoDescricaoContaContabil.Size = New System.Drawing.Size(163, 25)
        Me.optOrdenacaoDescricaoContaContabil.TabIndex = 10
        Me.optOrdenacaoDescricaoContaContabil.TabStop = True
        Me.optOrdenacaoDescricaoContaContabil.Value = True
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(8, 96)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(415, 41)
        Me.fraPeriodo.TabIndex = 2
        Me.fraPeriodo.Text = "Período"
        '
        'mskDtInicial
        '
        Me.mskDtInicial.Caption = "Data Inicial:"
        Me.mskDtInicial.ConsiderNullAsZero = False
        Me.mskDtInicial.DataType = SUControls.SUMaskDataType.suDTDate
        Me.mskDtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicial.HelpButton = True
        Me.mskDtInicial.Location = New System.Drawing.Point(10, 16)
        Me.mskDtInicial.Mask = "DD/MM/YYYY"
        Me.mskDtInicial.Name = "mskDtInicial"
        Me.mskDtInicial.Size = New System.Drawing.Size(159, 19)
        Me.mskDtInicial.TabIndex = 3
        Me.mskDtInicial.Text = ""
        Me.mskDtInicial.Version = SUControls.SUMaskButton.suPadraoVersao01
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Data Final:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.suDTDate
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.Location = New System.Drawing.Point(194, 16)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Size = New System.Drawing.Size(155, 19)
        Me.mskdtFinal.TabIndex = 4
        Me.mskdtFinal.Text = ""
        Me.mskdtFinal.Version = SUControls.SUMaskButton.suPadraoVersao01
        '
        'frmBalanceteDespesaExtra
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(447, 280)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(394, 221)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmBalanceteDespesaExtra"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Balancete dos Dispêndios Extraorçamentários"
        Me.Controls.Add(Me.Frame3D4)
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.Frame3D3)
        Me.Frame3D3.Controls.Add(Me.chkDespesasAnteriorPaga)
        Me.Frame3D3.Controls.Add(Me.chkEstorno)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraOrdenacao)
        Me.fraOrdenacao.Controls.Add(Me.optOrdenadaCodigoContaContabil)
        Me.fraOrdenacao.Controls.Add(Me.optOrdenacaoDescricaoContaContabil)
        Me.Controls.Add(Me.fraPeriodo)
        Me.fraPeriodo.Controls.Add(Me.mskDtInicial)
        Me.fraPeriodo.Controls.Add(Me.mskdtFinal)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.fraOrdenacao.ResumeLayout(False)
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.mskDtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents chkDespesasAnteriorPaga As SUControls.SUCheckBox
    Public WithEvents chkEstorno As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraOrdenacao As SUControls.SUFrame
    Public WithEvents optOrdenadaCodigoContaContabil As SUControls.SUOptionButton
    Public WithEvents optOrdenacaoDescricaoContaContabil As SUControls.SUOptionButton
    Public WithEvents fraPeriodo As SUControls.SUFrame
    Public WithEvents mskDtInicial As SUControls.SUMask
    Public WithEvents mskdtFinal As SUControls.SUMask
End Class
