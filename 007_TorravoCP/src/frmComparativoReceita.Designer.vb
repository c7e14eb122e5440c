<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmComparativoReceita
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmComparativoReceita))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.mskNrPaginaInicial = New SUControls.SUMask()
        Me.Label2 = New SUControls.SULabel()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.Label4 = New SUControls.SULabel()
        Me.lbldsUnidadeGestora = New SUControls.SULabel()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.chkIntra = New SUControls.SUCheckBox()
        Me.chkDeducoes = New SUControls.SUCheckBox()
        Me.chkFonteRecurso = New SUControls.SUCheckBox()
        Me.fraPeriodo = New SUControls.SUFrame()
        Me.SpndtMesFinal = New VBLibrary.VB6UpDown()
        Me.SpndtMesInicial = New VBLibrary.VB6UpDown()
        Me.mskDtMesFinal = New SUControls.SUMask()
        Me.mskdtMesInicial = New SUControls.SUMask()
        Me.lblDsMesExtenso = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.lblPeriodo = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.mskNrPaginaInicial)
        Me.Frame3D2.Controls.Add(Me.Label2)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(8, 256)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(401, 45)
        Me.Frame3D2.TabIndex = 6
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Número da Página"
        '
        'mskNrPaginaInicial
        '
        Me.mskNrPaginaInicial.ConsiderNullAsZero = False
        Me.mskNrPaginaInicial.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskNrPaginaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrPaginaInicial.KeyPreview = True
        Me.mskNrPaginaInicial.Location = New System.Drawing.Point(136, 20)
        Me.mskNrPaginaInicial.Mask = "######"
        Me.mskNrPaginaInicial.Name = "mskNrPaginaInicial"
        Me.mskNrPaginaInicial.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskNrPaginaInicial.Size = New System.Drawing.Size(53, 20)
        Me.mskNrPaginaInicial.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(64, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Inicial:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Controls.Add(Me.Label4)
        Me.Frame3D4.Controls.Add(Me.lbldsUnidadeGestora)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(8, 43)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(401, 53)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(56, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskcdUG.Size = New System.Drawing.Size(56, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(12, 27)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Código:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(116, 28)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(277, 13)
        Me.lbldsUnidadeGestora.TabIndex = 9
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.chkIntra)
        Me.Frame3D1.Controls.Add(Me.chkDeducoes)
        Me.Frame3D1.Controls.Add(Me.chkFonteRecurso)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 184)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(401, 61)
        Me.Frame3D1.TabIndex = 3
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Listar"
        '
        'chkIntra
        '
        Me.chkIntra.BackColor = System.Drawing.SystemColors.Control
        Me.chkIntra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIntra.Location = New System.Drawing.Point(192, 20)
        Me.chkIntra.Name = "chkIntra"
        Me.chkIntra.Size = New System.Drawing.Size(183, 18)
        Me.chkIntra.TabIndex = 4
        Me.chkIntra.Text = "&Receitas Intra-Orçamentárias"
        Me.chkIntra.UseVisualStyleBackColor = False
        '
        'chkDeducoes
        '
        Me.chkDeducoes.BackColor = System.Drawing.SystemColors.Control
        Me.chkDeducoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDeducoes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDeducoes.Location = New System.Drawing.Point(24, 40)
        Me.chkDeducoes.Name = "chkDeducoes"
        Me.chkDeducoes.Size = New System.Drawing.Size(283, 18)
        Me.chkDeducoes.TabIndex = 5
        Me.chkDeducoes.Text = "&Deduções da Receita logo após Receita 100%"
        Me.chkDeducoes.UseVisualStyleBackColor = False
        '
        'chkFonteRecurso
        '
        Me.chkFonteRecurso.BackColor = System.Drawing.SystemColors.Control
        Me.chkFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFonteRecurso.Location = New System.Drawing.Point(24, 20)
        Me.chkFonteRecurso.Name = "chkFonteRecurso"
        Me.chkFonteRecurso.Size = New System.Drawing.Size(139, 18)
        Me.chkFonteRecurso.TabIndex = 3
        Me.chkFonteRecurso.Text = "&Por Fonte de Recursos"
        Me.chkFonteRecurso.UseVisualStyleBackColor = False
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Controls.Add(Me.SpndtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.SpndtMesInicial)
        Me.fraPeriodo.Controls.Add(Me.mskDtMesFinal)
        Me.fraPeriodo.Controls.Add(Me.mskdtMesInicial)
        Me.fraPeriodo.Controls.Add(Me.lblDsMesExtenso)
        Me.fraPeriodo.Controls.Add(Me.Label1)
        Me.fraPeriodo.Controls.Add(Me.lblPeriodo)
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(8, 103)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(401, 69)
        Me.fraPeriodo.TabIndex = 1
        Me.fraPeriodo.TabStop = False
        Me.fraPeriodo.Text = "Período"
        '
        'SpndtMesFinal
        '
        Me.SpndtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesFinal.Location = New System.Drawing.Point(97, 44)
        Me.SpndtMesFinal.Name = "SpndtMesFinal"
        Me.SpndtMesFinal.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesFinal.TabIndex = 10
        Me.SpndtMesFinal.TabStop = False
        '
        'SpndtMesInicial
        '
        Me.SpndtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesInicial.Location = New System.Drawing.Point(97, 20)
        Me.SpndtMesInicial.Name = "SpndtMesInicial"
        Me.SpndtMesInicial.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMesInicial.TabIndex = 11
        Me.SpndtMesInicial.TabStop = False
        '
        'mskDtMesFinal
        '
        Me.mskDtMesFinal.ConsiderNullAsZero = False
        Me.mskDtMesFinal.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskDtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMesFinal.KeyPreview = True
        Me.mskDtMesFinal.Location = New System.Drawing.Point(72, 44)
        Me.mskDtMesFinal.Mask = "##"
        Me.mskDtMesFinal.Name = "mskDtMesFinal"
        Me.mskDtMesFinal.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskDtMesFinal.Size = New System.Drawing.Size(25, 20)
        Me.mskDtMesFinal.TabIndex = 2
        '
        'mskdtMesInicial
        '
        Me.mskdtMesInicial.ConsiderNullAsZero = False
        Me.mskdtMesInicial.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskdtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesInicial.KeyPreview = True
        Me.mskdtMesInicial.Location = New System.Drawing.Point(72, 20)
        Me.mskdtMesInicial.Mask = "##"
        Me.mskdtMesInicial.Name = "mskdtMesInicial"
        Me.mskdtMesInicial.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtMesInicial.Size = New System.Drawing.Size(25, 20)
        Me.mskdtMesInicial.TabIndex = 1
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(116, 44)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(125, 13)
        Me.lblDsMesExtenso.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Mês Final:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPeriodo
        '
        Me.lblPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.lblPeriodo.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.lblPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPeriodo.Location = New System.Drawing.Point(11, 23)
        Me.lblPeriodo.Name = "lblPeriodo"
        Me.lblPeriodo.Size = New System.Drawing.Size(60, 13)
        Me.lblPeriodo.TabIndex = 15
        Me.lblPeriodo.Text = "Mês Inicial:"
        Me.lblPeriodo.TextAlign = System.Drawing.ContentAlignment.TopRight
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(418, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'frmComparativoReceita
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(418, 306)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.fraPeriodo)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(438, 164)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmComparativoReceita"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Anexo 10 - Comparativo da Receita"
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskNrPaginaInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskNrPaginaInicial As SUControls.SUMask
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents chkIntra As SUControls.SUCheckBox
    Public WithEvents chkDeducoes As SUControls.SUCheckBox
    Public WithEvents chkFonteRecurso As SUControls.SUCheckBox
    Public WithEvents fraPeriodo As SUControls.SUFrame
    Public WithEvents SpndtMesFinal As VBLibrary.VB6UpDown
    Public WithEvents SpndtMesInicial As VBLibrary.VB6UpDown
    Public WithEvents mskDtMesFinal As SUControls.SUMask
    Public WithEvents mskdtMesInicial As SUControls.SUMask
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblPeriodo As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region
End Class
