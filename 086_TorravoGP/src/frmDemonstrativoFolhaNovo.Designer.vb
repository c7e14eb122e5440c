<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmDemonstrativoFolhaNovo
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub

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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstrativoFolhaNovo))
		Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Me.optFerias = New SUControls.SUOptionButton()
		Me.optFolhaMensal = New SUControls.SUOptionButton()
		Me.mskDtCompetencia = New SUControls.SUMask()
		Me.sbbButtonBar = New SUControls.SUButtonBar()
		CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.sbbButtonBar.SuspendLayout()
		Me.SuspendLayout()
		'
		'optFerias
		'
		Me.optFerias.BackColor = System.Drawing.SystemColors.Control
		Me.optFerias.Caption = "Férias"
		Me.optFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optFerias.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFerias.Location = New System.Drawing.Point(24, 80)
		Me.optFerias.Name = "optFerias"
		Me.optFerias.Size = New System.Drawing.Size(155, 18)
		Me.optFerias.TabIndex = 2
		Me.optFerias.TabStop = True
		'
		'optFolhaMensal
		'
		Me.optFolhaMensal.BackColor = System.Drawing.SystemColors.Control
		Me.optFolhaMensal.Caption = "Folha Mensal"
		Me.optFolhaMensal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optFolhaMensal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optFolhaMensal.Location = New System.Drawing.Point(24, 64)
		Me.optFolhaMensal.Name = "optFolhaMensal"
		Me.optFolhaMensal.Size = New System.Drawing.Size(155, 18)
		Me.optFolhaMensal.TabIndex = 1
		Me.optFolhaMensal.TabStop = True
		Me.optFolhaMensal.Value = True
		'
		'mskDtCompetencia
		'
		Me.mskDtCompetencia.Caption = "Data de Competência:"
		Me.mskDtCompetencia.ConsiderNullAsZero = False
		Me.mskDtCompetencia.DataType = SUControls.SUMaskDataType.Text
		Me.mskDtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDtCompetencia.Location = New System.Drawing.Point(16, 42)
		Me.mskDtCompetencia.Mask = "MM/YYYY"
		Me.mskDtCompetencia.MaxLength = 7
		Me.mskDtCompetencia.Name = "mskDtCompetencia"
		Me.mskDtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
		Me.mskDtCompetencia.Size = New System.Drawing.Size(177, 19)
		Me.mskDtCompetencia.TabIndex = 0
		Me.mskDtCompetencia.Text = ""
		'
		'sbbButtonBar
		'
		Me.CancelButton = Me.sbbButtonBar
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
		Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
		Me.sbbButtonBar.CausesValidation = False
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(539, 39)
		Me.sbbButtonBar.TabIndex = 3
		SuButtonBarButton1.AccessKey = "I"
		SuButtonBarButton1.CausesValidation = True
		SuButtonBarButton1.[Default] = True
		SuButtonBarButton1.Enabled = True
		SuButtonBarButton1.Name = "sbbButtonBar_B01"
		SuButtonBarButton1.SeparatorAfter = False
		SuButtonBarButton1.Tag = ""
		SuButtonBarButton1.Text = "Imprime"
		SuButtonBarButton1.Visible = True
		SuButtonBarButton2.AccessKey = "S"
		SuButtonBarButton2.CausesValidation = True
		SuButtonBarButton2.[Default] = False
		SuButtonBarButton2.Enabled = True
		SuButtonBarButton2.Name = "sbbButtonBar_B02"
		SuButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
		SuButtonBarButton2.SeparatorAfter = False
		SuButtonBarButton2.Tag = ""
		SuButtonBarButton2.Text = "Seleciona"
		SuButtonBarButton2.Visible = True
		SuButtonBarButton3.AccessKey = "L"
		SuButtonBarButton3.CausesValidation = False
		SuButtonBarButton3.[Default] = True
		SuButtonBarButton3.Enabled = True
		SuButtonBarButton3.Name = "sbbButtonBar_B03"
		SuButtonBarButton3.SeparatorAfter = False
		SuButtonBarButton3.Tag = ""
		SuButtonBarButton3.Text = "Limpa"
		SuButtonBarButton3.Visible = True
		'
		'frmDemonstrativoFolhaNovo
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.ClientSize = New System.Drawing.Size(539, 106)
		Me.HelpContextID = 951000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(50, 389)
		Me.MDIChild = True
		Me.MaxButton = False
		Me.Name = "frmDemonstrativoFolhaNovo"
		Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
		Me.Text = "Demonstrativo de Férias Analítica para Integração Contábil Novo"
		Me.Controls.Add(Me.optFerias)
		Me.Controls.Add(Me.optFolhaMensal)
		Me.Controls.Add(Me.mskDtCompetencia)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
		CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.sbbButtonBar.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

	Public WithEvents optFerias As SUControls.SUOptionButton
	Public WithEvents optFolhaMensal As SUControls.SUOptionButton
	Public WithEvents mskDtCompetencia As SUControls.SUMask
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
