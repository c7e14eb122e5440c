<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSituacaoEmpenhoRestos
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents Frame3D4 As SUControls.SUFrame
	Public WithEvents mskcdUG As SUControls.SUMask
	Public WithEvents fraTotal As SUControls.SUFrame
	Public WithEvents chkTotalizaOrgao As SUControls.SUCheckBox
	Public WithEvents fraCatEconomica As SUControls.SUFrame
	Public WithEvents mskCdCatEconomica As SUControls.SUMask
	Public WithEvents fraPeriodo As SUControls.SUFrame
	Public WithEvents mskdtMes As SUControls.SUMask
	Public WithEvents SpndtMes As VBLibrary.VB6UpDown
	Public WithEvents mskdtInicial As SUControls.SUMask
	Public WithEvents mskdtFinal As SUControls.SUMask
	Public WithEvents lblDsMesExtenso As SUControls.SULabel
	Public WithEvents fraOrgaoUnidade As SUControls.SUFrame
	Public WithEvents mskcdOrgao As SUControls.SUMask
	Public WithEvents mskcdUnidade As SUControls.SUMask
	Public WithEvents mskcdDepartamento As SUControls.SUMask
	Public WithEvents lblmskDepartamento As SUControls.SULabel
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSituacaoEmpenhoRestos))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.fraTotal = New SUControls.SUFrame()
        Me.chkTotalizaOrgao = New SUControls.SUCheckBox()
        Me.fraCatEconomica = New SUControls.SUFrame()
        Me.mskCdCatEconomica = New SUControls.SUMask()
        Me.fraPeriodo = New SUControls.SUFrame()
        Me.mskdtMes = New SUControls.SUMask()
        Me.SpndtMes = New VBLibrary.VB6UpDown()
        Me.mskdtInicial = New SUControls.SUMask()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.lblDsMesExtenso = New SUControls.SULabel()
        Me.fraOrgaoUnidade = New SUControls.SUFrame()
        Me.mskcdOrgao = New SUControls.SUMask()
        Me.mskcdUnidade = New SUControls.SUMask()
        Me.mskcdDepartamento = New SUControls.SUMask()
        Me.lblmskDepartamento = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTotal.SuspendLayout()
        Me.fraCatEconomica.SuspendLayout()
        CType(Me.mskCdCatEconomica, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOrgaoUnidade.SuspendLayout()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(4, 36)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(449, 49)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Char
        Me.mskcdUG.DescriptionLength = 27
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.suAddItem
        Me.mskcdUG.Size = New System.Drawing.Size(403, 19)
        Me.mskcdUG.TabIndex = 0
        Me.mskcdUG.Text = ""
        '
        'fraTotal
        '
        Me.fraTotal.BackColor = System.Drawing.SystemColors.Control
        Me.fraTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTotal.Location = New System.Drawing.Point(4, 304)
        Me.fraTotal.Name = "fraTotal"
        Me.fraTotal.Size = New System.Drawing.Size(449, 41)
        Me.fraTotal.TabIndex = 8
        Me.fraTotal.Text = "Totalizar"
        '
        'chkTotalizaOrgao
        '
        Me.chkTotalizaOrgao.BackColor = System.Drawing.SystemColors.Control
        Me.chkTotalizaOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTotalizaOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTotalizaOrgao.Location = New System.Drawing.Point(24, 16)
        Me.chkTotalizaOrgao.Name = "chkTotalizaOrgao"
        Me.chkTotalizaOrgao.Size = New System.Drawing.Size(91, 18)
        Me.chkTotalizaOrgao.TabIndex = 8
        Me.chkTotalizaOrgao.Text = "Por Ór&gão"
        '
        'fraCatEconomica
        '
        Me.fraCatEconomica.BackColor = System.Drawing.SystemColors.Control
        Me.fraCatEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCatEconomica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCatEconomica.Location = New System.Drawing.Point(4, 252)
        Me.fraCatEconomica.Name = "fraCatEconomica"
        Me.fraCatEconomica.Size = New System.Drawing.Size(449, 49)
        Me.fraCatEconomica.TabIndex = 7
        Me.fraCatEconomica.Text = "Natureza da Despesa"
        '
        'mskCdCatEconomica
        '
        Me.mskCdCatEconomica.Caption = "Código:"
        Me.mskCdCatEconomica.ConsiderNullAsZero = False
        Me.mskCdCatEconomica.ConsiderNumberAsString = True
        Me.mskCdCatEconomica.DescriptionLength = 20
        Me.mskCdCatEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCatEconomica.HelpButton = True
        Me.mskCdCatEconomica.Location = New System.Drawing.Point(21, 20)
        Me.mskCdCatEconomica.Name = "mskCdCatEconomica"
        Me.mskCdCatEconomica.Scrollbars = SUControls.SUMaskScrollbars.suAddItem
        Me.mskCdCatEconomica.Size = New System.Drawing.Size(416, 19)
        Me.mskCdCatEconomica.TabIndex = 7
        Me.mskCdCatEconomica.Text = ""
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(4, 88)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(449, 73)
        Me.fraPeriodo.TabIndex = 1
        Me.fraPeriodo.Text = "Período de Emissão"
        '
        'mskdtMes
        '
        Me.mskdtMes.Caption = "Até o Mês:"
        Me.mskdtMes.ConsiderNullAsZero = False
        Me.mskdtMes.ConsiderNumberAsString = True
        Me.mskdtMes.DataType = SUControls.SUMaskDataType.Char
        Me.mskdtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMes.Location = New System.Drawing.Point(212, 44)
        Me.mskdtMes.Mask = "##"
        Me.mskdtMes.MaxLength = 2
        Me.mskdtMes.Name = "mskdtMes"
        Me.mskdtMes.Scrollbars = SUControls.SUMaskScrollbars.suAddItem
        Me.mskdtMes.Size = New System.Drawing.Size(85, 19)
        Me.mskdtMes.TabIndex = 3
        Me.mskdtMes.Text = ""
        '
        'SpndtMes
        '
        Me.SpndtMes.Enabled = True
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(296, 44)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 10
        Me.SpndtMes.TabStop = False
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Caption = "Inicial:"
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.ConsiderNumberAsString = True
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.Data6
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.Location = New System.Drawing.Point(24, 20)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.MaxLength = 10
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.suAddItem
        Me.mskdtInicial.Size = New System.Drawing.Size(144, 19)
        Me.mskdtInicial.TabIndex = 1
        Me.mskdtInicial.Text = ""
        Me.mskdtInicial.Version = SUControls.SUMaskButton.suCalendar
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Final:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.ConsiderNumberAsString = True
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.Data6
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.Location = New System.Drawing.Point(28, 44)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.MaxLength = 10
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.suAddItem
        Me.mskdtFinal.Size = New System.Drawing.Size(140, 19)
        Me.mskdtFinal.TabIndex = 2
        Me.mskdtFinal.Text = ""
        Me.mskdtFinal.Version = SUControls.SUMaskButton.suCalendar
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.AutoSize = False
        Me.lblDsMesExtenso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(316, 47)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(121, 13)
        Me.lblDsMesExtenso.TabIndex = 11
        '
        'fraOrgaoUnidade
        '
        Me.fraOrgaoUnidade.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrgaoUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrgaoUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrgaoUnidade.Location = New System.Drawing.Point(4, 164)
        Me.fraOrgaoUnidade.Name = "fraOrgaoUnidade"
        Me.fraOrgaoUnidade.Size = New System.Drawing.Size(449, 85)
        Me.fraOrgaoUnidade.TabIndex = 4
        Me.fraOrgaoUnidade.Text = "Órgão/Unidade"
        '
        'mskcdOrgao
        '
        Me.mskcdOrgao.Caption = "Órgão:"
        Me.mskcdOrgao.ConsiderNullAsZero = False
        Me.mskcdOrgao.ConsiderNumberAsString = True
        Me.mskcdOrgao.DataType = SUControls.SUMaskDataType.Char
        Me.mskcdOrgao.DescriptionLength = 20
        Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrgao.HelpButton = True
        Me.mskcdOrgao.Location = New System.Drawing.Point(84, 16)
        Me.mskcdOrgao.Mask = "##"
        Me.mskcdOrgao.MaxLength = 2
        Me.mskcdOrgao.Name = "mskcdOrgao"
        Me.mskcdOrgao.Scrollbars = SUControls.SUMaskScrollbars.suAddItem
        Me.mskcdOrgao.Size = New System.Drawing.Size(322, 19)
        Me.mskcdOrgao.TabIndex = 4
        Me.mskcdOrgao.Text = ""
        '
        'mskcdUnidade
        '
        Me.mskcdUnidade.Caption = "Unidade Orçamentária:"
        Me.mskcdUnidade.ConsiderNullAsZero = False
        Me.mskcdUnidade.ConsiderNumberAsString = True
        Me.mskcdUnidade.DataType = SUControls.SUMaskDataType.Char
        Me.mskcdUnidade.DescriptionLength = 20
        Me.mskcdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidade.HelpButton = True
        Me.mskcdUnidade.Location = New System.Drawing.Point(4, 38)
        Me.mskcdUnidade.Mask = "##"
        Me.mskcdUnidade.Name = "mskcdUnidade"
        Me.mskcdUnidade.Scrollbars = SUControls.SUMaskScrollbars.suAddItem
        Me.mskcdUnidade.Size = New System.Drawing.Size(402, 19)
        Me.mskcdUnidade.TabIndex = 5
        Me.mskcdUnidade.Text = ""
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.Char
        Me.mskcdDepartamento.DescriptionLength = 20
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(124, 59)
        Me.mskcdDepartamento.Mask = "##"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.suAddItem
        Me.mskcdDepartamento.Size = New System.Drawing.Size(282, 19)
        Me.mskcdDepartamento.TabIndex = 6
        Me.mskcdDepartamento.Text = ""
        '
        'lblmskDepartamento
        '
        Me.lblmskDepartamento.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblmskDepartamento.AutoSize = False
        Me.lblmskDepartamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblmskDepartamento.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblmskDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmskDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmskDepartamento.Location = New System.Drawing.Point(14, 59)
        Me.lblmskDepartamento.Name = "lblmskDepartamento"
        Me.lblmskDepartamento.Size = New System.Drawing.Size(102, 17)
        Me.lblmskDepartamento.TabIndex = 17
        Me.lblmskDepartamento.Text = "Unidade Executora:"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(458, 39)
        Me.sbbButtonBar.TabIndex = 14
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "C"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Configura"
        SUButtonBarButton2.Visible = True
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'frmSituacaoEmpenhoRestos
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(458, 351)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(398, 121)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmSituacaoEmpenhoRestos"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Situação de Empenhos de Restos"
        Me.Controls.Add(Me.Frame3D4)
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.fraTotal)
        Me.fraTotal.Controls.Add(Me.chkTotalizaOrgao)
        Me.Controls.Add(Me.fraCatEconomica)
        Me.fraCatEconomica.Controls.Add(Me.mskCdCatEconomica)
        Me.Controls.Add(Me.fraPeriodo)
        Me.fraPeriodo.Controls.Add(Me.mskdtMes)
        Me.fraPeriodo.Controls.Add(Me.SpndtMes)
        Me.fraPeriodo.Controls.Add(Me.mskdtInicial)
        Me.fraPeriodo.Controls.Add(Me.mskdtFinal)
        Me.fraPeriodo.Controls.Add(Me.lblDsMesExtenso)
        Me.Controls.Add(Me.fraOrgaoUnidade)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdOrgao)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdUnidade)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdDepartamento)
        Me.fraOrgaoUnidade.Controls.Add(Me.lblmskDepartamento)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTotal.ResumeLayout(False)
        Me.fraCatEconomica.ResumeLayout(False)
        CType(Me.mskCdCatEconomica, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOrgaoUnidade.ResumeLayout(False)
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
