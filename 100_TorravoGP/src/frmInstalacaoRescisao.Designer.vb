<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstalacaoRescisao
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

    'Required by the Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Visual Basic Form Designer
    'It can be modified using the Visual Basic Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SbbButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkinNaoTransitaRescFolha = New SUControls.SUCheckBox()
        Me.CmbModelo = New SUControls.SUComboBox()
        Me.chkInPagtoJuntoFolha = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdIndEconomico = New SUControls.SUMask()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdIndEconomico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkinNaoTransitaRescFolha
        '
        Me.chkinNaoTransitaRescFolha.BackColor = System.Drawing.SystemColors.Control
        Me.chkinNaoTransitaRescFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinNaoTransitaRescFolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinNaoTransitaRescFolha.Location = New System.Drawing.Point(26, 58)
        Me.chkinNaoTransitaRescFolha.Name = "chkinNaoTransitaRescFolha"
        Me.chkinNaoTransitaRescFolha.Size = New System.Drawing.Size(356, 18)
        Me.chkinNaoTransitaRescFolha.TabIndex = 1
        Me.chkinNaoTransitaRescFolha.Text = "&Não transitar a rescisão na Folha quando o pagamento for separado"
        Me.chkinNaoTransitaRescFolha.UseVisualStyleBackColor = False
        '
        'CmbModelo
        '
        Me.CmbModelo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbModelo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbModelo.Location = New System.Drawing.Point(131, 97)
        Me.CmbModelo.Name = "CmbModelo"
        Me.CmbModelo.Size = New System.Drawing.Size(113, 21)
        Me.CmbModelo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.CmbModelo.TabIndex = 3
        '
        'chkInPagtoJuntoFolha
        '
        Me.chkInPagtoJuntoFolha.BackColor = System.Drawing.SystemColors.Control
        Me.chkInPagtoJuntoFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInPagtoJuntoFolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInPagtoJuntoFolha.Location = New System.Drawing.Point(26, 37)
        Me.chkInPagtoJuntoFolha.Name = "chkInPagtoJuntoFolha"
        Me.chkInPagtoJuntoFolha.Size = New System.Drawing.Size(194, 18)
        Me.chkInPagtoJuntoFolha.TabIndex = 0
        Me.chkInPagtoJuntoFolha.Text = "Pagar junto com a Folha &Mensal"
        Me.chkInPagtoJuntoFolha.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SbbButton1.AccessKey = "G"
        SbbButton1.[Default] = True
        SbbButton1.Text = "Grava"
        SbbButton2.AccessKey = "L"
        SbbButton2.CausesValidation = False
        SbbButton2.[Default] = True
        SbbButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SbbButton1)
        Me.sbbButtonBar.Buttons.Add(SbbButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(653, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'mskcdIndEconomico
        '
        Me.mskcdIndEconomico.Alignment = SUControls.SUMaskAlignment.auLeftJustify
        Me.mskcdIndEconomico.Caption = "Indicador Econômico para correção de Rescisão Complementar:"
        Me.mskcdIndEconomico.ConsiderNullAsZero = False
        Me.mskcdIndEconomico.DataType = SUControls.SUMaskDataType.dtInteger
        Me.mskcdIndEconomico.DescriptionLength = 23
        Me.mskcdIndEconomico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIndEconomico.HelpButton = True
        Me.mskcdIndEconomico.KeyPreview = True
        Me.mskcdIndEconomico.Location = New System.Drawing.Point(26, 77)
        Me.mskcdIndEconomico.Mask = "###"
        Me.mskcdIndEconomico.Name = "mskcdIndEconomico"
        Me.mskcdIndEconomico.Scrollbars = SUControls.SUMaskScrollbars.auScrollbarBoth
        Me.mskcdIndEconomico.Size = New System.Drawing.Size(620, 20)
        Me.mskcdIndEconomico.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(24, 101)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Modelo de Rescisão:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmInstalacaoRescisao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(653, 119)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkinNaoTransitaRescFolha)
        Me.Controls.Add(Me.CmbModelo)
        Me.Controls.Add(Me.chkInPagtoJuntoFolha)
        Me.Controls.Add(Me.mskcdIndEconomico)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 11360
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(286, 145)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmInstalacaoRescisao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização da Rescisão"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdIndEconomico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents chkinNaoTransitaRescFolha As SUControls.SUCheckBox
    Public WithEvents CmbModelo As SUControls.SUComboBox
    Public WithEvents chkInPagtoJuntoFolha As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdIndEconomico As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
End Class
