<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMoeda
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents txtVlMoeda As SUControls.SUMask
	Public WithEvents cmdProximaMoeda As SUControls.SUFocusButton
	Public WithEvents cmdMoedaAnterior As SUControls.SUFocusButton
	Public WithEvents cmdPrimeiraMoeda As SUControls.SUFocusButton
	Public WithEvents cmdUltimaMoeda As SUControls.SUFocusButton
	Public WithEvents mskcdMoeda As SUControls.SUMask
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMoeda))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.txtVlMoeda = New SUControls.SUMask
        Me.cmdProximaMoeda = New SUControls.SUFocusButton
        Me.cmdMoedaAnterior = New SUControls.SUFocusButton
        Me.cmdPrimeiraMoeda = New SUControls.SUFocusButton
        Me.cmdUltimaMoeda = New SUControls.SUFocusButton
        Me.mskcdMoeda = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.txtVlMoeda, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdMoeda, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtVlMoeda
        '
        Me.txtVlMoeda.Alignment = SUControls.SUMaskAlignment.calRight
        Me.txtVlMoeda.Caption = "Valor:"
        Me.txtVlMoeda.ConsiderNullAsZero = False
        Me.txtVlMoeda.DataType = SUControls.SUMaskDataType.calDecimal
        Me.txtVlMoeda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlMoeda.KeyPreview = True
        Me.txtVlMoeda.Location = New System.Drawing.Point(42, 74)
        Me.txtVlMoeda.Mask = "##########0,00"
        Me.txtVlMoeda.Name = "txtVlMoeda"
        Me.txtVlMoeda.Scrollbars = SUControls.SUMaskScrollbars.calNone
        Me.txtVlMoeda.Size = New System.Drawing.Size(162, 20)
        Me.txtVlMoeda.TabIndex = 1
        '
        'cmdProximaMoeda
        '
        Me.cmdProximaMoeda.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximaMoeda.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximaMoeda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximaMoeda.Image = CType(resources.GetObject("cmdProximaMoeda.Image"), System.Drawing.Image)
        Me.cmdProximaMoeda.Location = New System.Drawing.Point(157, 50)
        Me.cmdProximaMoeda.Name = "cmdProximaMoeda"
        Me.cmdProximaMoeda.Picture = CType(resources.GetObject("cmdProximaMoeda.Picture"), System.Drawing.Image)
        Me.cmdProximaMoeda.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximaMoeda.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximaMoeda.TabIndex = 2
        Me.cmdProximaMoeda.TabStop = False
        Me.cmdProximaMoeda.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximaMoeda.UseVisualStyleBackColor = False
        '
        'cmdMoedaAnterior
        '
        Me.cmdMoedaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdMoedaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdMoedaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMoedaAnterior.Image = CType(resources.GetObject("cmdMoedaAnterior.Image"), System.Drawing.Image)
        Me.cmdMoedaAnterior.Location = New System.Drawing.Point(140, 50)
        Me.cmdMoedaAnterior.Name = "cmdMoedaAnterior"
        Me.cmdMoedaAnterior.Picture = CType(resources.GetObject("cmdMoedaAnterior.Picture"), System.Drawing.Image)
        Me.cmdMoedaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdMoedaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdMoedaAnterior.TabIndex = 3
        Me.cmdMoedaAnterior.TabStop = False
        Me.cmdMoedaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdMoedaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiraMoeda
        '
        Me.cmdPrimeiraMoeda.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiraMoeda.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiraMoeda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiraMoeda.Image = CType(resources.GetObject("cmdPrimeiraMoeda.Image"), System.Drawing.Image)
        Me.cmdPrimeiraMoeda.Location = New System.Drawing.Point(121, 50)
        Me.cmdPrimeiraMoeda.Name = "cmdPrimeiraMoeda"
        Me.cmdPrimeiraMoeda.Picture = CType(resources.GetObject("cmdPrimeiraMoeda.Picture"), System.Drawing.Image)
        Me.cmdPrimeiraMoeda.Size = New System.Drawing.Size(19, 19)
        Me.cmdPrimeiraMoeda.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiraMoeda.TabIndex = 4
        Me.cmdPrimeiraMoeda.TabStop = False
        Me.cmdPrimeiraMoeda.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiraMoeda.UseVisualStyleBackColor = False
        '
        'cmdUltimaMoeda
        '
        Me.cmdUltimaMoeda.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimaMoeda.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimaMoeda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimaMoeda.Image = CType(resources.GetObject("cmdUltimaMoeda.Image"), System.Drawing.Image)
        Me.cmdUltimaMoeda.Location = New System.Drawing.Point(174, 50)
        Me.cmdUltimaMoeda.Name = "cmdUltimaMoeda"
        Me.cmdUltimaMoeda.Picture = CType(resources.GetObject("cmdUltimaMoeda.Picture"), System.Drawing.Image)
        Me.cmdUltimaMoeda.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimaMoeda.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimaMoeda.TabIndex = 5
        Me.cmdUltimaMoeda.TabStop = False
        Me.cmdUltimaMoeda.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimaMoeda.UseVisualStyleBackColor = False
        '
        'mskcdMoeda
        '
        Me.mskcdMoeda.Alignment = SUControls.SUMaskAlignment.calRight
        Me.mskcdMoeda.Caption = "Código:"
        Me.mskcdMoeda.ConsiderNullAsZero = False
        Me.mskcdMoeda.DataType = SUControls.SUMaskDataType.calDecimal
        Me.mskcdMoeda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMoeda.HelpButton = True
        Me.mskcdMoeda.KeyPreview = True
        Me.mskcdMoeda.Location = New System.Drawing.Point(34, 50)
        Me.mskcdMoeda.Mask = "##"
        Me.mskcdMoeda.Name = "mskcdMoeda"
        Me.mskcdMoeda.Scrollbars = SUControls.SUMaskScrollbars.calNone
        Me.mskcdMoeda.Size = New System.Drawing.Size(87, 20)
        Me.mskcdMoeda.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(489, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'frmMoeda
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(489, 116)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtVlMoeda)
        Me.Controls.Add(Me.cmdProximaMoeda)
        Me.Controls.Add(Me.cmdMoedaAnterior)
        Me.Controls.Add(Me.cmdPrimeiraMoeda)
        Me.Controls.Add(Me.cmdUltimaMoeda)
        Me.Controls.Add(Me.mskcdMoeda)
        Me.HelpContextID = 99028
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(384, 257)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMoeda"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Moeda"
        CType(Me.txtVlMoeda, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdMoeda, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
