<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucTextoExpansivel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucTextoExpansivel))
        Me.fraPrincipal = New SUControls.SUFrame()
        Me.mskTexto = New SUControls.SUMask()
        Me.cmdExpandir = New SUControls.SUFocuslessButton()
        Me.fraPrincipal.SuspendLayout()
        CType(Me.mskTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraPrincipal
        '
        Me.fraPrincipal.Controls.Add(Me.mskTexto)
        Me.fraPrincipal.Controls.Add(Me.cmdExpandir)
        Me.fraPrincipal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraPrincipal.Location = New System.Drawing.Point(0, 0)
        Me.fraPrincipal.Name = "fraPrincipal"
        Me.fraPrincipal.Size = New System.Drawing.Size(648, 150)
        Me.fraPrincipal.TabIndex = 0
        Me.fraPrincipal.TabStop = False
        Me.fraPrincipal.Text = "fraPrincipal"
        '
        'mskTexto
        '
        Me.mskTexto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mskTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTexto.KeyPreview = True
        Me.mskTexto.Location = New System.Drawing.Point(3, 16)
        Me.mskTexto.MaxLength = 32767
        Me.mskTexto.MultiLine = True
        Me.mskTexto.Name = "mskTexto"
        Me.mskTexto.Size = New System.Drawing.Size(585, 131)
        Me.mskTexto.TabIndex = 3
        '
        'cmdExpandir
        '
        Me.cmdExpandir.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdExpandir.Dock = System.Windows.Forms.DockStyle.Right
        Me.cmdExpandir.FlatAppearance.BorderSize = 0
        Me.cmdExpandir.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.cmdExpandir.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.cmdExpandir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdExpandir.Image = CType(resources.GetObject("cmdExpandir.Image"), System.Drawing.Image)
        Me.cmdExpandir.Location = New System.Drawing.Point(588, 16)
        Me.cmdExpandir.Name = "cmdExpandir"
        Me.cmdExpandir.Picture = CType(resources.GetObject("cmdExpandir.Picture"), System.Drawing.Image)
        Me.cmdExpandir.Size = New System.Drawing.Size(57, 131)
        Me.cmdExpandir.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdExpandir.TabIndex = 2
        Me.cmdExpandir.TabStop = False
        Me.cmdExpandir.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdExpandir.UseVisualStyleBackColor = False
        '
        'ucTextoExpansivel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.fraPrincipal)
        Me.Name = "ucTextoExpansivel"
        Me.Size = New System.Drawing.Size(648, 150)
        Me.fraPrincipal.ResumeLayout(False)
        CType(Me.mskTexto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents fraPrincipal As SUControls.SUFrame
    Friend WithEvents mskTexto As SUControls.SUMask
    Friend WithEvents cmdExpandir As SUControls.SUFocuslessButton
End Class
