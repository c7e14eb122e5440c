<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucConsultaContrato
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
        Me.fraContrato = New SUControls.SUFrame()
        Me.mskNumeroAditivo = New SUControls.SUMask()
        Me.mskNumeroContrato = New SUControls.SUMask()
        Me.mskUG = New SUControls.SUMask()
        Me.mskAnoContrato = New SUControls.SUMask()
        Me.fraContrato.SuspendLayout()
        CType(Me.mskNumeroAditivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumeroContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAnoContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraContrato
        '
        Me.fraContrato.Controls.Add(Me.mskNumeroAditivo)
        Me.fraContrato.Controls.Add(Me.mskNumeroContrato)
        Me.fraContrato.Controls.Add(Me.mskUG)
        Me.fraContrato.Controls.Add(Me.mskAnoContrato)
        Me.fraContrato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraContrato.Location = New System.Drawing.Point(0, 0)
        Me.fraContrato.Name = "fraContrato"
        Me.fraContrato.Size = New System.Drawing.Size(723, 73)
        Me.fraContrato.TabIndex = 0
        Me.fraContrato.TabStop = False
        Me.fraContrato.Text = "Contrato/Termo Aditivo"
        '
        'mskNumeroAditivo
        '
        Me.mskNumeroAditivo.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskNumeroAditivo.Caption = "Número do Aditivo:"
        Me.mskNumeroAditivo.ConsiderNullAsZero = False
        Me.mskNumeroAditivo.DataType = SUControls.SUMaskDataType.daNumeric
        Me.mskNumeroAditivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumeroAditivo.HelpButton = True
        Me.mskNumeroAditivo.KeyPreview = True
        Me.mskNumeroAditivo.Location = New System.Drawing.Point(174, 45)
        Me.mskNumeroAditivo.Mask = "#######"
        Me.mskNumeroAditivo.Name = "mskNumeroAditivo"
        Me.mskNumeroAditivo.Scrollbars = SUControls.SUMaskScrollbars.scrNone
        Me.mskNumeroAditivo.Size = New System.Drawing.Size(193, 20)
        Me.mskNumeroAditivo.TabIndex = 15
        '
        'mskNumeroContrato
        '
        Me.mskNumeroContrato.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskNumeroContrato.Caption = "Número:"
        Me.mskNumeroContrato.ConsiderNullAsZero = False
        Me.mskNumeroContrato.DataType = SUControls.SUMaskDataType.daNumeric
        Me.mskNumeroContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumeroContrato.HelpButton = True
        Me.mskNumeroContrato.KeyPreview = True
        Me.mskNumeroContrato.Location = New System.Drawing.Point(46, 45)
        Me.mskNumeroContrato.Mask = "#######"
        Me.mskNumeroContrato.Name = "mskNumeroContrato"
        Me.mskNumeroContrato.Scrollbars = SUControls.SUMaskScrollbars.scrNone
        Me.mskNumeroContrato.Size = New System.Drawing.Size(122, 20)
        Me.mskNumeroContrato.TabIndex = 5
        '
        'mskUG
        '
        Me.mskUG.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskUG.Caption = "Unidade Gestora:"
        Me.mskUG.ConsiderNullAsZero = False
        Me.mskUG.DataType = SUControls.SUMaskDataType.daNumeric
        Me.mskUG.DescriptionLength = 30
        Me.mskUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUG.HelpButton = True
        Me.mskUG.KeyPreview = True
        Me.mskUG.Location = New System.Drawing.Point(182, 19)
        Me.mskUG.Mask = "0000"
        Me.mskUG.Name = "mskUG"
        Me.mskUG.Size = New System.Drawing.Size(487, 20)
        Me.mskUG.TabIndex = 4
        '
        'mskAnoContrato
        '
        Me.mskAnoContrato.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskAnoContrato.AutomaticDateEntry = True
        Me.mskAnoContrato.Caption = "Ano do Contrato:"
        Me.mskAnoContrato.ConsiderNullAsZero = False
        Me.mskAnoContrato.DataType = SUControls.SUMaskDataType.daDate
        Me.mskAnoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAnoContrato.KeyPreview = True
        Me.mskAnoContrato.Location = New System.Drawing.Point(6, 19)
        Me.mskAnoContrato.Mask = "YYYY"
        Me.mskAnoContrato.Name = "mskAnoContrato"
        Me.mskAnoContrato.Scrollbars = SUControls.SUMaskScrollbars.scrNone
        Me.mskAnoContrato.Size = New System.Drawing.Size(122, 20)
        Me.mskAnoContrato.TabIndex = 3
        '
        'ucConsultaContrato
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.fraContrato)
        Me.Name = "ucConsultaContrato"
        Me.Size = New System.Drawing.Size(723, 73)
        Me.fraContrato.ResumeLayout(False)
        CType(Me.mskNumeroAditivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumeroContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAnoContrato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents fraContrato As SUControls.SUFrame
    Public WithEvents mskAnoContrato As SUControls.SUMask
    Public WithEvents mskUG As SUControls.SUMask
    Public WithEvents mskNumeroContrato As SUControls.SUMask
    Public WithEvents mskNumeroAditivo As SUControls.SUMask

End Class
