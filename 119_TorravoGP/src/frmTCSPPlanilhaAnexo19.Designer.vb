<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCSPPlanilhaAnexo19
	Inherits frmBase
	Implements SULibrary.ISUFormControlado(Of clrTCSPPlanilhaAnexo19)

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
	'It can be modified using the Windows Form Designer.  Do not modify it
	'using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTCSPPlanilhaAnexo19))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskData = New SUControls.SUMask()
        Me.mskDestinoArquivo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        Me.CommonDialog1 = New SUControls.SUCommonDialog()
        Me.CommonDialog2 = New SUControls.SUCommonDialog()
        Me.CommonDialog3 = New SUControls.SUCommonDialog()
        CType(Me.mskData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDestinoArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskData
        '
        Me.mskData.Caption = "Data:"
        Me.mskData.ConsiderNullAsZero = False
        Me.mskData.DataType = SUControls.SUMaskDataType.CommonDate
        Me.mskData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskData.KeyPreview = True
        Me.mskData.Location = New System.Drawing.Point(78, 52)
        Me.mskData.Mask = "DD/MM/YYYY"
        Me.mskData.Name = "mskData"
        Me.mskData.Size = New System.Drawing.Size(111, 21)
        Me.mskData.TabIndex = 0
        '
        'mskDestinoArquivo
        '
        Me.mskDestinoArquivo.Caption = "Destino do Arquivo:"
        Me.mskDestinoArquivo.ConsiderNullAsZero = False
        Me.mskDestinoArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDestinoArquivo.HelpButton = True
        Me.mskDestinoArquivo.KeyPreview = True
        Me.mskDestinoArquivo.Location = New System.Drawing.Point(10, 84)
        Me.mskDestinoArquivo.MaxLength = 100
        Me.mskDestinoArquivo.Name = "mskDestinoArquivo"
        Me.mskDestinoArquivo.Size = New System.Drawing.Size(455, 20)
        Me.mskDestinoArquivo.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "G"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Gera"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(491, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.ColorDialog = Nothing
        Me.cmdAchaArquivo.FontDialog = Nothing
        Me.cmdAchaArquivo.FontSize = CType(8, Single)
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.OpenFileDialog = Nothing
        Me.cmdAchaArquivo.ParentForm = Me
        Me.cmdAchaArquivo.PrintDialog = Nothing
        Me.cmdAchaArquivo.SaveFileDialog = Nothing
        '
        'CommonDialog1
        '
        Me.CommonDialog1.ColorDialog = Nothing
        Me.CommonDialog1.FontDialog = Nothing
        Me.CommonDialog1.FontSize = CType(8, Single)
        Me.CommonDialog1.Name = "CommonDialog1"
        Me.CommonDialog1.Name6 = "CommonDialog1"
        Me.CommonDialog1.OpenFileDialog = Nothing
        Me.CommonDialog1.ParentForm = Me
        Me.CommonDialog1.PrintDialog = Nothing
        Me.CommonDialog1.SaveFileDialog = Nothing
        '
        'CommonDialog2
        '
        Me.CommonDialog2.ColorDialog = Nothing
        Me.CommonDialog2.FontDialog = Nothing
        Me.CommonDialog2.FontSize = CType(8, Single)
        Me.CommonDialog2.Name = "CommonDialog2"
        Me.CommonDialog2.Name6 = "CommonDialog2"
        Me.CommonDialog2.OpenFileDialog = Nothing
        Me.CommonDialog2.ParentForm = Me
        Me.CommonDialog2.PrintDialog = Nothing
        Me.CommonDialog2.SaveFileDialog = Nothing
        '
        'CommonDialog3
        '
        Me.CommonDialog3.ColorDialog = Nothing
        Me.CommonDialog3.FontDialog = Nothing
        Me.CommonDialog3.FontSize = CType(8, Single)
        Me.CommonDialog3.Name = "CommonDialog3"
        Me.CommonDialog3.Name6 = "CommonDialog3"
        Me.CommonDialog3.OpenFileDialog = Nothing
        Me.CommonDialog3.ParentForm = Me
        Me.CommonDialog3.PrintDialog = Nothing
        Me.CommonDialog3.SaveFileDialog = Nothing
        '
        'frmTCSPPlanilhaAnexo19
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(491, 116)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskData)
        Me.Controls.Add(Me.mskDestinoArquivo)
        Me.HelpContextID = 777000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(346, 452)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCSPPlanilhaAnexo19"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "QuadroPessoal"
        Me.Text = "Anexo19 - Quadro de Pessoal"
        CType(Me.mskData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDestinoArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskData As SUControls.SUMask
    Public WithEvents mskDestinoArquivo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    Public WithEvents CommonDialog1 As SUControls.SUCommonDialog
    Public WithEvents CommonDialog2 As SUControls.SUCommonDialog
    Public WithEvents CommonDialog3 As SUControls.SUCommonDialog
End Class
