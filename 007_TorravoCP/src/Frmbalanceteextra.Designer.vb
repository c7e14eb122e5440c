<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBalanceteExtra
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBalanceteExtra))
		Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
		Me.fraPeriodo = New SUControls.SUFrame
		Me.mskDtInicial = New SUControls.SUMask
		Me.mskDtFinal = New SUControls.SUMask
		Me.Frame3D4 = New SUControls.SUFrame
		Me.mskcdUG = New SUControls.SUMask
		Me.Frame3D3 = New SUControls.SUFrame
		Me.chkDespesaDispendio = New SUControls.SUCheckBox
		Me.chkDespesaIngresso = New SUControls.SUCheckBox
		Me.chkEstorno = New SUControls.SUCheckBox
		Me.sbbButtonBar = New SUControls.SUButtonBar
		Me.fraOrdenacao = New SUControls.SUFrame
		Me.optOrdenadaCodigoContaContabil = New SUControls.SUOptionButton
		Me.optOrdenacaoDescricaoContaContabil = New SUControls.SUOptionButton
		Me.fraPeriodo.SuspendLayout()
		CType(Me.mskDtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskDtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame3D4.SuspendLayout()
		CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame3D3.SuspendLayout()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraOrdenacao.SuspendLayout()
		Me.SuspendLayout()
		'
		'fraPeriodo
		'
		Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
		Me.fraPeriodo.Controls.Add(Me.mskDtInicial)
		Me.fraPeriodo.Controls.Add(Me.mskDtFinal)
		Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraPeriodo.Location = New System.Drawing.Point(8, 96)
		Me.fraPeriodo.Name = "fraPeriodo"
		Me.fraPeriodo.Size = New System.Drawing.Size(385, 41)
		Me.fraPeriodo.TabIndex = 2
		Me.fraPeriodo.TabStop = False
		Me.fraPeriodo.Text = "Período"
		'
		'mskDtInicial
		'
		Me.mskDtInicial.Caption = "Data Inicial:"
		Me.mskDtInicial.ConsiderNullAsZero = False
		Me.mskDtInicial.DataType = SUControls.SUMaskDataType.dtDateTime
		Me.mskDtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDtInicial.HelpButton = True
		Me.mskDtInicial.KeyPreview = True
		Me.mskDtInicial.Location = New System.Drawing.Point(10, 16)
		Me.mskDtInicial.Mask = "DD/MM/YYYY"
		Me.mskDtInicial.Name = "mskDtInicial"
		Me.mskDtInicial.Size = New System.Drawing.Size(163, 20)
		Me.mskDtInicial.TabIndex = 3
		Me.mskDtInicial.Version = SUControls.SUMaskButton.muSUMask1
		'
		'mskDtFinal
		'
		Me.mskDtFinal.Caption = "Data Final:"
		Me.mskDtFinal.ConsiderNullAsZero = False
		Me.mskDtFinal.DataType = SUControls.SUMaskDataType.dtDateTime
		Me.mskDtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDtFinal.HelpButton = True
		Me.mskDtFinal.KeyPreview = True
		Me.mskDtFinal.Location = New System.Drawing.Point(194, 16)
		Me.mskDtFinal.Mask = "DD/MM/YYYY"
		Me.mskDtFinal.Name = "mskDtFinal"
		Me.mskDtFinal.Size = New System.Drawing.Size(159, 20)
		Me.mskDtFinal.TabIndex = 4
		Me.mskDtFinal.Version = SUControls.SUMaskButton.muSUMask1
		'
		'Frame3D4
		'
		Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D4.Controls.Add(Me.mskcdUG)
		Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D4.Location = New System.Drawing.Point(8, 39)
		Me.Frame3D4.Name = "Frame3D4"
		Me.Frame3D4.Size = New System.Drawing.Size(385, 53)
		Me.Frame3D4.TabIndex = 0
		Me.Frame3D4.TabStop = False
		Me.Frame3D4.Text = "Unidade Gestora"
		'
		'mskcdUG
		'
		Me.mskcdUG.Caption = "Código:"
		Me.mskcdUG.ConsiderNullAsZero = False
		Me.mskcdUG.DataType = SUControls.SUMaskDataType.dtString
		Me.mskcdUG.DescriptionLength = 22
		Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskcdUG.HelpButton = True
		Me.mskcdUG.KeyPreview = True
		Me.mskcdUG.Location = New System.Drawing.Point(8, 20)
		Me.mskcdUG.Mask = "0000"
		Me.mskcdUG.Name = "mskcdUG"
		Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.muDescription
		Me.mskcdUG.Size = New System.Drawing.Size(356, 20)
		Me.mskcdUG.TabIndex = 1
		'
		'Frame3D3
		'
		Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
		Me.Frame3D3.Controls.Add(Me.chkDespesaDispendio)
		Me.Frame3D3.Controls.Add(Me.chkDespesaIngresso)
		Me.Frame3D3.Controls.Add(Me.chkEstorno)
		Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame3D3.Location = New System.Drawing.Point(8, 147)
		Me.Frame3D3.Name = "Frame3D3"
		Me.Frame3D3.Size = New System.Drawing.Size(385, 89)
		Me.Frame3D3.TabIndex = 5
		Me.Frame3D3.TabStop = False
		Me.Frame3D3.Text = "Listar"
		'
		'chkDespesaDispendio
		'
		Me.chkDespesaDispendio.BackColor = System.Drawing.SystemColors.Control
		Me.chkDespesaDispendio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDespesaDispendio.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDespesaDispendio.Location = New System.Drawing.Point(24, 40)
		Me.chkDespesaDispendio.Name = "chkDespesaDispendio"
		Me.chkDespesaDispendio.Size = New System.Drawing.Size(297, 21)
		Me.chkDespesaDispendio.TabIndex = 7
		Me.chkDespesaDispendio.Text = "D&espesa Anterior Paga (Dispêndios Extraorçamentários)"
		Me.chkDespesaDispendio.UseVisualStyleBackColor = False
		'
		'chkDespesaIngresso
		'
		Me.chkDespesaIngresso.BackColor = System.Drawing.SystemColors.Control
		Me.chkDespesaIngresso.Checked = True
		Me.chkDespesaIngresso.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkDespesaIngresso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDespesaIngresso.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDespesaIngresso.Location = New System.Drawing.Point(24, 22)
		Me.chkDespesaIngresso.Name = "chkDespesaIngresso"
		Me.chkDespesaIngresso.Size = New System.Drawing.Size(323, 18)
		Me.chkDespesaIngresso.TabIndex = 6
		Me.chkDespesaIngresso.Text = "D&espesas a Liquidar e a Pagar (Ingressos Extraorçamentários)"
		Me.chkDespesaIngresso.UseVisualStyleBackColor = False
		'
		'chkEstorno
		'
		Me.chkEstorno.BackColor = System.Drawing.SystemColors.Control
		Me.chkEstorno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkEstorno.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkEstorno.Location = New System.Drawing.Point(24, 64)
		Me.chkEstorno.Name = "chkEstorno"
		Me.chkEstorno.Size = New System.Drawing.Size(227, 18)
		Me.chkEstorno.TabIndex = 8
		Me.chkEstorno.Text = "Con&siderando Lançamentos de Estorno"
		Me.chkEstorno.UseVisualStyleBackColor = False
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SuButtonBarButton5.AccessKey = "I"
		SuButtonBarButton5.Default = True
		SuButtonBarButton5.Text = "Imprime"
		SuButtonBarButton1.AccessKey = "C"
		SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
		SuButtonBarButton1.Text = "Configura"
		SuButtonBarButton2.AccessKey = "L"
		SuButtonBarButton2.CausesValidation = False
		SuButtonBarButton2.Default = True
		SuButtonBarButton2.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(404, 39)
		Me.sbbButtonBar.TabIndex = 12
		'
		'fraOrdenacao
		'
		Me.fraOrdenacao.BackColor = System.Drawing.SystemColors.Control
		Me.fraOrdenacao.Controls.Add(Me.optOrdenadaCodigoContaContabil)
		Me.fraOrdenacao.Controls.Add(Me.optOrdenacaoDescricaoContaContabil)
		Me.fraOrdenacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraOrdenacao.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraOrdenacao.Location = New System.Drawing.Point(8, 244)
		Me.fraOrdenacao.Name = "fraOrdenacao"
		Me.fraOrdenacao.Size = New System.Drawing.Size(385, 55)
		Me.fraOrdenacao.TabIndex = 9
		Me.fraOrdenacao.TabStop = False
		Me.fraOrdenacao.Text = "Ordenação"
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
		'optOrdenacaoDescricaoContaContabil
		'
		Me.optOrdenacaoDescricaoContaContabil.BackColor = System.Drawing.SystemColors.Control
		Me.optOrdenacaoDescricaoContaContabil.Checked = True
		Me.optOrdenacaoDescricaoContaContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optOrdenacaoDescricaoContaContabil.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optOrdenacaoDescricaoContaContabil.Location = New System.Drawing.Point(178, 18)
		Me.optOrdenacaoDescricaoContaContabil.Name = "optOrdenacaoDescricaoContaContabil"
		Me.optOrdenacaoDescricaoContaContabil.Size = New System.Drawing.Size(163, 25)
		Me.optOrdenacaoDescricaoContaContabil.TabIndex = 11
		Me.optOrdenacaoDescricaoContaContabil.TabStop = True
		Me.optOrdenacaoDescricaoContaContabil.Text = "Descrição da Conta Contábil"
		Me.optOrdenacaoDescricaoContaContabil.UseVisualStyleBackColor = False
		'
		'frmBalanceteExtra
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(404, 311)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.fraPeriodo)
		Me.Controls.Add(Me.Frame3D4)
		Me.Controls.Add(Me.Frame3D3)
		Me.Controls.Add(Me.fraOrdenacao)
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(310, 290)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmBalanceteExtra"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Balancete Extraorçamentário"
		Me.fraPeriodo.ResumeLayout(False)
		CType(Me.mskDtInicial, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskDtFinal, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame3D4.ResumeLayout(False)
		CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame3D3.ResumeLayout(False)
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraOrdenacao.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents fraPeriodo As SUControls.SUFrame
	Public WithEvents mskDtInicial As SUControls.SUMask
	Public WithEvents mskDtFinal As SUControls.SUMask
	Public WithEvents Frame3D4 As SUControls.SUFrame
	Public WithEvents mskcdUG As SUControls.SUMask
	Public WithEvents Frame3D3 As SUControls.SUFrame
	Public WithEvents chkDespesaDispendio As SUControls.SUCheckBox
	Public WithEvents chkDespesaIngresso As SUControls.SUCheckBox
	Public WithEvents chkEstorno As SUControls.SUCheckBox
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	Public WithEvents fraOrdenacao As SUControls.SUFrame
	Public WithEvents optOrdenadaCodigoContaContabil As SUControls.SUOptionButton
	Public WithEvents optOrdenacaoDescricaoContaContabil As SUControls.SUOptionButton
End Class
