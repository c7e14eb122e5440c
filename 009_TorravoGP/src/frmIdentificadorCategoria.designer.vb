<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIdentificadorCategoria
    Inherits Torravo.GP.frmBase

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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager( GetType( frmIdentificadorCategoria ) )
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cmdUltimoEstCivil = New SUControls.SUFocusButton
        Me.cmdPrimeiroEstCivil = New SUControls.SUFocusButton
        Me.cmdEstCivilAnterior = New SUControls.SUFocusButton
        Me.cmdProximoEstCivil = New SUControls.SUFocusButton
        Me.mskcdIdentCategoria = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.txtdsIdentCateg = New SUControls.SUMask
        CType( Me.mskcdIdentCategoria,System.ComponentModel.ISupportInitialize ).BeginInit
        CType( Me.sbbButtonBar,System.ComponentModel.ISupportInitialize ).BeginInit
        CType( Me.txtdsIdentCateg,System.ComponentModel.ISupportInitialize ).BeginInit
        Me.SuspendLayout
        '
        'cmdUltimoEstCivil
        '
        Me.cmdUltimoEstCivil.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoEstCivil.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoEstCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoEstCivil.HelpContextID = 6
        Me.cmdUltimoEstCivil.Image = CType(resources.GetObject("cmdUltimoEstCivil.Image"),System.Drawing.Image)
        Me.cmdUltimoEstCivil.Location = New System.Drawing.Point(187, 60)
        Me.cmdUltimoEstCivil.Name = "cmdUltimoEstCivil"
        Me.cmdUltimoEstCivil.Picture = CType(resources.GetObject("cmdUltimoEstCivil.Picture"),System.Drawing.Image)
        Me.cmdUltimoEstCivil.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoEstCivil.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoEstCivil.TabIndex = 6
        Me.cmdUltimoEstCivil.TabStop = false
        Me.cmdUltimoEstCivil.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoEstCivil.UseVisualStyleBackColor = false
        '
        'cmdPrimeiroEstCivil
        '
        Me.cmdPrimeiroEstCivil.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroEstCivil.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroEstCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroEstCivil.HelpContextID = 3
        Me.cmdPrimeiroEstCivil.Image = CType(resources.GetObject("cmdPrimeiroEstCivil.Image"),System.Drawing.Image)
        Me.cmdPrimeiroEstCivil.Location = New System.Drawing.Point(138, 60)
        Me.cmdPrimeiroEstCivil.Name = "cmdPrimeiroEstCivil"
        Me.cmdPrimeiroEstCivil.Picture = CType(resources.GetObject("cmdPrimeiroEstCivil.Picture"),System.Drawing.Image)
        Me.cmdPrimeiroEstCivil.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroEstCivil.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroEstCivil.TabIndex = 5
        Me.cmdPrimeiroEstCivil.TabStop = false
        Me.cmdPrimeiroEstCivil.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroEstCivil.UseVisualStyleBackColor = false
        '
        'cmdEstCivilAnterior
        '
        Me.cmdEstCivilAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdEstCivilAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdEstCivilAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEstCivilAnterior.HelpContextID = 4
        Me.cmdEstCivilAnterior.Image = CType(resources.GetObject("cmdEstCivilAnterior.Image"),System.Drawing.Image)
        Me.cmdEstCivilAnterior.Location = New System.Drawing.Point(154, 60)
        Me.cmdEstCivilAnterior.Name = "cmdEstCivilAnterior"
        Me.cmdEstCivilAnterior.Picture = CType(resources.GetObject("cmdEstCivilAnterior.Picture"),System.Drawing.Image)
        Me.cmdEstCivilAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdEstCivilAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdEstCivilAnterior.TabIndex = 4
        Me.cmdEstCivilAnterior.TabStop = false
        Me.cmdEstCivilAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdEstCivilAnterior.UseVisualStyleBackColor = false
        '
        'cmdProximoEstCivil
        '
        Me.cmdProximoEstCivil.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoEstCivil.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoEstCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoEstCivil.HelpContextID = 5
        Me.cmdProximoEstCivil.Image = CType(resources.GetObject("cmdProximoEstCivil.Image"),System.Drawing.Image)
        Me.cmdProximoEstCivil.Location = New System.Drawing.Point(170, 60)
        Me.cmdProximoEstCivil.Name = "cmdProximoEstCivil"
        Me.cmdProximoEstCivil.Picture = CType(resources.GetObject("cmdProximoEstCivil.Picture"),System.Drawing.Image)
        Me.cmdProximoEstCivil.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoEstCivil.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoEstCivil.TabIndex = 3
        Me.cmdProximoEstCivil.TabStop = false
        Me.cmdProximoEstCivil.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoEstCivil.UseVisualStyleBackColor = false
        '
        'mskcdIdentCategoria
        '
        Me.mskcdIdentCategoria.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdIdentCategoria.Caption = "Código:"
        Me.mskcdIdentCategoria.ConsiderNullAsZero = false
        Me.mskcdIdentCategoria.DataType = SUControls.SUMaskDataType.Texto
        Me.mskcdIdentCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIdentCategoria.HelpButton = true
        Me.mskcdIdentCategoria.HelpContextID = 628001
        Me.mskcdIdentCategoria.KeyPreview = true
        Me.mskcdIdentCategoria.Location = New System.Drawing.Point(52, 59)
        Me.mskcdIdentCategoria.Mask = "##"
        Me.mskcdIdentCategoria.Name = "mskcdIdentCategoria"
        Me.mskcdIdentCategoria.Scrollbars = SUControls.SUMaskScrollbars.NONE
        Me.mskcdIdentCategoria.Size = New System.Drawing.Size(86, 20)
        Me.mskcdIdentCategoria.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = true
        SUButtonBarButton1.Enabled = false
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = false
        SUButtonBarButton2.Default = true
        SUButtonBarButton2.Enabled = false
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = false
        SUButtonBarButton3.Default = true
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = true
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(489, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'txtdsIdentCateg
        '
        Me.txtdsIdentCateg.Caption = "Descrição:"
        Me.txtdsIdentCateg.ConsiderNullAsZero = false
        Me.txtdsIdentCateg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsIdentCateg.HelpContextID = 628002
        Me.txtdsIdentCateg.KeyPreview = true
        Me.txtdsIdentCateg.Location = New System.Drawing.Point(36, 91)
        Me.txtdsIdentCateg.MaxLength = 30
        Me.txtdsIdentCateg.Name = "txtdsIdentCateg"
        Me.txtdsIdentCateg.Size = New System.Drawing.Size(309, 20)
        Me.txtdsIdentCateg.TabIndex = 2
        '
        'frmIdentificadorCategoria
        '
        Me.AutoRedraw = true
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(489, 131)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdUltimoEstCivil)
        Me.Controls.Add(Me.cmdPrimeiroEstCivil)
        Me.Controls.Add(Me.cmdEstCivilAnterior)
        Me.Controls.Add(Me.cmdProximoEstCivil)
        Me.Controls.Add(Me.mskcdIdentCategoria)
        Me.Controls.Add(Me.txtdsIdentCateg)
        Me.HelpContextID = 628000
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(294, 209)
        Me.MaxButton = false
        Me.MDIChild = true
        Me.Name = "frmIdentificadorCategoria"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Identificador de Categoria"
        CType( Me.mskcdIdentCategoria,System.ComponentModel.ISupportInitialize ).EndInit
        CType( Me.sbbButtonBar,System.ComponentModel.ISupportInitialize ).EndInit
        CType( Me.txtdsIdentCateg,System.ComponentModel.ISupportInitialize ).EndInit
        Me.ResumeLayout(false)

End Sub
    Public WithEvents cmdUltimoEstCivil As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroEstCivil As SUControls.SUFocusButton
    Public WithEvents cmdEstCivilAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoEstCivil As SUControls.SUFocusButton
    Public WithEvents mskcdIdentCategoria As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsIdentCateg As SUControls.SUMask
End Class
