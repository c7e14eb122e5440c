<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGrauDependencia
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ' Required by the Form Designer
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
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

    'Required by the Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Form Designer
    'It can be modified using the Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGrauDependencia))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdGrauDependenciaES = New SUControls.SUMask()
        Me.mskGrauDependenciaES = New SUControls.SUMask()
        Me.cmdProximoGrauDepend = New SUControls.SUFocusButton()
        Me.cmdGrauDependAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroGrauDepend = New SUControls.SUFocusButton()
        Me.cmdUltimoGrauDepend = New SUControls.SUFocusButton()
        Me.mskcdGrauDependencia = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsGrauDependencia = New SUControls.SUMask()
        CType(Me.mskcdGrauDependenciaES, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskGrauDependenciaES, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdGrauDependencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsGrauDependencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdGrauDependenciaES
        '
        Me.mskcdGrauDependenciaES.ConsiderNullAsZero = False
        Me.mskcdGrauDependenciaES.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrauDependenciaES.KeyPreview = True
        Me.mskcdGrauDependenciaES.Location = New System.Drawing.Point(20, 81)
        Me.mskcdGrauDependenciaES.MaxLength = 32767
        Me.mskcdGrauDependenciaES.Name = "mskcdGrauDependenciaES"
        Me.mskcdGrauDependenciaES.Size = New System.Drawing.Size(31, 20)
        Me.mskcdGrauDependenciaES.TabIndex = 8
        Me.mskcdGrauDependenciaES.Visible = False
        '
        'mskGrauDependenciaES
        '
        Me.mskGrauDependenciaES.Alignment = SUControls.SUMaskAlignment.top
        Me.mskGrauDependenciaES.Caption = "Código do Tipo de Dependente para o eSocial:"
        Me.mskGrauDependenciaES.ConsiderNullAsZero = False
        Me.mskGrauDependenciaES.DataType = SUControls.SUMaskDataType.vbInteger
        Me.mskGrauDependenciaES.DescriptionLength = 25
        Me.mskGrauDependenciaES.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskGrauDependenciaES.HelpButton = True
        Me.mskGrauDependenciaES.KeyPreview = True
        Me.mskGrauDependenciaES.Location = New System.Drawing.Point(20, 107)
        Me.mskGrauDependenciaES.Mask = "0#"
        Me.mskGrauDependenciaES.Name = "mskGrauDependenciaES"
        Me.mskGrauDependenciaES.Size = New System.Drawing.Size(559, 21)
        Me.mskGrauDependenciaES.TabIndex = 7
        '
        'cmdProximoGrauDepend
        '
        Me.cmdProximoGrauDepend.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoGrauDepend.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoGrauDepend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoGrauDepend.HelpContextID = 21000
        Me.cmdProximoGrauDepend.Image = CType(resources.GetObject("cmdProximoGrauDepend.Image"), System.Drawing.Image)
        Me.cmdProximoGrauDepend.Location = New System.Drawing.Point(327, 55)
        Me.cmdProximoGrauDepend.Name = "cmdProximoGrauDepend"
        Me.cmdProximoGrauDepend.Picture = CType(resources.GetObject("cmdProximoGrauDepend.Picture"), System.Drawing.Image)
        Me.cmdProximoGrauDepend.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoGrauDepend.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoGrauDepend.TabIndex = 4
        Me.cmdProximoGrauDepend.TabStop = False
        Me.cmdProximoGrauDepend.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoGrauDepend.UseVisualStyleBackColor = False
        '
        'cmdGrauDependAnterior
        '
        Me.cmdGrauDependAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdGrauDependAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdGrauDependAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGrauDependAnterior.HelpContextID = 21000
        Me.cmdGrauDependAnterior.Image = CType(resources.GetObject("cmdGrauDependAnterior.Image"), System.Drawing.Image)
        Me.cmdGrauDependAnterior.Location = New System.Drawing.Point(311, 55)
        Me.cmdGrauDependAnterior.Name = "cmdGrauDependAnterior"
        Me.cmdGrauDependAnterior.Picture = CType(resources.GetObject("cmdGrauDependAnterior.Picture"), System.Drawing.Image)
        Me.cmdGrauDependAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdGrauDependAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdGrauDependAnterior.TabIndex = 3
        Me.cmdGrauDependAnterior.TabStop = False
        Me.cmdGrauDependAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdGrauDependAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroGrauDepend
        '
        Me.cmdPrimeiroGrauDepend.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroGrauDepend.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroGrauDepend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroGrauDepend.HelpContextID = 21000
        Me.cmdPrimeiroGrauDepend.Image = CType(resources.GetObject("cmdPrimeiroGrauDepend.Image"), System.Drawing.Image)
        Me.cmdPrimeiroGrauDepend.Location = New System.Drawing.Point(295, 55)
        Me.cmdPrimeiroGrauDepend.Name = "cmdPrimeiroGrauDepend"
        Me.cmdPrimeiroGrauDepend.Picture = CType(resources.GetObject("cmdPrimeiroGrauDepend.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroGrauDepend.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroGrauDepend.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroGrauDepend.TabIndex = 2
        Me.cmdPrimeiroGrauDepend.TabStop = False
        Me.cmdPrimeiroGrauDepend.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroGrauDepend.UseVisualStyleBackColor = False
        '
        'cmdUltimoGrauDepend
        '
        Me.cmdUltimoGrauDepend.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoGrauDepend.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoGrauDepend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoGrauDepend.HelpContextID = 21000
        Me.cmdUltimoGrauDepend.Image = CType(resources.GetObject("cmdUltimoGrauDepend.Image"), System.Drawing.Image)
        Me.cmdUltimoGrauDepend.Location = New System.Drawing.Point(344, 55)
        Me.cmdUltimoGrauDepend.Name = "cmdUltimoGrauDepend"
        Me.cmdUltimoGrauDepend.Picture = CType(resources.GetObject("cmdUltimoGrauDepend.Picture"), System.Drawing.Image)
        Me.cmdUltimoGrauDepend.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoGrauDepend.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoGrauDepend.TabIndex = 5
        Me.cmdUltimoGrauDepend.TabStop = False
        Me.cmdUltimoGrauDepend.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoGrauDepend.UseVisualStyleBackColor = False
        '
        'mskcdGrauDependencia
        '
        Me.mskcdGrauDependencia.Alignment = SUControls.SUMaskAlignment.top
        Me.mskcdGrauDependencia.Caption = "Código:"
        Me.mskcdGrauDependencia.ConsiderNullAsZero = False
        Me.mskcdGrauDependencia.DataType = SUControls.SUMaskDataType.vbInteger
        Me.mskcdGrauDependencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrauDependencia.HelpButton = True
        Me.mskcdGrauDependencia.HelpContextID = 21000
        Me.mskcdGrauDependencia.KeyPreview = True
        Me.mskcdGrauDependencia.Location = New System.Drawing.Point(208, 55)
        Me.mskcdGrauDependencia.Mask = "##"
        Me.mskcdGrauDependencia.Name = "mskcdGrauDependencia"
        Me.mskcdGrauDependencia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdGrauDependencia.Size = New System.Drawing.Size(88, 20)
        Me.mskcdGrauDependencia.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(71)
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(69)
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = Global.Microsoft.VisualBasic.ChrW(73)
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.[Default] = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.HelpContextID = 21000
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(630, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'txtdsGrauDependencia
        '
        Me.txtdsGrauDependencia.Caption = "Descrição:"
        Me.txtdsGrauDependencia.ConsiderNullAsZero = False
        Me.txtdsGrauDependencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsGrauDependencia.HelpContextID = 21000
        Me.txtdsGrauDependencia.KeyPreview = True
        Me.txtdsGrauDependencia.Location = New System.Drawing.Point(192, 81)
        Me.txtdsGrauDependencia.MaxLength = 50
        Me.txtdsGrauDependencia.Name = "txtdsGrauDependencia"
        Me.txtdsGrauDependencia.Size = New System.Drawing.Size(399, 20)
        Me.txtdsGrauDependencia.TabIndex = 6
        '
        'frmGrauDependencia
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(630, 140)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdGrauDependenciaES)
        Me.Controls.Add(Me.mskGrauDependenciaES)
        Me.Controls.Add(Me.cmdProximoGrauDepend)
        Me.Controls.Add(Me.cmdGrauDependAnterior)
        Me.Controls.Add(Me.cmdPrimeiroGrauDepend)
        Me.Controls.Add(Me.cmdUltimoGrauDepend)
        Me.Controls.Add(Me.mskcdGrauDependencia)
        Me.Controls.Add(Me.txtdsGrauDependencia)
        Me.HelpContextID = 21000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(245, 209)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGrauDependencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relação de Dependência"
        CType(Me.mskcdGrauDependenciaES, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskGrauDependenciaES, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdGrauDependencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsGrauDependencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskcdGrauDependenciaES As SUControls.SUMask
    Public WithEvents mskGrauDependenciaES As SUControls.SUMask
    Public WithEvents cmdProximoGrauDepend As SUControls.SUFocusButton
    Public WithEvents cmdGrauDependAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroGrauDepend As SUControls.SUFocusButton
    Public WithEvents cmdUltimoGrauDepend As SUControls.SUFocusButton
    Public WithEvents mskcdGrauDependencia As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsGrauDependencia As SUControls.SUMask
End Class
