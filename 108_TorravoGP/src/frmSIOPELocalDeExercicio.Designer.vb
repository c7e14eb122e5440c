Imports System.Windows.Forms
Imports SUControls
Imports VBLibrary.VBRUN

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSIOPELocalDeExercicio
    Inherits frmBase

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSIOPELocalDeExercicio))
        Me.mskcdLocalExercicio = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsLocalExercicio = New SUControls.SUMask()
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog()
        CType(Me.mskcdLocalExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsLocalExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdLocalExercicio
        '
        Me.mskcdLocalExercicio.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdLocalExercicio.Caption = "Código:"
        Me.mskcdLocalExercicio.ConsiderNullAsZero = False
        Me.mskcdLocalExercicio.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdLocalExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdLocalExercicio.HelpButton = True
        Me.mskcdLocalExercicio.KeyPreview = True
        Me.mskcdLocalExercicio.Location = New System.Drawing.Point(61, 52)
        Me.mskcdLocalExercicio.Mask = "########"
        Me.mskcdLocalExercicio.Name = "mskcdLocalExercicio"
        Me.mskcdLocalExercicio.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskcdLocalExercicio.Size = New System.Drawing.Size(127, 20)
        Me.mskcdLocalExercicio.TabIndex = 0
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
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        SuButtonBarButton4.AccessKey = "I"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Imprime"
        SuButtonBarButton5.AccessKey = "P"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Importação"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(615, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'txtdsLocalExercicio
        '
        Me.txtdsLocalExercicio.Caption = "Descrição:"
        Me.txtdsLocalExercicio.ConsiderNullAsZero = False
        Me.txtdsLocalExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsLocalExercicio.KeyPreview = True
        Me.txtdsLocalExercicio.Location = New System.Drawing.Point(45, 84)
        Me.txtdsLocalExercicio.MaxLength = 100
        Me.txtdsLocalExercicio.Name = "txtdsLocalExercicio"
        Me.txtdsLocalExercicio.Size = New System.Drawing.Size(532, 20)
        Me.txtdsLocalExercicio.TabIndex = 1
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.ColorDialog = Nothing
        Me.cmdAchaArquivo.DefaultExt = "*.txt"
        Me.cmdAchaArquivo.FontDialog = Nothing
        Me.cmdAchaArquivo.FontSize = 8.0!
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.OpenFileDialog = Nothing
        Me.cmdAchaArquivo.ParentForm = Me
        Me.cmdAchaArquivo.PrintDialog = Nothing
        Me.cmdAchaArquivo.SaveFileDialog = Nothing
        '
        'frmSIOPELocalDeExercicio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(615, 114)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdLocalExercicio)
        Me.Controls.Add(Me.txtdsLocalExercicio)
        Me.HelpContextID = 937000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(202, 256)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSIOPELocalDeExercicio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Local de Exercício"
        CType(Me.mskcdLocalExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsLocalExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Public WithEvents mskcdLocalExercicio As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsLocalExercicio As SUControls.SUMask
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
End Class
