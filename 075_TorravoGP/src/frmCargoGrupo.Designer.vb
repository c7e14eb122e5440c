<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCargoGrupo
    Inherits frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCargoGrupo))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton()
        Me.cmdAtoLegal = New SUControls.SUFocusButton()
        Me.cmdProximoCargoGrupo = New SUControls.SUFocusButton()
        Me.cmdCargoGrupoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroCargoGrupo = New SUControls.SUFocusButton()
        Me.cmdUltimoCargoGrupo = New SUControls.SUFocusButton()
        Me.mskcdCargoGrupo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsCargoGrupo = New SUControls.SUMask()
        CType(Me.mskcdCargoGrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsCargoGrupo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdAtoLegal
        '
        Me.cmdAtoLegal.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAtoLegal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAtoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtoLegal.Image = CType(resources.GetObject("cmdAtoLegal.Image"), System.Drawing.Image)
        Me.cmdAtoLegal.Location = New System.Drawing.Point(309, 51)
        Me.cmdAtoLegal.Name = "cmdAtoLegal"
        Me.cmdAtoLegal.Picture = CType(resources.GetObject("cmdAtoLegal.Picture"), System.Drawing.Image)
        Me.cmdAtoLegal.Size = New System.Drawing.Size(156, 23)
        Me.cmdAtoLegal.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAtoLegal.TabIndex = 7
        Me.cmdAtoLegal.Text = "&Ato Legal de Tabela"
        Me.cmdAtoLegal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAtoLegal.UseVisualStyleBackColor = False
        '
        'cmdProximoCargoGrupo
        '
        Me.cmdProximoCargoGrupo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoCargoGrupo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoCargoGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoCargoGrupo.Image = CType(resources.GetObject("cmdProximoCargoGrupo.Image"), System.Drawing.Image)
        Me.cmdProximoCargoGrupo.Location = New System.Drawing.Point(196, 52)
        Me.cmdProximoCargoGrupo.Name = "cmdProximoCargoGrupo"
        Me.cmdProximoCargoGrupo.Picture = CType(resources.GetObject("cmdProximoCargoGrupo.Picture"), System.Drawing.Image)
        Me.cmdProximoCargoGrupo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoCargoGrupo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoCargoGrupo.TabIndex = 2
        Me.cmdProximoCargoGrupo.TabStop = False
        Me.cmdProximoCargoGrupo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoCargoGrupo.UseVisualStyleBackColor = False
        '
        'cmdCargoGrupoAnterior
        '
        Me.cmdCargoGrupoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdCargoGrupoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCargoGrupoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCargoGrupoAnterior.Image = CType(resources.GetObject("cmdCargoGrupoAnterior.Image"), System.Drawing.Image)
        Me.cmdCargoGrupoAnterior.Location = New System.Drawing.Point(179, 52)
        Me.cmdCargoGrupoAnterior.Name = "cmdCargoGrupoAnterior"
        Me.cmdCargoGrupoAnterior.Picture = CType(resources.GetObject("cmdCargoGrupoAnterior.Picture"), System.Drawing.Image)
        Me.cmdCargoGrupoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdCargoGrupoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdCargoGrupoAnterior.TabIndex = 3
        Me.cmdCargoGrupoAnterior.TabStop = False
        Me.cmdCargoGrupoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCargoGrupoAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroCargoGrupo
        '
        Me.cmdPrimeiroCargoGrupo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroCargoGrupo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroCargoGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroCargoGrupo.Image = CType(resources.GetObject("cmdPrimeiroCargoGrupo.Image"), System.Drawing.Image)
        Me.cmdPrimeiroCargoGrupo.Location = New System.Drawing.Point(162, 52)
        Me.cmdPrimeiroCargoGrupo.Name = "cmdPrimeiroCargoGrupo"
        Me.cmdPrimeiroCargoGrupo.Picture = CType(resources.GetObject("cmdPrimeiroCargoGrupo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroCargoGrupo.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroCargoGrupo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroCargoGrupo.TabIndex = 4
        Me.cmdPrimeiroCargoGrupo.TabStop = False
        Me.cmdPrimeiroCargoGrupo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroCargoGrupo.UseVisualStyleBackColor = False
        '
        'cmdUltimoCargoGrupo
        '
        Me.cmdUltimoCargoGrupo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoCargoGrupo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoCargoGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoCargoGrupo.Image = CType(resources.GetObject("cmdUltimoCargoGrupo.Image"), System.Drawing.Image)
        Me.cmdUltimoCargoGrupo.Location = New System.Drawing.Point(213, 52)
        Me.cmdUltimoCargoGrupo.Name = "cmdUltimoCargoGrupo"
        Me.cmdUltimoCargoGrupo.Picture = CType(resources.GetObject("cmdUltimoCargoGrupo.Picture"), System.Drawing.Image)
        Me.cmdUltimoCargoGrupo.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoCargoGrupo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoCargoGrupo.TabIndex = 5
        Me.cmdUltimoCargoGrupo.TabStop = False
        Me.cmdUltimoCargoGrupo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoCargoGrupo.UseVisualStyleBackColor = False
        '
        'mskcdCargoGrupo
        '
        Me.mskcdCargoGrupo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdCargoGrupo.Caption = "Código:"
        Me.mskcdCargoGrupo.ConsiderNullAsZero = False
        Me.mskcdCargoGrupo.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskcdCargoGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCargoGrupo.HelpButton = True
        Me.mskcdCargoGrupo.KeyPreview = True
        Me.mskcdCargoGrupo.Location = New System.Drawing.Point(61, 52)
        Me.mskcdCargoGrupo.Mask = "###0"
        Me.mskcdCargoGrupo.Name = "mskcdCargoGrupo"
        Me.mskcdCargoGrupo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdCargoGrupo.Size = New System.Drawing.Size(101, 20)
        Me.mskcdCargoGrupo.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(71)
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(69)
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = Global.Microsoft.VisualBasic.ChrW(73)
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(486, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'txtdsCargoGrupo
        '
        Me.txtdsCargoGrupo.Caption = "Descrição:"
        Me.txtdsCargoGrupo.ConsiderNullAsZero = False
        Me.txtdsCargoGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCargoGrupo.KeyPreview = True
        Me.txtdsCargoGrupo.Location = New System.Drawing.Point(45, 84)
        Me.txtdsCargoGrupo.MaxLength = 50
        Me.txtdsCargoGrupo.Name = "txtdsCargoGrupo"
        Me.txtdsCargoGrupo.Size = New System.Drawing.Size(420, 20)
        Me.txtdsCargoGrupo.TabIndex = 1
        '
        'frmCargoGrupo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(486, 122)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdAtoLegal)
        Me.Controls.Add(Me.cmdProximoCargoGrupo)
        Me.Controls.Add(Me.cmdCargoGrupoAnterior)
        Me.Controls.Add(Me.cmdPrimeiroCargoGrupo)
        Me.Controls.Add(Me.cmdUltimoCargoGrupo)
        Me.Controls.Add(Me.mskcdCargoGrupo)
        Me.Controls.Add(Me.txtdsCargoGrupo)
        Me.HelpContextID = 284000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(332, 335)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCargoGrupo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Grupo de Cargo"
        CType(Me.mskcdCargoGrupo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsCargoGrupo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdAtoLegal As SUControls.SUFocusButton
    Public WithEvents cmdProximoCargoGrupo As SUControls.SUFocusButton
    Public WithEvents cmdCargoGrupoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroCargoGrupo As SUControls.SUFocusButton
    Public WithEvents cmdUltimoCargoGrupo As SUControls.SUFocusButton
    Public WithEvents mskcdCargoGrupo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsCargoGrupo As SUControls.SUMask
End Class
