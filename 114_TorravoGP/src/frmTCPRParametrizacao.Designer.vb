<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCPRParametrizacao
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraSelecao = New SUControls.SUFrame()
        Me.optComFormatacao = New SUControls.SUOptionButton()
        Me.optSemFormatacao = New SUControls.SUOptionButton()
        Me.mskVeicPublicCargo = New SUControls.SUMask()
        Me.mskcdDocumento = New SUControls.SUMask()
        Me.mskcdAgente = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lbldsTopico_001 = New SUControls.SULabel()
        Me.fraSelecao.SuspendLayout()
        CType(Me.mskVeicPublicCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDocumento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAgente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraSelecao
        '
        Me.fraSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.fraSelecao.Controls.Add(Me.optComFormatacao)
        Me.fraSelecao.Controls.Add(Me.optSemFormatacao)
        Me.fraSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSelecao.Location = New System.Drawing.Point(72, 145)
        Me.fraSelecao.Name = "fraSelecao"
        Me.fraSelecao.Size = New System.Drawing.Size(417, 37)
        Me.fraSelecao.TabIndex = 4
        Me.fraSelecao.TabStop = False
        Me.fraSelecao.Text = "Tipo de Formatação Documento Legal"
        '
        'optComFormatacao
        '
        Me.optComFormatacao.BackColor = System.Drawing.SystemColors.Control
        Me.optComFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optComFormatacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optComFormatacao.Location = New System.Drawing.Point(272, 16)
        Me.optComFormatacao.Name = "optComFormatacao"
        Me.optComFormatacao.Size = New System.Drawing.Size(146, 18)
        Me.optComFormatacao.TabIndex = 4
        Me.optComFormatacao.TabStop = True
        Me.optComFormatacao.Text = "&Com formatação/Ano"
        Me.optComFormatacao.UseVisualStyleBackColor = False
        '
        'optSemFormatacao
        '
        Me.optSemFormatacao.BackColor = System.Drawing.SystemColors.Control
        Me.optSemFormatacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSemFormatacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSemFormatacao.Location = New System.Drawing.Point(96, 16)
        Me.optSemFormatacao.Name = "optSemFormatacao"
        Me.optSemFormatacao.Size = New System.Drawing.Size(155, 18)
        Me.optSemFormatacao.TabIndex = 3
        Me.optSemFormatacao.Text = "&Formatação Padrão"
        Me.optSemFormatacao.UseVisualStyleBackColor = False
        '
        'mskVeicPublicCargo
        '
        Me.mskVeicPublicCargo.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskVeicPublicCargo.Caption = "Veículo de Publicação para Ato de Cargo:"
        Me.mskVeicPublicCargo.ConsiderNullAsZero = False
        Me.mskVeicPublicCargo.DataType = SUControls.SUMaskDataType.Character
        Me.mskVeicPublicCargo.DescriptionLength = 23
        Me.mskVeicPublicCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVeicPublicCargo.HelpButton = True
        Me.mskVeicPublicCargo.KeyPreview = True
        Me.mskVeicPublicCargo.Location = New System.Drawing.Point(17, 121)
        Me.mskVeicPublicCargo.Mask = "####"
        Me.mskVeicPublicCargo.Name = "mskVeicPublicCargo"
        Me.mskVeicPublicCargo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskVeicPublicCargo.Size = New System.Drawing.Size(525, 20)
        Me.mskVeicPublicCargo.TabIndex = 2
        '
        'mskcdDocumento
        '
        Me.mskcdDocumento.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskcdDocumento.Caption = "Documento Legal para Edital:"
        Me.mskcdDocumento.ConsiderNullAsZero = False
        Me.mskcdDocumento.DataType = SUControls.SUMaskDataType.Character
        Me.mskcdDocumento.DescriptionLength = 23
        Me.mskcdDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDocumento.HelpButton = True
        Me.mskcdDocumento.KeyPreview = True
        Me.mskcdDocumento.Location = New System.Drawing.Point(77, 89)
        Me.mskcdDocumento.Mask = "####"
        Me.mskcdDocumento.Name = "mskcdDocumento"
        Me.mskcdDocumento.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdDocumento.Size = New System.Drawing.Size(465, 20)
        Me.mskcdDocumento.TabIndex = 1
        '
        'mskcdAgente
        '
        Me.mskcdAgente.Alignment = SUControls.SUMaskAlignment.RightJustify
        Me.mskcdAgente.Caption = "Identificação da Entidade Pública no TC:"
        Me.mskcdAgente.ConsiderNullAsZero = False
        Me.mskcdAgente.DataType = SUControls.SUMaskDataType.Character
        Me.mskcdAgente.DescriptionLength = 23
        Me.mskcdAgente.DisableCaptionDescription = False
        Me.mskcdAgente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAgente.HelpButton = True
        Me.mskcdAgente.KeyPreview = True
        Me.mskcdAgente.Location = New System.Drawing.Point(21, 59)
        Me.mskcdAgente.Mask = "#######"
        Me.mskcdAgente.Name = "mskcdAgente"
        Me.mskcdAgente.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdAgente.Size = New System.Drawing.Size(540, 20)
        Me.mskcdAgente.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(571, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'lbldsTopico_001
        '
        Me.lbldsTopico_001.AutoSize = True
        Me.lbldsTopico_001.BackColor = System.Drawing.Color.White
        Me.lbldsTopico_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTopico_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTopico_001.Location = New System.Drawing.Point(474, 44)
        Me.lbldsTopico_001.Name = "lbldsTopico_001"
        Me.lbldsTopico_001.Size = New System.Drawing.Size(100, 13)
        Me.lbldsTopico_001.TabIndex = 11
        Me.lbldsTopico_001.Text = "Versão 1.0 de 2009"
        Me.lbldsTopico_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTCPRParametrizacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(571, 215)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraSelecao)
        Me.Controls.Add(Me.mskVeicPublicCargo)
        Me.Controls.Add(Me.mskcdDocumento)
        Me.Controls.Add(Me.mskcdAgente)
        Me.Controls.Add(Me.lbldsTopico_001)
        Me.HelpContextID = 710000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(481, 298)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCPRParametrizacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização"
        Me.fraSelecao.ResumeLayout(False)
        CType(Me.mskVeicPublicCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDocumento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAgente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents fraSelecao As SUControls.SUFrame
    Public WithEvents optComFormatacao As SUControls.SUOptionButton
    Public WithEvents optSemFormatacao As SUControls.SUOptionButton
    Public WithEvents mskVeicPublicCargo As SUControls.SUMask
    Public WithEvents mskcdDocumento As SUControls.SUMask
    Public WithEvents mskcdAgente As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldsTopico_001 As SUControls.SULabel
End Class
