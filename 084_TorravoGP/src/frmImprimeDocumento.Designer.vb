<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImprimeDocumento
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrImprimeDocumento)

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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImprimeDocumento))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cboSqHabilitacao = New SUControls.SUComboBox
        Me.cboTpCalculo = New SUControls.SUComboBox
        Me.cboDocumento = New SUControls.SUComboBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Label1 = New SUControls.SULabel
        Me.lblTpCalculo = New SUControls.SULabel
        Me.ImgVulto = New SUControls.SUImage
        Me.lblDescricao_003 = New SUControls.SULabel
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImgVulto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboSqHabilitacao
        '
        Me.cboSqHabilitacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqHabilitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", CType(8.0!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqHabilitacao.Location = New System.Drawing.Point(138, 102)
        Me.cboSqHabilitacao.Name = "cboSqHabilitacao"
        Me.cboSqHabilitacao.Size = New System.Drawing.Size(46, 21)
        Me.cboSqHabilitacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqHabilitacao.TabIndex = 6
        Me.cboSqHabilitacao.Visible = False
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Enabled = False
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", CType(8.0!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(138, 78)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(182, 21)
        Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 2
        '
        'cboDocumento
        '
        Me.cboDocumento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", CType(8.0!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDocumento.Location = New System.Drawing.Point(138, 51)
        Me.cboDocumento.Name = "cboDocumento"
        Me.cboDocumento.Size = New System.Drawing.Size(518, 21)
        Me.cboDocumento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboDocumento.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", CType(8.0!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(660, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", CType(8.0!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(3, 107)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Sequência de Habilitação:"
        Me.Label1.Visible = False
        '
        'lblTpCalculo
        '
        Me.lblTpCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTpCalculo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTpCalculo.Enabled = False
        Me.lblTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", CType(8.0!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTpCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTpCalculo.Location = New System.Drawing.Point(51, 81)
        Me.lblTpCalculo.Name = "lblTpCalculo"
        Me.lblTpCalculo.Size = New System.Drawing.Size(85, 17)
        Me.lblTpCalculo.TabIndex = 4
        Me.lblTpCalculo.Text = "Tipo de Cálculo:"
        '
        'ImgVulto
        '
        Me.ImgVulto.Font = New System.Drawing.Font("Microsoft Sans Serif", CType(8.0!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImgVulto.Image = CType(resources.GetObject("ImgVulto.Image"), System.Drawing.Image)
        Me.ImgVulto.Location = New System.Drawing.Point(429, 128)
        Me.ImgVulto.Name = "ImgVulto"
        Me.ImgVulto.Size = New System.Drawing.Size(170, 170)
        Me.ImgVulto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ImgVulto.TabIndex = 7
        Me.ImgVulto.TabStop = False
        Me.ImgVulto.Visible = False
        '
        'lblDescricao_003
        '
        Me.lblDescricao_003.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescricao_003.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblDescricao_003.Font = New System.Drawing.Font("Microsoft Sans Serif", CType(8.0!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescricao_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescricao_003.Location = New System.Drawing.Point(71, 54)
        Me.lblDescricao_003.Name = "lblDescricao_003"
        Me.lblDescricao_003.Size = New System.Drawing.Size(66, 17)
        Me.lblDescricao_003.TabIndex = 3
        Me.lblDescricao_003.Text = "Documento:"
        '
        'frmImprimeDocumento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(660, 125)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboSqHabilitacao)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.cboDocumento)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblTpCalculo)
        Me.Controls.Add(Me.ImgVulto)
        Me.Controls.Add(Me.lblDescricao_003)
        Me.HelpContextID = 366000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(247, 264)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmImprimeDocumento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Impressão de Documentos"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImgVulto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cboSqHabilitacao As SUControls.SUComboBox
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents cboDocumento As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblTpCalculo As SUControls.SULabel
    Public WithEvents ImgVulto As SUControls.SUImage
    Public WithEvents lblDescricao_003 As SUControls.SULabel
End Class
