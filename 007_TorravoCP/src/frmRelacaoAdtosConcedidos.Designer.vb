#Region " Imports "

Imports SULibrary
Imports SUControls

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelacaoAdtosConcedidos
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
Dim SuButtonBarButton11 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelacaoAdtosConcedidos))
Dim SuButtonBarButton12 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
Me.fraOrdenacao = New SUControls.SUFrame()
Me.optOrdenacao_002 = New SUControls.SUOptionButton()
Me.optOrdenacao_001 = New SUControls.SUOptionButton()
Me.optOrdenacao_000 = New SUControls.SUOptionButton()
Me.fraRecursosAntecipados = New SUControls.SUFrame()
Me.optRecursosAntecipados_002 = New SUControls.SUOptionButton()
Me.optRecursosAntecipados_001 = New SUControls.SUOptionButton()
Me.optRecursosAntecipados_000 = New SUControls.SUOptionButton()
Me.Frame3D4 = New SUControls.SUFrame()
Me.mskcdCredor = New SUControls.SUMask()
Me.lblnmCredor = New SUControls.SULabel()
Me.Frame3D2 = New SUControls.SUFrame()
Me.mskcdUnidade = New SUControls.SUMask()
Me.mskcdOrgao = New SUControls.SUMask()
Me.mskcdDepartamento = New SUControls.SUMask()
Me.lblmskDepartamento = New SUControls.SULabel()
Me.lbldsDepartamento = New SUControls.SULabel()
Me.lbldsUnidade = New SUControls.SULabel()
Me.lbldsOrgao = New SUControls.SULabel()
Me.fraLancamento = New SUControls.SUFrame()
Me.chkLancamento = New SUControls.SUCheckBox()
Me.Frame3D3 = New SUControls.SUFrame()
Me.mskcdUG = New SUControls.SUMask()
Me.lbldsUnidadeGestora = New SUControls.SULabel()
Me.Frame3D1 = New SUControls.SUFrame()
Me.mskdtInicial = New SUControls.SUMask()
Me.mskdtFinal = New SUControls.SUMask()
Me.fraTipoEmpenho = New SUControls.SUFrame()
Me.lstCategoriaEmpenho = New SUControls.SUListBox()
Me.sbbButtonBar = New SUControls.SUButtonBar()
Me.imgConsideraLancamentosFuturos = New SUControls.SUImage()
Me.fraOrdenacao.SuspendLayout()
Me.fraRecursosAntecipados.SuspendLayout()
Me.Frame3D4.SuspendLayout()
CType(Me.mskcdCredor, System.ComponentModel.ISupportInitialize).BeginInit()
Me.Frame3D2.SuspendLayout()
CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
Me.fraLancamento.SuspendLayout()
Me.Frame3D3.SuspendLayout()
CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
Me.Frame3D1.SuspendLayout()
CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
Me.fraTipoEmpenho.SuspendLayout()
CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.imgConsideraLancamentosFuturos, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'fraOrdenacao
'
Me.fraOrdenacao.BackColor = System.Drawing.SystemColors.Control
Me.fraOrdenacao.Controls.Add(Me.optOrdenacao_002)
Me.fraOrdenacao.Controls.Add(Me.optOrdenacao_001)
Me.fraOrdenacao.Controls.Add(Me.optOrdenacao_000)
Me.fraOrdenacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.fraOrdenacao.ForeColor = System.Drawing.SystemColors.ControlText
Me.fraOrdenacao.Location = New System.Drawing.Point(8, 296)
Me.fraOrdenacao.Name = "fraOrdenacao"
Me.fraOrdenacao.Size = New System.Drawing.Size(417, 49)
Me.fraOrdenacao.TabIndex = 9
Me.fraOrdenacao.TabStop = False
Me.fraOrdenacao.Text = "Ordenação"
'
'optOrdenacao_002
'
Me.optOrdenacao_002.BackColor = System.Drawing.SystemColors.Control
Me.optOrdenacao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.optOrdenacao_002.ForeColor = System.Drawing.SystemColors.ControlText
Me.optOrdenacao_002.Location = New System.Drawing.Point(216, 24)
Me.optOrdenacao_002.Name = "optOrdenacao_002"
Me.optOrdenacao_002.Size = New System.Drawing.Size(195, 18)
Me.optOrdenacao_002.TabIndex = 11
Me.optOrdenacao_002.TabStop = True
Me.optOrdenacao_002.Text = "Da&ta limite de prestação de contas"
Me.optOrdenacao_002.UseVisualStyleBackColor = False
'
'optOrdenacao_001
'
Me.optOrdenacao_001.BackColor = System.Drawing.SystemColors.Control
Me.optOrdenacao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.optOrdenacao_001.ForeColor = System.Drawing.SystemColors.ControlText
Me.optOrdenacao_001.Location = New System.Drawing.Point(151, 24)
Me.optOrdenacao_001.Name = "optOrdenacao_001"
Me.optOrdenacao_001.Size = New System.Drawing.Size(59, 18)
Me.optOrdenacao_001.TabIndex = 10
Me.optOrdenacao_001.TabStop = True
Me.optOrdenacao_001.Text = "Cre&dor"
Me.optOrdenacao_001.UseVisualStyleBackColor = False
'
'optOrdenacao_000
'
Me.optOrdenacao_000.BackColor = System.Drawing.SystemColors.Control
Me.optOrdenacao_000.Checked = True
Me.optOrdenacao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.optOrdenacao_000.ForeColor = System.Drawing.SystemColors.ControlText
Me.optOrdenacao_000.Location = New System.Drawing.Point(8, 24)
Me.optOrdenacao_000.Name = "optOrdenacao_000"
Me.optOrdenacao_000.Size = New System.Drawing.Size(138, 18)
Me.optOrdenacao_000.TabIndex = 9
Me.optOrdenacao_000.TabStop = True
Me.optOrdenacao_000.Text = "C&ategoria de Empenho"
Me.optOrdenacao_000.UseVisualStyleBackColor = False
'
'fraRecursosAntecipados
'
Me.fraRecursosAntecipados.BackColor = System.Drawing.SystemColors.Control
Me.fraRecursosAntecipados.Controls.Add(Me.optRecursosAntecipados_002)
Me.fraRecursosAntecipados.Controls.Add(Me.optRecursosAntecipados_001)
Me.fraRecursosAntecipados.Controls.Add(Me.optRecursosAntecipados_000)
Me.fraRecursosAntecipados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.fraRecursosAntecipados.ForeColor = System.Drawing.SystemColors.ControlText
Me.fraRecursosAntecipados.Location = New System.Drawing.Point(8, 240)
Me.fraRecursosAntecipados.Name = "fraRecursosAntecipados"
Me.fraRecursosAntecipados.Size = New System.Drawing.Size(417, 49)
Me.fraRecursosAntecipados.TabIndex = 6
Me.fraRecursosAntecipados.TabStop = False
Me.fraRecursosAntecipados.Text = "Recursos Antecipados"
'
'optRecursosAntecipados_002
'
Me.optRecursosAntecipados_002.BackColor = System.Drawing.SystemColors.Control
Me.optRecursosAntecipados_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.optRecursosAntecipados_002.ForeColor = System.Drawing.SystemColors.ControlText
Me.optRecursosAntecipados_002.Location = New System.Drawing.Point(208, 16)
Me.optRecursosAntecipados_002.Name = "optRecursosAntecipados_002"
Me.optRecursosAntecipados_002.Size = New System.Drawing.Size(91, 25)
Me.optRecursosAntecipados_002.TabIndex = 8
Me.optRecursosAntecipados_002.TabStop = True
Me.optRecursosAntecipados_002.Text = "&Pendentes"
Me.optRecursosAntecipados_002.UseVisualStyleBackColor = False
'
'optRecursosAntecipados_001
'
Me.optRecursosAntecipados_001.BackColor = System.Drawing.SystemColors.Control
Me.optRecursosAntecipados_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.optRecursosAntecipados_001.ForeColor = System.Drawing.SystemColors.ControlText
Me.optRecursosAntecipados_001.Location = New System.Drawing.Point(104, 16)
Me.optRecursosAntecipados_001.Name = "optRecursosAntecipados_001"
Me.optRecursosAntecipados_001.Size = New System.Drawing.Size(91, 25)
Me.optRecursosAntecipados_001.TabIndex = 7
Me.optRecursosAntecipados_001.TabStop = True
Me.optRecursosAntecipados_001.Text = "&Em Atraso"
Me.optRecursosAntecipados_001.UseVisualStyleBackColor = False
'
'optRecursosAntecipados_000
'
Me.optRecursosAntecipados_000.BackColor = System.Drawing.SystemColors.Control
Me.optRecursosAntecipados_000.Checked = True
Me.optRecursosAntecipados_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.optRecursosAntecipados_000.ForeColor = System.Drawing.SystemColors.ControlText
Me.optRecursosAntecipados_000.Location = New System.Drawing.Point(8, 16)
Me.optRecursosAntecipados_000.Name = "optRecursosAntecipados_000"
Me.optRecursosAntecipados_000.Size = New System.Drawing.Size(91, 25)
Me.optRecursosAntecipados_000.TabIndex = 6
Me.optRecursosAntecipados_000.TabStop = True
Me.optRecursosAntecipados_000.Text = "C&oncedidos"
Me.optRecursosAntecipados_000.UseVisualStyleBackColor = False
'
'Frame3D4
'
Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
Me.Frame3D4.Controls.Add(Me.mskcdCredor)
Me.Frame3D4.Controls.Add(Me.lblnmCredor)
Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
Me.Frame3D4.Location = New System.Drawing.Point(8, 187)
Me.Frame3D4.Name = "Frame3D4"
Me.Frame3D4.Size = New System.Drawing.Size(417, 45)
Me.Frame3D4.TabIndex = 5
Me.Frame3D4.TabStop = False
Me.Frame3D4.Text = "Credor"
'
'mskcdCredor
'
Me.mskcdCredor.Caption = "Código:"
Me.mskcdCredor.ConsiderNullAsZero = False
Me.mskcdCredor.ConsiderNumberAsString = True
Me.mskcdCredor.DataType = SUControls.SUMaskDataType.sudtNumeric
Me.mskcdCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskcdCredor.HelpButton = True
Me.mskcdCredor.KeyPreview = True
Me.mskcdCredor.Location = New System.Drawing.Point(20, 16)
Me.mskcdCredor.Mask = "#####"
Me.mskcdCredor.Name = "mskcdCredor"
Me.mskcdCredor.Scrollbars = SUControls.SUMaskScrollbars.sumsVertical
Me.mskcdCredor.Size = New System.Drawing.Size(108, 20)
Me.mskcdCredor.TabIndex = 5
'
'lblnmCredor
'
Me.lblnmCredor.BackColor = System.Drawing.SystemColors.Control
Me.lblnmCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblnmCredor.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblnmCredor.Location = New System.Drawing.Point(128, 16)
Me.lblnmCredor.Name = "lblnmCredor"
Me.lblnmCredor.Size = New System.Drawing.Size(277, 13)
Me.lblnmCredor.TabIndex = 16
'
'Frame3D2
'
Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
Me.Frame3D2.Controls.Add(Me.mskcdUnidade)
Me.Frame3D2.Controls.Add(Me.mskcdOrgao)
Me.Frame3D2.Controls.Add(Me.mskcdDepartamento)
Me.Frame3D2.Controls.Add(Me.lblmskDepartamento)
Me.Frame3D2.Controls.Add(Me.lbldsDepartamento)
Me.Frame3D2.Controls.Add(Me.lbldsUnidade)
Me.Frame3D2.Controls.Add(Me.lbldsOrgao)
Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
Me.Frame3D2.Location = New System.Drawing.Point(8, 91)
Me.Frame3D2.Name = "Frame3D2"
Me.Frame3D2.Size = New System.Drawing.Size(417, 93)
Me.Frame3D2.TabIndex = 2
Me.Frame3D2.TabStop = False
Me.Frame3D2.Text = "Órgão/Unidade"
'
'mskcdUnidade
'
Me.mskcdUnidade.Caption = "Unidade:"
Me.mskcdUnidade.ConsiderNullAsZero = False
Me.mskcdUnidade.ConsiderNumberAsString = True
Me.mskcdUnidade.DataType = SUControls.SUMaskDataType.sudtNumeric
Me.mskcdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskcdUnidade.HelpButton = True
Me.mskcdUnidade.KeyPreview = True
Me.mskcdUnidade.Location = New System.Drawing.Point(12, 43)
Me.mskcdUnidade.Mask = "##"
Me.mskcdUnidade.Name = "mskcdUnidade"
Me.mskcdUnidade.Scrollbars = SUControls.SUMaskScrollbars.sumsVertical
Me.mskcdUnidade.Size = New System.Drawing.Size(96, 20)
Me.mskcdUnidade.TabIndex = 3
'
'mskcdOrgao
'
Me.mskcdOrgao.Caption = "Órgão:"
Me.mskcdOrgao.ConsiderNullAsZero = False
Me.mskcdOrgao.ConsiderNumberAsString = True
Me.mskcdOrgao.DataType = SUControls.SUMaskDataType.sudtNumeric
Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskcdOrgao.HelpButton = True
Me.mskcdOrgao.KeyPreview = True
Me.mskcdOrgao.Location = New System.Drawing.Point(24, 20)
Me.mskcdOrgao.Mask = "##"
Me.mskcdOrgao.Name = "mskcdOrgao"
Me.mskcdOrgao.Scrollbars = SUControls.SUMaskScrollbars.sumsVertical
Me.mskcdOrgao.Size = New System.Drawing.Size(84, 20)
Me.mskcdOrgao.TabIndex = 2
'
'mskcdDepartamento
'
Me.mskcdDepartamento.ConsiderNullAsZero = False
Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.sudtNumeric
Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskcdDepartamento.HelpButton = True
Me.mskcdDepartamento.KeyPreview = True
Me.mskcdDepartamento.Location = New System.Drawing.Point(110, 67)
Me.mskcdDepartamento.Mask = "##"
Me.mskcdDepartamento.Name = "mskcdDepartamento"
Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.sumsVertical
Me.mskcdDepartamento.Size = New System.Drawing.Size(53, 20)
Me.mskcdDepartamento.TabIndex = 4
'
'lblmskDepartamento
'
Me.lblmskDepartamento.BackColor = System.Drawing.SystemColors.Control
Me.lblmskDepartamento.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
Me.lblmskDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblmskDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblmskDepartamento.Location = New System.Drawing.Point(0, 72)
Me.lblmskDepartamento.Name = "lblmskDepartamento"
Me.lblmskDepartamento.Size = New System.Drawing.Size(102, 17)
Me.lblmskDepartamento.TabIndex = 27
Me.lblmskDepartamento.Text = "Unidade Executora:"
Me.lblmskDepartamento.TextAlign = System.Drawing.ContentAlignment.TopRight
'
'lbldsDepartamento
'
Me.lbldsDepartamento.BackColor = System.Drawing.SystemColors.Control
Me.lbldsDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lbldsDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
Me.lbldsDepartamento.Location = New System.Drawing.Point(168, 72)
Me.lbldsDepartamento.Name = "lbldsDepartamento"
Me.lbldsDepartamento.Size = New System.Drawing.Size(233, 13)
Me.lbldsDepartamento.TabIndex = 26
'
'lbldsUnidade
'
Me.lbldsUnidade.BackColor = System.Drawing.SystemColors.Control
Me.lbldsUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lbldsUnidade.ForeColor = System.Drawing.SystemColors.ControlText
Me.lbldsUnidade.Location = New System.Drawing.Point(112, 44)
Me.lbldsUnidade.Name = "lbldsUnidade"
Me.lbldsUnidade.Size = New System.Drawing.Size(301, 13)
Me.lbldsUnidade.TabIndex = 18
'
'lbldsOrgao
'
Me.lbldsOrgao.BackColor = System.Drawing.SystemColors.Control
Me.lbldsOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lbldsOrgao.ForeColor = System.Drawing.SystemColors.ControlText
Me.lbldsOrgao.Location = New System.Drawing.Point(112, 20)
Me.lbldsOrgao.Name = "lbldsOrgao"
Me.lbldsOrgao.Size = New System.Drawing.Size(301, 13)
Me.lbldsOrgao.TabIndex = 19
'
'fraLancamento
'
Me.fraLancamento.BackColor = System.Drawing.SystemColors.Control
Me.fraLancamento.Controls.Add(Me.imgConsideraLancamentosFuturos)
Me.fraLancamento.Controls.Add(Me.chkLancamento)
Me.fraLancamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.fraLancamento.ForeColor = System.Drawing.SystemColors.ControlText
Me.fraLancamento.Location = New System.Drawing.Point(8, 423)
Me.fraLancamento.Name = "fraLancamento"
Me.fraLancamento.Size = New System.Drawing.Size(246, 41)
Me.fraLancamento.TabIndex = 14
Me.fraLancamento.TabStop = False
Me.fraLancamento.Visible = False
'
'chkLancamento
'
Me.chkLancamento.BackColor = System.Drawing.SystemColors.Control
Me.chkLancamento.Checked = True
Me.chkLancamento.CheckState = System.Windows.Forms.CheckState.Checked
Me.chkLancamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkLancamento.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkLancamento.Location = New System.Drawing.Point(12, 16)
Me.chkLancamento.Name = "chkLancamento"
Me.chkLancamento.Size = New System.Drawing.Size(183, 18)
Me.chkLancamento.TabIndex = 14
Me.chkLancamento.Text = "Considera Lançamentos F&uturos"
Me.chkLancamento.UseVisualStyleBackColor = False
'
'Frame3D3
'
Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
Me.Frame3D3.Controls.Add(Me.mskcdUG)
Me.Frame3D3.Controls.Add(Me.lbldsUnidadeGestora)
Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
Me.Frame3D3.Location = New System.Drawing.Point(8, 43)
Me.Frame3D3.Name = "Frame3D3"
Me.Frame3D3.Size = New System.Drawing.Size(417, 45)
Me.Frame3D3.TabIndex = 0
Me.Frame3D3.TabStop = False
Me.Frame3D3.Text = "Unidade Gestora"
'
'mskcdUG
'
Me.mskcdUG.Caption = "Código:"
Me.mskcdUG.ConsiderNullAsZero = False
Me.mskcdUG.DataType = SUControls.SUMaskDataType.sudtNumeric
Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskcdUG.HelpButton = True
Me.mskcdUG.KeyPreview = True
Me.mskcdUG.Location = New System.Drawing.Point(20, 20)
Me.mskcdUG.Mask = "0000"
Me.mskcdUG.Name = "mskcdUG"
Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.sumsVertical
Me.mskcdUG.Size = New System.Drawing.Size(100, 20)
Me.mskcdUG.TabIndex = 0
'
'lbldsUnidadeGestora
'
Me.lbldsUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(120, 20)
Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(281, 13)
Me.lbldsUnidadeGestora.TabIndex = 22
Me.lbldsUnidadeGestora.Text = " "
'
'Frame3D1
'
Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
Me.Frame3D1.Controls.Add(Me.mskdtInicial)
Me.Frame3D1.Controls.Add(Me.mskdtFinal)
Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
Me.Frame3D1.Location = New System.Drawing.Point(8, 347)
Me.Frame3D1.Name = "Frame3D1"
Me.Frame3D1.Size = New System.Drawing.Size(246, 73)
Me.Frame3D1.TabIndex = 12
Me.Frame3D1.TabStop = False
Me.Frame3D1.Text = "Período de Concessão"
'
'mskdtInicial
'
Me.mskdtInicial.Caption = "Data Inicial:"
Me.mskdtInicial.ConsiderNullAsZero = False
Me.mskdtInicial.ConsiderNumberAsString = True
Me.mskdtInicial.DataType = SUControls.SUMaskDataType.sudtDate
Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskdtInicial.HelpButton = True
Me.mskdtInicial.KeyPreview = True
Me.mskdtInicial.Location = New System.Drawing.Point(12, 20)
Me.mskdtInicial.Mask = "DD/MM/YYYY"
Me.mskdtInicial.Name = "mskdtInicial"
Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.sumsVertical
Me.mskdtInicial.Size = New System.Drawing.Size(168, 20)
Me.mskdtInicial.TabIndex = 12
Me.mskdtInicial.Version = SUControls.SUMaskButton.sumb97
'
'mskdtFinal
'
Me.mskdtFinal.Caption = "Data Final:"
Me.mskdtFinal.ConsiderNullAsZero = False
Me.mskdtFinal.ConsiderNumberAsString = True
Me.mskdtFinal.DataType = SUControls.SUMaskDataType.sudtDate
Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskdtFinal.HelpButton = True
Me.mskdtFinal.KeyPreview = True
Me.mskdtFinal.Location = New System.Drawing.Point(16, 44)
Me.mskdtFinal.Mask = "DD/MM/YYYY"
Me.mskdtFinal.Name = "mskdtFinal"
Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.sumsVertical
Me.mskdtFinal.Size = New System.Drawing.Size(164, 20)
Me.mskdtFinal.TabIndex = 13
Me.mskdtFinal.Version = SUControls.SUMaskButton.sumb97
'
'fraTipoEmpenho
'
Me.fraTipoEmpenho.BackColor = System.Drawing.SystemColors.Control
Me.fraTipoEmpenho.Controls.Add(Me.lstCategoriaEmpenho)
Me.fraTipoEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.fraTipoEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
Me.fraTipoEmpenho.Location = New System.Drawing.Point(260, 347)
Me.fraTipoEmpenho.Name = "fraTipoEmpenho"
Me.fraTipoEmpenho.Size = New System.Drawing.Size(165, 161)
Me.fraTipoEmpenho.TabIndex = 15
Me.fraTipoEmpenho.TabStop = False
Me.fraTipoEmpenho.Text = "Categoria de Empenho"
'
'lstCategoriaEmpenho
'
Me.lstCategoriaEmpenho.Appearance = VBLibrary.VB6AppearanceConstants.vbFlat
Me.lstCategoriaEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lstCategoriaEmpenho.Location = New System.Drawing.Point(8, 16)
Me.lstCategoriaEmpenho.Name = "lstCategoriaEmpenho"
Me.lstCategoriaEmpenho.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
Me.lstCategoriaEmpenho.Size = New System.Drawing.Size(145, 132)
Me.lstCategoriaEmpenho.TabIndex = 15
'
'sbbButtonBar
'
Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
SuButtonBarButton11.AccessKey = "I"
SuButtonBarButton11.Default = True
SuButtonBarButton11.Text = "Imprime"
SuButtonBarButton2.AccessKey = "C"
SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
SuButtonBarButton2.Text = "Configura"
SuButtonBarButton12.AccessKey = "L"
SuButtonBarButton12.CausesValidation = False
SuButtonBarButton12.Default = True
SuButtonBarButton12.Text = "Limpa"
Me.sbbButtonBar.Buttons.Add(SuButtonBarButton11)
Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
Me.sbbButtonBar.Buttons.Add(SuButtonBarButton12)
Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.sbbButtonBar.KeyPreview = True
Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
Me.sbbButtonBar.Name = "sbbButtonBar"
Me.sbbButtonBar.Size = New System.Drawing.Size(434, 39)
Me.sbbButtonBar.TabIndex = 24
'
'imgConsideraLancamentosFuturos
'
Me.imgConsideraLancamentosFuturos.Image = CType(resources.GetObject("imgConsideraLancamentosFuturos.Image"), System.Drawing.Image)
Me.imgConsideraLancamentosFuturos.Location = New System.Drawing.Point(208, 16)
Me.imgConsideraLancamentosFuturos.Name = "imgConsideraLancamentosFuturos"
Me.imgConsideraLancamentosFuturos.Size = New System.Drawing.Size(18, 17)
Me.imgConsideraLancamentosFuturos.TabIndex = 96
Me.imgConsideraLancamentosFuturos.TabStop = False
'
'frmRelacaoAdtosConcedidos
'
Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
Me.CancelButton = Me.sbbButtonBar
Me.ClientSize = New System.Drawing.Size(434, 513)
Me.Controls.Add(Me.sbbButtonBar)
Me.Controls.Add(Me.fraOrdenacao)
Me.Controls.Add(Me.fraRecursosAntecipados)
Me.Controls.Add(Me.Frame3D4)
Me.Controls.Add(Me.Frame3D2)
Me.Controls.Add(Me.fraLancamento)
Me.Controls.Add(Me.Frame3D3)
Me.Controls.Add(Me.Frame3D1)
Me.Controls.Add(Me.fraTipoEmpenho)
Me.KeyPreview = True
Me.Location = New System.Drawing.Point(389, 126)
Me.MaxButton = False
Me.MDIChild = True
Me.Name = "frmRelacaoAdtosConcedidos"
Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
Me.Text = "Relação de Recursos Antecipados"
Me.fraOrdenacao.ResumeLayout(False)
Me.fraRecursosAntecipados.ResumeLayout(False)
Me.Frame3D4.ResumeLayout(False)
CType(Me.mskcdCredor, System.ComponentModel.ISupportInitialize).EndInit()
Me.Frame3D2.ResumeLayout(False)
CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
Me.fraLancamento.ResumeLayout(False)
Me.Frame3D3.ResumeLayout(False)
CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
Me.Frame3D1.ResumeLayout(False)
CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
Me.fraTipoEmpenho.ResumeLayout(False)
CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.imgConsideraLancamentosFuturos, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)

