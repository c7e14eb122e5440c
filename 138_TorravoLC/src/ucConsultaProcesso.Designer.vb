<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucConsultaProcesso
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
        Me.fraProcesso = New SUControls.SUFrame()
        Me.mskModalidade = New SUControls.SUMask()
        Me.mskcdUG = New SUControls.SUMask()
        Me.mskDtAnoProcesso = New SUControls.SUMask()
        Me.cboTipoProcesso = New SUControls.SUComboBox()
        Me.msknrProcesso = New SUControls.SUMask()
        Me.lblModalidade = New SUControls.SULabel()
        Me.fraProcesso.SuspendLayout()
        CType(Me.mskModalidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAnoProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraProcesso
        '
        Me.fraProcesso.Controls.Add(Me.mskModalidade)
        Me.fraProcesso.Controls.Add(Me.mskcdUG)
        Me.fraProcesso.Controls.Add(Me.mskDtAnoProcesso)
        Me.fraProcesso.Controls.Add(Me.cboTipoProcesso)
        Me.fraProcesso.Controls.Add(Me.msknrProcesso)
        Me.fraProcesso.Controls.Add(Me.lblModalidade)
        Me.fraProcesso.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraProcesso.Location = New System.Drawing.Point(0, 0)
        Me.fraProcesso.Name = "fraProcesso"
        Me.fraProcesso.Size = New System.Drawing.Size(646, 73)
        Me.fraProcesso.TabIndex = 0
        Me.fraProcesso.TabStop = False
        Me.fraProcesso.Text = "Processo"
        '
        'mskModalidade
        '
        Me.mskModalidade.Alignment = SUControls.SUMaskAlignment.mskLeftJustify
        Me.mskModalidade.Caption = "Número:"
        Me.mskModalidade.ConsiderNullAsZero = False
        Me.mskModalidade.DataType = SUControls.SUMaskDataType.mskCharacters
        Me.mskModalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskModalidade.HelpButton = True
        Me.mskModalidade.KeyPreview = True
        Me.mskModalidade.Location = New System.Drawing.Point(476, 43)
        Me.mskModalidade.Mask = "######"
        Me.mskModalidade.Name = "mskModalidade"
        Me.mskModalidade.Size = New System.Drawing.Size(112, 20)
        Me.mskModalidade.TabIndex = 5
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.mskLeftJustify
        Me.mskcdUG.Caption = "Unidade Gestora:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.mskCharacters
        Me.mskcdUG.DescriptionLength = 33
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.HelpContextID = 103010000
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(110, 17)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.mskHorizontal
        Me.mskcdUG.Size = New System.Drawing.Size(514, 20)
        Me.mskcdUG.TabIndex = 1
        '
        'mskDtAnoProcesso
        '
        Me.mskDtAnoProcesso.Alignment = SUControls.SUMaskAlignment.mskLeftJustify
        Me.mskDtAnoProcesso.AutomaticDateEntry = True
        Me.mskDtAnoProcesso.Caption = "Ano:"
        Me.mskDtAnoProcesso.ConsiderNullAsZero = False
        Me.mskDtAnoProcesso.DataType = SUControls.SUMaskDataType.mskCharacters
        Me.mskDtAnoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAnoProcesso.KeyPreview = True
        Me.mskDtAnoProcesso.Location = New System.Drawing.Point(32, 17)
        Me.mskDtAnoProcesso.Mask = "0000"
        Me.mskDtAnoProcesso.Name = "mskDtAnoProcesso"
        Me.mskDtAnoProcesso.Scrollbars = SUControls.SUMaskScrollbars.mskHorizontal
        Me.mskDtAnoProcesso.Size = New System.Drawing.Size(67, 20)
        Me.mskDtAnoProcesso.TabIndex = 0
        '
        'cboTipoProcesso
        '
        Me.cboTipoProcesso.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoProcesso.Location = New System.Drawing.Point(202, 43)
        Me.cboTipoProcesso.Name = "cboTipoProcesso"
        Me.cboTipoProcesso.Size = New System.Drawing.Size(245, 21)
        Me.cboTipoProcesso.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoProcesso.TabIndex = 4
        '
        'msknrProcesso
        '
        Me.msknrProcesso.Alignment = SUControls.SUMaskAlignment.mskLeftJustify
        Me.msknrProcesso.Caption = "Processo:"
        Me.msknrProcesso.ConsiderNullAsZero = False
        Me.msknrProcesso.DataType = SUControls.SUMaskDataType.mskCharacters
        Me.msknrProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrProcesso.HelpButton = True
        Me.msknrProcesso.KeyPreview = True
        Me.msknrProcesso.Location = New System.Drawing.Point(8, 42)
        Me.msknrProcesso.Mask = "######"
        Me.msknrProcesso.Name = "msknrProcesso"
        Me.msknrProcesso.Size = New System.Drawing.Size(120, 20)
        Me.msknrProcesso.TabIndex = 2
        '
        'lblModalidade
        '
        Me.lblModalidade.BackColor = System.Drawing.SystemColors.Control
        Me.lblModalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModalidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblModalidade.Location = New System.Drawing.Point(136, 46)
        Me.lblModalidade.Name = "lblModalidade"
        Me.lblModalidade.Size = New System.Drawing.Size(65, 14)
        Me.lblModalidade.TabIndex = 3
        Me.lblModalidade.Text = "Modalidade:"
        '
        'ucConsultaProcesso
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.fraProcesso)
        Me.Name = "ucConsultaProcesso"
        Me.Size = New System.Drawing.Size(646, 73)
        Me.fraProcesso.ResumeLayout(False)
        CType(Me.mskModalidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAnoProcesso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrProcesso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents fraProcesso As SUControls.SUFrame
    Public WithEvents mskModalidade As SUControls.SUMask
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents mskDtAnoProcesso As SUControls.SUMask
    Public WithEvents cboTipoProcesso As SUControls.SUComboBox
    Public WithEvents msknrProcesso As SUControls.SUMask
    Public WithEvents lblModalidade As SUControls.SULabel

End Class
