<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAnexoTCUIncisoXII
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
    Public optClassificacao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public optOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnexoTCUIncisoXII))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.lbldsUnidadeGestora = New SUControls.SULabel()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.optClassificacao_006 = New SUControls.SUOptionButton()
        Me.optClassificacao_005 = New SUControls.SUOptionButton()
        Me.optClassificacao_004 = New SUControls.SUOptionButton()
        Me.optClassificacao_003 = New SUControls.SUOptionButton()
        Me.optClassificacao_002 = New SUControls.SUOptionButton()
        Me.optClassificacao_001 = New SUControls.SUOptionButton()
        Me.optClassificacao_000 = New SUControls.SUOptionButton()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.mskdtMesFinal = New SUControls.SUMask()
        Me.SpndtMesFinal = New VBLibrary.VB6UpDown()
        Me.SpndtMesInicial = New VBLibrary.VB6UpDown()
        Me.mskdtMesInicial = New SUControls.SUMask()
        Me.lblDsMesFinalExtenso = New SUControls.SULabel()
        Me.lblDsMesInicialExtenso = New SUControls.SULabel()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.optOpcao_000 = New SUControls.SUOptionButton()
        Me.optOpcao_001 = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label1 = New SUControls.SULabel()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D3.SuspendLayout()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(12, 219)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(461, 53)
        Me.Frame3D4.TabIndex = 11
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.suN
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(12, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskcdUG.Size = New System.Drawing.Size(100, 20)
        Me.mskcdUG.TabIndex = 11
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.Color.HotPink
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(116, 28)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(321, 13)
        Me.lbldsUnidadeGestora.TabIndex = 13
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.optClassificacao_006)
        Me.Frame3D3.Controls.Add(Me.optClassificacao_005)
        Me.Frame3D3.Controls.Add(Me.optClassificacao_004)
        Me.Frame3D3.Controls.Add(Me.optClassificacao_003)
        Me.Frame3D3.Controls.Add(Me.optClassificacao_002)
        Me.Frame3D3.Controls.Add(Me.optClassificacao_001)
        Me.Frame3D3.Controls.Add(Me.optClassificacao_000)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(12, 47)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(189, 165)
        Me.Frame3D3.TabIndex = 0
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Listar"
        '
        'optClassificacao_006
        '
        Me.optClassificacao_006.BackColor = System.Drawing.SystemColors.Control
        Me.optClassificacao_006.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClassificacao_006.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClassificacao_006.Location = New System.Drawing.Point(32, 140)
        Me.optClassificacao_006.Name = "optClassificacao_006"
        Me.optClassificacao_006.Size = New System.Drawing.Size(119, 18)
        Me.optClassificacao_006.TabIndex = 6
        Me.optClassificacao_006.TabStop = True
        Me.optClassificacao_006.Text = "Grupo de &Despesa"
        Me.optClassificacao_006.UseVisualStyleBackColor = False
        '
        'optClassificacao_005
        '
        Me.optClassificacao_005.BackColor = System.Drawing.SystemColors.Control
        Me.optClassificacao_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClassificacao_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClassificacao_005.Location = New System.Drawing.Point(32, 120)
        Me.optClassificacao_005.Name = "optClassificacao_005"
        Me.optClassificacao_005.Size = New System.Drawing.Size(144, 18)
        Me.optClassificacao_005.TabIndex = 5
        Me.optClassificacao_005.TabStop = True
        Me.optClassificacao_005.Text = "Fonte de &Recursos"
        Me.optClassificacao_005.UseVisualStyleBackColor = False
        '
        'optClassificacao_004
        '
        Me.optClassificacao_004.BackColor = System.Drawing.SystemColors.Control
        Me.optClassificacao_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClassificacao_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClassificacao_004.Location = New System.Drawing.Point(32, 100)
        Me.optClassificacao_004.Name = "optClassificacao_004"
        Me.optClassificacao_004.Size = New System.Drawing.Size(139, 18)
        Me.optClassificacao_004.TabIndex = 4
        Me.optClassificacao_004.TabStop = True
        Me.optClassificacao_004.Text = "Progra&ma"
        Me.optClassificacao_004.UseVisualStyleBackColor = False
        '
        'optClassificacao_003
        '
        Me.optClassificacao_003.BackColor = System.Drawing.SystemColors.Control
        Me.optClassificacao_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClassificacao_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClassificacao_003.Location = New System.Drawing.Point(32, 80)
        Me.optClassificacao_003.Name = "optClassificacao_003"
        Me.optClassificacao_003.Size = New System.Drawing.Size(103, 18)
        Me.optClassificacao_003.TabIndex = 3
        Me.optClassificacao_003.TabStop = True
        Me.optClassificacao_003.Text = "&Subfunção"
        Me.optClassificacao_003.UseVisualStyleBackColor = False
        '
        'optClassificacao_002
        '
        Me.optClassificacao_002.BackColor = System.Drawing.SystemColors.Control
        Me.optClassificacao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClassificacao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClassificacao_002.Location = New System.Drawing.Point(32, 60)
        Me.optClassificacao_002.Name = "optClassificacao_002"
        Me.optClassificacao_002.Size = New System.Drawing.Size(67, 18)
        Me.optClassificacao_002.TabIndex = 2
        Me.optClassificacao_002.TabStop = True
        Me.optClassificacao_002.Text = "Fu&nção"
        Me.optClassificacao_002.UseVisualStyleBackColor = False
        '
        'optClassificacao_001
        '
        Me.optClassificacao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optClassificacao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClassificacao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClassificacao_001.Location = New System.Drawing.Point(32, 40)
        Me.optClassificacao_001.Name = "optClassificacao_001"
        Me.optClassificacao_001.Size = New System.Drawing.Size(139, 18)
        Me.optClassificacao_001.TabIndex = 1
        Me.optClassificacao_001.TabStop = True
        Me.optClassificacao_001.Text = "&Unidade Orçamentária"
        Me.optClassificacao_001.UseVisualStyleBackColor = False
        '
        'optClassificacao_000
        '
        Me.optClassificacao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optClassificacao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optClassificacao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optClassificacao_000.Location = New System.Drawing.Point(32, 20)
        Me.optClassificacao_000.Name = "optClassificacao_000"
        Me.optClassificacao_000.Size = New System.Drawing.Size(63, 18)
        Me.optClassificacao_000.TabIndex = 0
        Me.optClassificacao_000.TabStop = True
        Me.optClassificacao_000.Text = "Órgã&o"
        Me.optClassificacao_000.UseVisualStyleBackColor = False
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.mskdtMesFinal)
        Me.Frame3D2.Controls.Add(Me.SpndtMesFinal)
        Me.Frame3D2.Controls.Add(Me.SpndtMesInicial)
        Me.Frame3D2.Controls.Add(Me.mskdtMesInicial)
        Me.Frame3D2.Controls.Add(Me.lblDsMesFinalExtenso)
        Me.Frame3D2.Controls.Add(Me.lblDsMesInicialExtenso)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(224, 47)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(249, 77)
        Me.Frame3D2.TabIndex = 7
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Período"
        '
        'mskdtMesFinal
        '
        Me.mskdtMesFinal.Caption = "Mês Final:"
        Me.mskdtMesFinal.ConsiderNullAsZero = False
        Me.mskdtMesFinal.DataType = SUControls.SUMaskDataType.suN
        Me.mskdtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesFinal.KeyPreview = True
        Me.mskdtMesFinal.Location = New System.Drawing.Point(22, 45)
        Me.mskdtMesFinal.Mask = "##"
        Me.mskdtMesFinal.Name = "mskdtMesFinal"
        Me.mskdtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskdtMesFinal.Size = New System.Drawing.Size(73, 20)
        Me.mskdtMesFinal.TabIndex = 8
        '
        'SpndtMesFinal
        '
        Me.SpndtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesFinal.Location = New System.Drawing.Point(101, 45)
        Me.SpndtMesFinal.Name = "SpndtMesFinal"
        Me.SpndtMesFinal.Size = New System.Drawing.Size(9, 19)
        Me.SpndtMesFinal.TabIndex = 15
        Me.SpndtMesFinal.TabStop = False
        '
        'SpndtMesInicial
        '
        Me.SpndtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesInicial.Location = New System.Drawing.Point(101, 21)
        Me.SpndtMesInicial.Name = "SpndtMesInicial"
        Me.SpndtMesInicial.Size = New System.Drawing.Size(9, 19)
        Me.SpndtMesInicial.TabIndex = 16
        Me.SpndtMesInicial.TabStop = False
        '
        'mskdtMesInicial
        '
        Me.mskdtMesInicial.Caption = "Mês Inicial:"
        Me.mskdtMesInicial.ConsiderNullAsZero = False
        Me.mskdtMesInicial.DataType = SUControls.SUMaskDataType.suN
        Me.mskdtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesInicial.KeyPreview = True
        Me.mskdtMesInicial.Location = New System.Drawing.Point(14, 21)
        Me.mskdtMesInicial.Mask = "##"
        Me.mskdtMesInicial.Name = "mskdtMesInicial"
        Me.mskdtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskdtMesInicial.Size = New System.Drawing.Size(81, 20)
        Me.mskdtMesInicial.TabIndex = 7
        '
        'lblDsMesFinalExtenso
        '
        Me.lblDsMesFinalExtenso.BackColor = System.Drawing.Color.HotPink
        Me.lblDsMesFinalExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesFinalExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesFinalExtenso.Location = New System.Drawing.Point(114, 49)
        Me.lblDsMesFinalExtenso.Name = "lblDsMesFinalExtenso"
        Me.lblDsMesFinalExtenso.Size = New System.Drawing.Size(129, 13)
        Me.lblDsMesFinalExtenso.TabIndex = 17
        '
        'lblDsMesInicialExtenso
        '
        Me.lblDsMesInicialExtenso.BackColor = System.Drawing.Color.HotPink
        Me.lblDsMesInicialExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesInicialExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesInicialExtenso.Location = New System.Drawing.Point(114, 24)
        Me.lblDsMesInicialExtenso.Name = "lblDsMesInicialExtenso"
        Me.lblDsMesInicialExtenso.Size = New System.Drawing.Size(129, 13)
        Me.lblDsMesInicialExtenso.TabIndex = 22
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.optOpcao_000)
        Me.Frame3D1.Controls.Add(Me.optOpcao_001)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(224, 135)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(249, 73)
        Me.Frame3D1.TabIndex = 9
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Opção"
        '
        'optOpcao_000
        '
        Me.optOpcao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_000.Location = New System.Drawing.Point(40, 20)
        Me.optOpcao_000.Name = "optOpcao_000"
        Me.optOpcao_000.Size = New System.Drawing.Size(90, 18)
        Me.optOpcao_000.TabIndex = 9
        Me.optOpcao_000.TabStop = True
        Me.optOpcao_000.Text = "Li&quidado"
        Me.optOpcao_000.UseVisualStyleBackColor = False
        '
        'optOpcao_001
        '
        Me.optOpcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_001.Location = New System.Drawing.Point(40, 40)
        Me.optOpcao_001.Name = "optOpcao_001"
        Me.optOpcao_001.Size = New System.Drawing.Size(59, 18)
        Me.optOpcao_001.TabIndex = 10
        Me.optOpcao_001.TabStop = True
        Me.optOpcao_001.Text = "&Pago"
        Me.optOpcao_001.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(486, 39)
        Me.sbbButtonBar.TabIndex = 25
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(0, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Mês Inicial:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmAnexoTCUIncisoXII
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(486, 280)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.Label1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(751, 97)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAnexoTCUIncisoXII"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Execução da Despesa - Inciso XII"
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D3.ResumeLayout(False)
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskdtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents optClassificacao_006 As SUControls.SUOptionButton
    Public WithEvents optClassificacao_005 As SUControls.SUOptionButton
    Public WithEvents optClassificacao_004 As SUControls.SUOptionButton
    Public WithEvents optClassificacao_003 As SUControls.SUOptionButton
    Public WithEvents optClassificacao_002 As SUControls.SUOptionButton
    Public WithEvents optClassificacao_001 As SUControls.SUOptionButton
    Public WithEvents optClassificacao_000 As SUControls.SUOptionButton
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskdtMesFinal As SUControls.SUMask
    Public WithEvents SpndtMesFinal As VBLibrary.VB6UpDown
    Public WithEvents SpndtMesInicial As VBLibrary.VB6UpDown
    Public WithEvents mskdtMesInicial As SUControls.SUMask
    Public WithEvents lblDsMesFinalExtenso As SUControls.SULabel
    Public WithEvents lblDsMesInicialExtenso As SUControls.SULabel
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents optOpcao_000 As SUControls.SUOptionButton
    Public WithEvents optOpcao_001 As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1 As SUControls.SULabel

End Class
