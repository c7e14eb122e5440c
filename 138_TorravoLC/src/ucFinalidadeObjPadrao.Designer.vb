<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucFinalidadeObjPadrao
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
        Me.txtdsFinalidade = New SUControls.SUMask()
        Me.mskcdFinalidade = New SUControls.SUMask()
        CType(Me.txtdsFinalidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFinalidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtdsFinalidade
        '
        Me.txtdsFinalidade.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtdsFinalidade.BackColor = System.Drawing.SystemColors.Control
        Me.txtdsFinalidade.ConsiderNullAsZero = False
        Me.txtdsFinalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsFinalidade.HelpContextID = 10
        Me.txtdsFinalidade.KeyPreview = True
        Me.txtdsFinalidade.Location = New System.Drawing.Point(138, 29)
        Me.txtdsFinalidade.Locked6 = True
        Me.txtdsFinalidade.MaxLength = 2000
        Me.txtdsFinalidade.MultiLine = True
        Me.txtdsFinalidade.Name = "txtdsFinalidade"
        Me.txtdsFinalidade.Size = New System.Drawing.Size(543, 48)
        Me.txtdsFinalidade.TabIndex = 7
        Me.txtdsFinalidade.TabStop = False
        '
        'mskcdFinalidade
        '
        Me.mskcdFinalidade.Alignment = SUControls.SUMaskAlignment.JustifyLeft
        Me.mskcdFinalidade.Caption = "Finalidade (Objeto Padrão):"
        Me.mskcdFinalidade.DataType = SUControls.SUMaskDataType.DtInteger
        Me.mskcdFinalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFinalidade.HelpButton = True
        Me.mskcdFinalidade.HelpContextID = 9
        Me.mskcdFinalidade.KeyPreview = True
        Me.mskcdFinalidade.Location = New System.Drawing.Point(2, 3)
        Me.mskcdFinalidade.Mask = "###"
        Me.mskcdFinalidade.Name = "mskcdFinalidade"
        Me.mskcdFinalidade.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdFinalidade.Size = New System.Drawing.Size(213, 20)
        Me.mskcdFinalidade.TabIndex = 6
        '
        'ucFinalidadeObjPadrao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtdsFinalidade)
        Me.Controls.Add(Me.mskcdFinalidade)
        Me.Name = "ucFinalidadeObjPadrao"
        Me.Size = New System.Drawing.Size(684, 80)
        CType(Me.txtdsFinalidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFinalidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents txtdsFinalidade As SUControls.SUMask
    Public WithEvents mskcdFinalidade As SUControls.SUMask
End Class
