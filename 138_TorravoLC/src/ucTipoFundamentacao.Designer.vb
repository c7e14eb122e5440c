<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucTipoFundamentacao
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
        Me.fraTipoFundamentacao = New VBLibrary.VB6SSFrame()
        Me.cboCodigoFundamentacao = New SUControls.SUComboBox()
        Me.txtDescricaoInciso = New SUControls.SUMask()
        Me.msknrArtigo = New SUControls.SUMask()
        Me.txtDescricaoLei = New SUControls.SUMask()
        Me.lblCodigoFundamentacao = New SUControls.SULabel()
        Me.fraTipoFundamentacao.SuspendLayout()
        CType(Me.txtDescricaoInciso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrArtigo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescricaoLei, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraTipoFundamentacao
        '
        Me.fraTipoFundamentacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraTipoFundamentacao.Controls.Add(Me.cboCodigoFundamentacao)
        Me.fraTipoFundamentacao.Controls.Add(Me.txtDescricaoInciso)
        Me.fraTipoFundamentacao.Controls.Add(Me.msknrArtigo)
        Me.fraTipoFundamentacao.Controls.Add(Me.txtDescricaoLei)
        Me.fraTipoFundamentacao.Controls.Add(Me.lblCodigoFundamentacao)
        Me.fraTipoFundamentacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTipoFundamentacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTipoFundamentacao.Location = New System.Drawing.Point(3, 3)
        Me.fraTipoFundamentacao.Name = "fraTipoFundamentacao"
        Me.fraTipoFundamentacao.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.PictureBackgroundStyleOPAQUE
        Me.fraTipoFundamentacao.Size = New System.Drawing.Size(633, 121)
        Me.fraTipoFundamentacao.TabIndex = 0
        Me.fraTipoFundamentacao.TabStop = False
        Me.fraTipoFundamentacao.Text = "Tipo de Fundamentação:"
        '
        'cboCodigoFundamentacao
        '
        Me.cboCodigoFundamentacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCodigoFundamentacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCodigoFundamentacao.Location = New System.Drawing.Point(152, 24)
        Me.cboCodigoFundamentacao.Name = "cboCodigoFundamentacao"
        Me.cboCodigoFundamentacao.Size = New System.Drawing.Size(281, 21)
        Me.cboCodigoFundamentacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboCodigoFundamentacao.TabIndex = 2
        '
        'txtDescricaoInciso
        '
        Me.txtDescricaoInciso.Caption = "Descrição do Inciso:"
        Me.txtDescricaoInciso.ConsiderNullAsZero = False
        Me.txtDescricaoInciso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricaoInciso.KeyPreview = True
        Me.txtDescricaoInciso.Location = New System.Drawing.Point(44, 96)
        Me.txtDescricaoInciso.MaxLength = 10
        Me.txtDescricaoInciso.Name = "txtDescricaoInciso"
        Me.txtDescricaoInciso.Size = New System.Drawing.Size(221, 20)
        Me.txtDescricaoInciso.TabIndex = 4
        '
        'msknrArtigo
        '
        Me.msknrArtigo.Alignment = SUControls.SUMaskAlignment.suMaskAlignmentVBLeft
        Me.msknrArtigo.Caption = "Número do Artigo:"
        Me.msknrArtigo.ConsiderNullAsZero = False
        Me.msknrArtigo.DataType = SUControls.SUMaskDataType.suMaskDataTypeNumber
        Me.msknrArtigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrArtigo.KeyPreview = True
        Me.msknrArtigo.Location = New System.Drawing.Point(56, 73)
        Me.msknrArtigo.Mask = "##########"
        Me.msknrArtigo.Name = "msknrArtigo"
        Me.msknrArtigo.Size = New System.Drawing.Size(209, 20)
        Me.msknrArtigo.TabIndex = 4
        '
        'txtDescricaoLei
        '
        Me.txtDescricaoLei.Caption = "Descrição da Lei:"
        Me.txtDescricaoLei.ConsiderNullAsZero = False
        Me.txtDescricaoLei.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricaoLei.KeyPreview = True
        Me.txtDescricaoLei.Location = New System.Drawing.Point(60, 49)
        Me.txtDescricaoLei.MaxLength = 10
        Me.txtDescricaoLei.Name = "txtDescricaoLei"
        Me.txtDescricaoLei.Size = New System.Drawing.Size(205, 20)
        Me.txtDescricaoLei.TabIndex = 3
        '
        'lblCodigoFundamentacao
        '
        Me.lblCodigoFundamentacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblCodigoFundamentacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodigoFundamentacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCodigoFundamentacao.Location = New System.Drawing.Point(13, 27)
        Me.lblCodigoFundamentacao.Name = "lblCodigoFundamentacao"
        Me.lblCodigoFundamentacao.Size = New System.Drawing.Size(139, 17)
        Me.lblCodigoFundamentacao.TabIndex = 1
        Me.lblCodigoFundamentacao.Text = "Código da Fundamentação:"
        '
        'ucTipoFundamentacao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.fraTipoFundamentacao)
        Me.Name = "ucTipoFundamentacao"
        Me.Size = New System.Drawing.Size(639, 126)
        Me.fraTipoFundamentacao.ResumeLayout(False)
        CType(Me.txtDescricaoInciso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrArtigo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescricaoLei, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents fraTipoFundamentacao As VBLibrary.VB6SSFrame
    Public WithEvents cboCodigoFundamentacao As SUControls.SUComboBox
    Public WithEvents txtDescricaoInciso As SUControls.SUMask
    Public WithEvents msknrArtigo As SUControls.SUMask
    Public WithEvents txtDescricaoLei As SUControls.SUMask
    Public WithEvents lblCodigoFundamentacao As SUControls.SULabel
End Class
