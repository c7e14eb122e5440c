<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBalanceteReceitaExtra
    Inherits SUControls.SUForm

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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBalanceteReceitaExtra))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraOrdenacao = New SUControls.SUFrame()
        Me.optOrdenacaoDescricaoContaContabil = New SUControls.SUOptionButton()
        Me.optOrdenadaCodigoContaContabil = New SUControls.SUOptionButton()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.chkEstorno = New SUControls.SUCheckBox()
        Me.chkDespesasPagar = New SUControls.SUCheckBox()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.mskDtInicial = New SUControls.SUMask()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraOrdenacao.SuspendLayout()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D3.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskDtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraOrdenacao
        '
        Me.fraOrdenacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrdenacao.Controls.Add(Me.optOrdenacaoDescricaoContaContabil)
        Me.fraOrdenacao.Controls.Add(Me.optOrdenadaCodigoContaContabil)
        Me.fraOrdenacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrdenacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrdenacao.Location = New System.Drawing.Point(8, 224)
        Me.fraOrdenacao.Name = "fraOrdenacao"
        Me.fraOrdenacao.Size = New System.Drawing.Size(415, 55)
        Me.fraOrdenacao.TabIndex = 9
        Me.fraOrdenacao.TabStop = False
        Me.fraOrdenacao.Text = "Ordenação"
        '
        'optOrdenacaoDescricaoContaContabil
        '
        Me.optOrdenacaoDescricaoContaContabil.BackColor = System.Drawing.SystemColors.Control
        Me.optOrdenacaoDescricaoContaContabil.Checked = True
        Me.optOrdenacaoDescricaoContaContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOrdenacaoDescricaoContaContabil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOrdenacaoDescricaoContaContabil.Location = New System.Drawing.Point(168, 18)
        Me.optOrdenacaoDescricaoContaContabil.Name = "optOrdenacaoDescricaoContaContabil"
        Me.optOrdenacaoDescricaoContaContabil.Size = New System.Drawing.Size(163, 25)
        Me.optOrdenacaoDescricaoContaContabil.TabIndex = 11
        Me.optOrdenacaoDescricaoContaContabil.TabStop = True
        Me.optOrdenacaoDescricaoContaContabil.Text = "Descrição da Conta Contábil"
        Me.optOrdenacaoDescricaoContaContabil.UseVisualStyleBackColor = False
        '
        'optOrdenadaCodigoContaContabil
        '
        Me.optOrdenadaCodigoContaContabil.BackColor = System.Drawing.SystemColors.Control
        Me.optOrdenadaCodigoContaContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOrdenadaCodigoContaContabil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOrdenadaCodigoContaContabil.Location = New System.Drawing.Point(12, 18)
        Me.optOrdenadaCodigoContaContabil.Name = "optOrdenadaCodigoContaContabil"
        Me.optOrdenadaCodigoContaContabil.Size = New System.Drawing.Size(149, 25)
        Me.optOrdenadaCodigoContaContabil.TabIndex = 10
        Me.optOrdenadaCodigoContaContabil.TabStop = True
        Me.optOrdenadaCodigoContaContabil.Text = "Código da Conta Contábil"
        Me.optOrdenadaCodigoContaContabil.UseVisualStyleBackColor = False
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(8, 40)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(415, 53)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.sumInteger
        Me.mskcdUG.DescriptionLength = 25
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.sumNone
        Me.mskcdUG.Size = New System.Drawing.Size(377, 20)
        Me.mskcdUG.TabIndex = 1
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.chkEstorno)
        Me.Frame3D3.Controls.Add(Me.chkDespesasPagar)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(8, 147)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(415, 73)
        Me.Frame3D3.TabIndex = 5
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Listar"
        '
        'chkEstorno
        '
        Me.chkEstorno.BackColor = System.Drawing.SystemColors.Control
        Me.chkEstorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEstorno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEstorno.Location = New System.Drawing.Point(20, 44)
        Me.chkEstorno.Name = "chkEstorno"
        Me.chkEstorno.Size = New System.Drawing.Size(231, 18)
        Me.chkEstorno.TabIndex = 7
        Me.chkEstorno.Text = "Con&siderando Lançamentos de Estorno"
        Me.chkEstorno.UseVisualStyleBackColor = False
        '
        'chkDespesasPagar
        '
        Me.chkDespesasPagar.BackColor = System.Drawing.SystemColors.Control
        Me.chkDespesasPagar.Checked = True
        Me.chkDespesasPagar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDespesasPagar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDespesasPagar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDespesasPagar.Location = New System.Drawing.Point(20, 20)
        Me.chkDespesasPagar.Name = "chkDespesasPagar"
        Me.chkDespesasPagar.Size = New System.Drawing.Size(239, 18)
        Me.chkDespesasPagar.TabIndex = 6
        Me.chkDespesasPagar.Text = "D&espesas a Liquidar e a Pagar"
        Me.chkDespesasPagar.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.mskDtInicial)
        Me.Frame3D1.Controls.Add(Me.mskdtFinal)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 100)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(415, 41)
        Me.Frame3D1.TabIndex = 2
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Período"
        '
        'mskDtInicial
        '
        Me.mskDtInicial.Caption = "Data Inicial:"
        Me.mskDtInicial.ConsiderNullAsZero = False
        Me.mskDtInicial.DataType = SUControls.SUMaskDataType.sumDate
        Me.mskDtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicial.HelpButton = True
        Me.mskDtInicial.KeyPreview = True
        Me.mskDtInicial.Location = New System.Drawing.Point(10, 16)
        Me.mskDtInicial.Mask = "DD/MM/YYYY"
        Me.mskDtInicial.Name = "mskDtInicial"
        Me.mskDtInicial.Size = New System.Drawing.Size(163, 20)
        Me.mskDtInicial.TabIndex = 3
        Me.mskDtInicial.Version = SUControls.SUMaskButton.sumNormal
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Data Final:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.sumDate
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.KeyPreview = True
        Me.mskdtFinal.Location = New System.Drawing.Point(194, 16)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Size = New System.Drawing.Size(160, 20)
        Me.mskdtFinal.TabIndex = 4
        Me.mskdtFinal.Version = SUControls.SUMaskButton.sumNormal
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(435, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'frmBalanceteReceitaExtra
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(435, 288)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraOrdenacao)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.Frame3D1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(393, 136)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmBalanceteReceitaExtra"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Balancete dos Ingressos Extraorçamentários"
        Me.fraOrdenacao.ResumeLayout(False)
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D3.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskDtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraOrdenacao As SUControls.SUFrame
    Public WithEvents optOrdenacaoDescricaoContaContabil As SUControls.SUOptionButton
    Public WithEvents optOrdenadaCodigoContaContabil As SUControls.SUOptionButton
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents chkEstorno As SUControls.SUCheckBox
    Public WithEvents chkDespesasPagar As SUControls.SUCheckBox
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskDtInicial As SUControls.SUMask
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
