<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGrupoFuncional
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
    Public WithEvents cmdProximoGrupoFuncional As SUControls.SUFocusButton
    Public WithEvents cmdGrupoFuncionalAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroGrupoFuncional As SUControls.SUFocusButton
    Public WithEvents cmdUltimoGrupoFuncional As SUControls.SUFocusButton
    Public WithEvents mskcdGrupoFuncional As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsGrupoFuncional As SUControls.SUMask

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGrupoFuncional))
        Dim sbbButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdProximoGrupoFuncional = New SUControls.SUFocusButton()
        Me.cmdGrupoFuncionalAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroGrupoFuncional = New SUControls.SUFocusButton()
        Me.cmdUltimoGrupoFuncional = New SUControls.SUFocusButton()
        Me.mskcdGrupoFuncional = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsGrupoFuncional = New SUControls.SUMask()
        CType(Me.mskcdGrupoFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsGrupoFuncional, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdProximoGrupoFuncional
        '
        Me.cmdProximoGrupoFuncional.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoGrupoFuncional.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoGrupoFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoGrupoFuncional.Image = CType(resources.GetObject("cmdProximoGrupoFuncional.Image"), System.Drawing.Image)
        Me.cmdProximoGrupoFuncional.Location = New System.Drawing.Point(164, 51)
        Me.cmdProximoGrupoFuncional.Name = "cmdProximoGrupoFuncional"
        Me.cmdProximoGrupoFuncional.Picture = CType(resources.GetObject("cmdProximoGrupoFuncional.Picture"), System.Drawing.Image)
        Me.cmdProximoGrupoFuncional.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoGrupoFuncional.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoGrupoFuncional.TabIndex = 3
        Me.cmdProximoGrupoFuncional.TabStop = False
        Me.cmdProximoGrupoFuncional.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoGrupoFuncional.UseVisualStyleBackColor = False
        '
        'cmdGrupoFuncionalAnterior
        '
        Me.cmdGrupoFuncionalAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdGrupoFuncionalAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdGrupoFuncionalAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGrupoFuncionalAnterior.Image = CType(resources.GetObject("cmdGrupoFuncionalAnterior.Image"), System.Drawing.Image)
        Me.cmdGrupoFuncionalAnterior.Location = New System.Drawing.Point(147, 51)
        Me.cmdGrupoFuncionalAnterior.Name = "cmdGrupoFuncionalAnterior"
        Me.cmdGrupoFuncionalAnterior.Picture = CType(resources.GetObject("cmdGrupoFuncionalAnterior.Picture"), System.Drawing.Image)
        Me.cmdGrupoFuncionalAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdGrupoFuncionalAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdGrupoFuncionalAnterior.TabIndex = 4
        Me.cmdGrupoFuncionalAnterior.TabStop = False
        Me.cmdGrupoFuncionalAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdGrupoFuncionalAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroGrupoFuncional
        '
        Me.cmdPrimeiroGrupoFuncional.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroGrupoFuncional.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroGrupoFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroGrupoFuncional.Image = CType(resources.GetObject("cmdPrimeiroGrupoFuncional.Image"), System.Drawing.Image)
        Me.cmdPrimeiroGrupoFuncional.Location = New System.Drawing.Point(130, 51)
        Me.cmdPrimeiroGrupoFuncional.Name = "cmdPrimeiroGrupoFuncional"
        Me.cmdPrimeiroGrupoFuncional.Picture = CType(resources.GetObject("cmdPrimeiroGrupoFuncional.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroGrupoFuncional.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroGrupoFuncional.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroGrupoFuncional.TabIndex = 5
        Me.cmdPrimeiroGrupoFuncional.TabStop = False
        Me.cmdPrimeiroGrupoFuncional.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroGrupoFuncional.UseVisualStyleBackColor = False
        '
        'cmdUltimoGrupoFuncional
        '
        Me.cmdUltimoGrupoFuncional.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoGrupoFuncional.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoGrupoFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoGrupoFuncional.Image = CType(resources.GetObject("cmdUltimoGrupoFuncional.Image"), System.Drawing.Image)
        Me.cmdUltimoGrupoFuncional.Location = New System.Drawing.Point(181, 51)
        Me.cmdUltimoGrupoFuncional.Name = "cmdUltimoGrupoFuncional"
        Me.cmdUltimoGrupoFuncional.Picture = CType(resources.GetObject("cmdUltimoGrupoFuncional.Picture"), System.Drawing.Image)
        Me.cmdUltimoGrupoFuncional.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoGrupoFuncional.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoGrupoFuncional.TabIndex = 6
        Me.cmdUltimoGrupoFuncional.TabStop = False
        Me.cmdUltimoGrupoFuncional.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoGrupoFuncional.UseVisualStyleBackColor = False
        '
        'mskcdGrupoFuncional
        '
        Me.mskcdGrupoFuncional.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdGrupoFuncional.Caption = "Código:"
        Me.mskcdGrupoFuncional.ConsiderNullAsZero = False
        Me.mskcdGrupoFuncional.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdGrupoFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupoFuncional.HelpButton = True
        Me.mskcdGrupoFuncional.KeyPreview = True
        Me.mskcdGrupoFuncional.Location = New System.Drawing.Point(28, 51)
        Me.mskcdGrupoFuncional.Mask = "###0"
        Me.mskcdGrupoFuncional.Name = "mskcdGrupoFuncional"
        Me.mskcdGrupoFuncional.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdGrupoFuncional.Size = New System.Drawing.Size(102, 20)
        Me.mskcdGrupoFuncional.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbButtonBarButton1.AccessKey = "G"
        sbbButtonBarButton1.Default = True
        sbbButtonBarButton1.Enabled = False
        sbbButtonBarButton1.Text = "Grava"
        sbbButtonBarButton2.AccessKey = "E"
        sbbButtonBarButton2.CausesValidation = False
        sbbButtonBarButton2.Default = True
        sbbButtonBarButton2.Enabled = False
        sbbButtonBarButton2.Text = "Exclui"
        sbbButtonBarButton3.AccessKey = "I"
        sbbButtonBarButton3.CausesValidation = False
        sbbButtonBarButton3.Default = True
        sbbButtonBarButton3.Text = "Imprime"
        sbbButtonBarButton4.AccessKey = "L"
        sbbButtonBarButton4.CausesValidation = False
        sbbButtonBarButton4.Default = True
        sbbButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(477, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'txtdsGrupoFuncional
        '
        Me.txtdsGrupoFuncional.Caption = "Descrição:"
        Me.txtdsGrupoFuncional.ConsiderNullAsZero = False
        Me.txtdsGrupoFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsGrupoFuncional.KeyPreview = True
        Me.txtdsGrupoFuncional.Location = New System.Drawing.Point(12, 77)
        Me.txtdsGrupoFuncional.MaxLength = 40
        Me.txtdsGrupoFuncional.Name = "txtdsGrupoFuncional"
        Me.txtdsGrupoFuncional.Size = New System.Drawing.Size(447, 20)
        Me.txtdsGrupoFuncional.TabIndex = 2
        '
        'frmGrupoFuncional
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(477, 116)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdProximoGrupoFuncional)
        Me.Controls.Add(Me.cmdGrupoFuncionalAnterior)
        Me.Controls.Add(Me.cmdPrimeiroGrupoFuncional)
        Me.Controls.Add(Me.cmdUltimoGrupoFuncional)
        Me.Controls.Add(Me.mskcdGrupoFuncional)
        Me.Controls.Add(Me.txtdsGrupoFuncional)
        Me.HelpContextID = 499000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(222, 360)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGrupoFuncional"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Grupo Funcional"
        CType(Me.mskcdGrupoFuncional, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsGrupoFuncional, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