End Sub
    Public optOrdenacao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public optRecursosAntecipados As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    Public WithEvents fraOrdenacao As SUControls.SUFrame
    Public WithEvents optOrdenacao_002 As SUControls.SUOptionButton
    Public WithEvents optOrdenacao_001 As SUControls.SUOptionButton
    Public WithEvents optOrdenacao_000 As SUControls.SUOptionButton

    Public WithEvents fraRecursosAntecipados As SUControls.SUFrame
    Public WithEvents optRecursosAntecipados_002 As SUControls.SUOptionButton
    Public WithEvents optRecursosAntecipados_001 As SUControls.SUOptionButton
    Public WithEvents optRecursosAntecipados_000 As SUControls.SUOptionButton

    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdCredor As SUControls.SUMask
    Public WithEvents lblnmCredor As SUControls.SULabel
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskcdUnidade As SUControls.SUMask
    Public WithEvents mskcdOrgao As SUControls.SUMask
    Public WithEvents mskcdDepartamento As SUControls.SUMask
    Public WithEvents lblmskDepartamento As SUControls.SULabel
    Public WithEvents lbldsDepartamento As SUControls.SULabel
    Public WithEvents lbldsUnidade As SUControls.SULabel
    Public WithEvents lbldsOrgao As SUControls.SULabel

    Public WithEvents fraLancamento As SUControls.SUFrame
    Public WithEvents chkLancamento As SUControls.SUCheckBox
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents fraTipoEmpenho As SUControls.SUFrame
    Public WithEvents lstCategoriaEmpenho As SUControls.SUListBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents imgConsideraLancamentosFuturos As SUControls.SUImage
End Class
