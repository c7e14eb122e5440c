<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUnidadeOrcamentariaTCERS
    Inherits SUControls.SUForm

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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUnidadeOrcamentariaTCERS))
        Me.mskAnoEmpenho = New SUControls.SUMask()
        Me.cbotpUnidOrcam = New SUControls.SUComboBox()
        Me.mskCgcUnidOrcam = New SUControls.SUMask()
        Me.mskcdUnidade = New SUControls.SUMask()
        Me.mskcdOrgao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label1 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.Label45 = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.lbldsUnidade = New SUControls.SULabel()
        Me.lblmskOrgao = New SUControls.SULabel()
        Me.lbldsOrgao = New SUControls.SULabel()
        CType(Me.mskAnoEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCgcUnidOrcam, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskAnoEmpenho
        '
        Me.mskAnoEmpenho.ConsiderNullAsZero = False
        Me.mskAnoEmpenho.DataType = SUControls.SUMaskDataType.Int32
        Me.mskAnoEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAnoEmpenho.KeyPreview = True
        Me.mskAnoEmpenho.Location = New System.Drawing.Point(96, 43)
        Me.mskAnoEmpenho.Mask = "####"
        Me.mskAnoEmpenho.Name = "mskAnoEmpenho"
        Me.mskAnoEmpenho.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskAnoEmpenho.Size = New System.Drawing.Size(37, 20)
        Me.mskAnoEmpenho.TabIndex = 0
        '
        'cbotpUnidOrcam
        '
        Me.cbotpUnidOrcam.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbotpUnidOrcam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbotpUnidOrcam.Location = New System.Drawing.Point(96, 139)
        Me.cbotpUnidOrcam.Name = "cbotpUnidOrcam"
        Me.cbotpUnidOrcam.Size = New System.Drawing.Size(273, 21)
        Me.cbotpUnidOrcam.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbotpUnidOrcam.TabIndex = 6
        '
        'mskCgcUnidOrcam
        '
        Me.mskCgcUnidOrcam.ConsiderNullAsZero = False
        Me.mskCgcUnidOrcam.DataType = SUControls.SUMaskDataType.Int32
        Me.mskCgcUnidOrcam.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCgcUnidOrcam.KeyPreview = True
        Me.mskCgcUnidOrcam.Location = New System.Drawing.Point(97, 115)
        Me.mskCgcUnidOrcam.Mask = "00000000/0000-00"
        Me.mskCgcUnidOrcam.Name = "mskCgcUnidOrcam"
        Me.mskCgcUnidOrcam.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCgcUnidOrcam.Size = New System.Drawing.Size(121, 20)
        Me.mskCgcUnidOrcam.TabIndex = 5
        Me.mskCgcUnidOrcam.ThousandDelimiter = True
        '
        'mskcdUnidade
        '
        Me.mskcdUnidade.ConsiderNullAsZero = False
        Me.mskcdUnidade.DataType = SUControls.SUMaskDataType.Int32
        Me.mskcdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidade.HelpButton = True
        Me.mskcdUnidade.KeyPreview = True
        Me.mskcdUnidade.Location = New System.Drawing.Point(96, 91)
        Me.mskcdUnidade.Mask = "##"
        Me.mskcdUnidade.Name = "mskcdUnidade"
        Me.mskcdUnidade.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdUnidade.Size = New System.Drawing.Size(44, 20)
        Me.mskcdUnidade.TabIndex = 3
        '
        'mskcdOrgao
        '
        Me.mskcdOrgao.ConsiderNullAsZero = False
        Me.mskcdOrgao.DataType = SUControls.SUMaskDataType.Int32
        Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrgao.HelpButton = True
        Me.mskcdOrgao.KeyPreview = True
        Me.mskcdOrgao.Location = New System.Drawing.Point(96, 67)
        Me.mskcdOrgao.Mask = "##"
        Me.mskcdOrgao.Name = "mskcdOrgao"
        Me.mskcdOrgao.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdOrgao.Size = New System.Drawing.Size(44, 20)
        Me.mskcdOrgao.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "C"
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Consulta"
        SuButtonBarButton4.AccessKey = "I"
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Imprime"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.SeparatorAfter = True
        SuButtonBarButton5.Text = "Limpa"
        SuButtonBarButton6.AccessKey = "M"
        SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SuButtonBarButton6.Text = "Importa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(624, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(64, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Ano:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(1, 139)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Tipo Unid. Orçam:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.BackColor = System.Drawing.SystemColors.Control
        Me.Label45.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label45.Location = New System.Drawing.Point(47, 118)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(46, 13)
        Me.Label45.TabIndex = 8
        Me.Label45.Text = "C.N.P.J:"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(40, 91)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Unidade:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsUnidade
        '
        Me.lbldsUnidade.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidade.Location = New System.Drawing.Point(144, 91)
        Me.lbldsUnidade.Name = "lbldsUnidade"
        Me.lbldsUnidade.Size = New System.Drawing.Size(341, 13)
        Me.lbldsUnidade.TabIndex = 10
        Me.lbldsUnidade.Text = " 99 - Todas"
        '
        'lblmskOrgao
        '
        Me.lblmskOrgao.BackColor = System.Drawing.SystemColors.Control
        Me.lblmskOrgao.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblmskOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmskOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmskOrgao.Location = New System.Drawing.Point(44, 67)
        Me.lblmskOrgao.Name = "lblmskOrgao"
        Me.lblmskOrgao.Size = New System.Drawing.Size(49, 13)
        Me.lblmskOrgao.TabIndex = 11
        Me.lblmskOrgao.Text = "Órgão:"
        Me.lblmskOrgao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsOrgao
        '
        Me.lbldsOrgao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsOrgao.Location = New System.Drawing.Point(144, 71)
        Me.lbldsOrgao.Name = "lbldsOrgao"
        Me.lbldsOrgao.Size = New System.Drawing.Size(341, 13)
        Me.lbldsOrgao.TabIndex = 12
        Me.lbldsOrgao.Text = " 99 - Todos"
        '
        'frmUnidadeOrcamentariaTCERS
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(624, 190)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskAnoEmpenho)
        Me.Controls.Add(Me.cbotpUnidOrcam)
        Me.Controls.Add(Me.mskCgcUnidOrcam)
        Me.Controls.Add(Me.mskcdUnidade)
        Me.Controls.Add(Me.mskcdOrgao)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label45)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lbldsUnidade)
        Me.Controls.Add(Me.lblmskOrgao)
        Me.Controls.Add(Me.lbldsOrgao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(154, 116)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmUnidadeOrcamentariaTCERS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Unidades Orçamentárias TCE_RS"
        CType(Me.mskAnoEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCgcUnidOrcam, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskAnoEmpenho As SUControls.SUMask
    Public WithEvents cbotpUnidOrcam As SUControls.SUComboBox
    Public WithEvents mskCgcUnidOrcam As SUControls.SUMask
    Public WithEvents mskcdUnidade As SUControls.SUMask
    Public WithEvents mskcdOrgao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label45 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents lbldsUnidade As SUControls.SULabel
    Public WithEvents lblmskOrgao As SUControls.SULabel
    Public WithEvents lbldsOrgao As SUControls.SULabel
End Class
