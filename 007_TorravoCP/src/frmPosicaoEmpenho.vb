' Defines the window that collects a four-digit unit code, a number with a subnumber, and a month,
' with a hidden text box and a three-button bar labeled Imprime, Configura and Limpa. The
' constructor builds the layout through InitializeComponents. The form-level recordset and value
' fields are the state its handlers share. cmdConfigura_Click moves this form's report code and
' titles into global report variables, then opens the report configuration window modally.
Imports SUControls
Imports SULibrary
Imports VBLibrary

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmPosicaoEmpenho
    Inherits SUForm

#Region "Windows Form Designer generated code "
	''' <summary>
	''' InitializeComponents holds ObjectIsInitializing at True only while InitializeComponent
	''' builds the controls.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		Me.ObjectIsInitializing = True
		InitializeComponent()
		Me.ObjectIsInitializing = False
	End Sub

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' The Finally block lets the base form dispose itself even if disposing the component
		' container throws.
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
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPosicaoEmpenho))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.mskdtMes = New SUControls.SUMask()
        Me.SpndtMes = New VBLibrary.VB6UpDown()
        Me.lblMesExtenso = New SUControls.SULabel()
        Me.fraNota = New SUControls.SUFrame()
        Me.txtnrEmpenho = New SUControls.SUMask()
        Me.mskSubempenho = New SUControls.SUMask()
        Me.txtTipoOpcao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraNota.SuspendLayout()
        CType(Me.txtnrEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSubempenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(12, 47)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(413, 53)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdUG.DescriptionLength = 27
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.Location = New System.Drawing.Point(4, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskcdUG.Size = New System.Drawing.Size(402, 19)
        Me.mskcdUG.TabIndex = 0
        Me.mskcdUG.Text = ""
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(12, 167)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(253, 45)
        Me.Frame3D2.TabIndex = 4
        Me.Frame3D2.Text = "Período"
        '
        'mskdtMes
        '
        Me.mskdtMes.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskdtMes.Caption = "Mês:"
        Me.mskdtMes.ConsiderNullAsZero = False
        Me.mskdtMes.ConsiderNumberAsString = True
        Me.mskdtMes.DataType = SUControls.SUMaskDataType.Integer
        Me.mskdtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMes.Location = New System.Drawing.Point(20, 20)
        Me.mskdtMes.Mask = "##"
        Me.mskdtMes.Name = "mskdtMes"
        Me.mskdtMes.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskdtMes.Size = New System.Drawing.Size(59, 19)
        Me.mskdtMes.TabIndex = 4
        Me.mskdtMes.Text = ""
        '
        'SpndtMes
        '
        Me.SpndtMes.Enabled = True
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(80, 20)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 6
        Me.SpndtMes.TabStop = False
        '
        'lblMesExtenso
        '
        Me.lblMesExtenso.AutoSize = False
        Me.lblMesExtenso.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesExtenso.Location = New System.Drawing.Point(100, 23)
        Me.lblMesExtenso.Name = "lblMesExtenso"
        Me.lblMesExtenso.Size = New System.Drawing.Size(141, 13)
        Me.lblMesExtenso.TabIndex = 7
        '
        'fraNota
        '
        Me.fraNota.BackColor = System.Drawing.SystemColors.Control
        Me.fraNota.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraNota.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNota.Location = New System.Drawing.Point(12, 111)
        Me.fraNota.Name = "fraNota"
        Me.fraNota.Size = New System.Drawing.Size(413, 45)
        Me.fraNota.TabIndex = 2
        Me.fraNota.Text = "Empenho"
        '
        'txtnrEmpenho
        '
        Me.txtnrEmpenho.Caption = "Número:"
        Me.txtnrEmpenho.ConsiderNullAsZero = False
        Me.txtnrEmpenho.ConsiderNumberAsString = True
        Me.txtnrEmpenho.DescriptionLength = 10
        Me.txtnrEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrEmpenho.HelpButton = True
        Me.txtnrEmpenho.Location = New System.Drawing.Point(8, 20)
        Me.txtnrEmpenho.MaxLength = 6
        Me.txtnrEmpenho.Name = "txtnrEmpenho"
        Me.txtnrEmpenho.Size = New System.Drawing.Size(230, 19)
        Me.txtnrEmpenho.TabIndex = 2
        Me.txtnrEmpenho.Text = " "
        '
        'mskSubempenho
        '
        Me.mskSubempenho.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskSubempenho.Caption = "Subempenho:"
        Me.mskSubempenho.ConsiderNullAsZero = False
        Me.mskSubempenho.ConsiderNumberAsString = True
        Me.mskSubempenho.DataType = SUControls.SUMaskDataType.Integer
        Me.mskSubempenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSubempenho.Location = New System.Drawing.Point(272, 20)
        Me.mskSubempenho.Mask = "####"
        Me.mskSubempenho.Name = "mskSubempenho"
        Me.mskSubempenho.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskSubempenho.Size = New System.Drawing.Size(117, 19)
        Me.mskSubempenho.TabIndex = 3
        Me.mskSubempenho.Text = ""
        '
        'txtTipoOpcao
        '
        Me.txtTipoOpcao.BackColor = VBLibrary.VB6Support.FromOleColor6(12640511)
        Me.txtTipoOpcao.ConsiderNullAsZero = False
        Me.txtTipoOpcao.ConsiderNumberAsString = True
        Me.txtTipoOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTipoOpcao.Location = New System.Drawing.Point(300, 191)
        Me.txtTipoOpcao.Name = "txtTipoOpcao"
        Me.txtTipoOpcao.Size = New System.Drawing.Size(93, 19)
        Me.txtTipoOpcao.TabIndex = 9
        Me.txtTipoOpcao.TabStop = False
        Me.txtTipoOpcao.Text = "Tipo de Opcao"
        Me.txtTipoOpcao.Visible = False
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.Top
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(438, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'sbbButtonBarButton1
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
        'sbbButtonBarButton2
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
        'sbbButtonBarButton3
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
        'frmPosicaoEmpenho
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(438, 224)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(409, 191)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmPosicaoEmpenho"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.Manual
        Me.Text = "Posição de Empenho"
        Me.Controls.Add(Me.Frame3D4)
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.Frame3D2)
        Me.Frame3D2.Controls.Add(Me.mskdtMes)
        Me.Frame3D2.Controls.Add(Me.SpndtMes)
        Me.Frame3D2.Controls.Add(Me.lblMesExtenso)
        Me.Controls.Add(Me.fraNota)
        Me.fraNota.Controls.Add(Me.txtnrEmpenho)
        Me.fraNota.Controls.Add(Me.mskSubempenho)
        Me.Controls.Add(Me.txtTipoOpcao)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskdtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraNota.ResumeLayout(False)
        CType(Me.txtnrEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSubempenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTipoOpcao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' Each control is declared WithEvents so that handlers can attach to it with Handles clauses.
    ''' </summary>
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskdtMes As SUControls.SUMask
    Public WithEvents SpndtMes As VBLibrary.VB6UpDown
    Public WithEvents lblMesExtenso As SUControls.SULabel
    Public WithEvents fraNota As SUControls.SUFrame
    Public WithEvents txtnrEmpenho As SUControls.SUMask
    Public WithEvents mskSubempenho As SUControls.SUMask
    Public WithEvents txtTipoOpcao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region

    Dim snpRelatorio As DAORecordset
    Dim snpItensEmpenho As DAORecordset
    Dim snpMovimento As DAORecordset
    Dim snpTipoEmpenho As DAORecordset
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    
    Dim locdtMovimento As Date
    Dim locExercicio As String = ""
    Dim locLinha As String = ""
    Dim locAnoMvto As Object
    Dim locnrEmpenho As String = ""
    Dim locCidade As String = ""
    Dim locEstado As String = ""
    Dim locnrEspecificacao As Short
    Dim locdsDepartamento As String = ""
    Dim locResumo As Boolean
    Dim loccdRelatorio As Short
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""
    Dim locidNumeraLancamento As String = ""

    Private Sub cmdConfigura_Click()

        supLimpaVariaveisRelatorio()
        ' The report globals are filled only after supLimpaVariaveisRelatorio has run. Both titles
        ' get a width of 40, and parameter 1 is a yes/no prompt whose allowed-answer string is
        ' "SN".
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 40
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 40
        glbdsParametro1.Value = "Numera Lançamentos S/N ?"
        glbcdValidaParametro1.Value = "SN"

        ' The controller is set to monthly period selection before supAbreFormModal opens the
        ' window, so the setting is in place when it shows.
        Dim controlador As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        controlador.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
        supAbreFormModal(controlador, "", True)

        ' When the modal window closes, focus goes back to the number field.
        supVoltaCampo(txtnrEmpenho)

    End Sub

End Class
