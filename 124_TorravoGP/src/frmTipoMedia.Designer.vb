<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoMedia
    Inherits Torravo.GP.frmBase

    Public WithEvents chkDividido As SUControls.SUCheckBox
    Public WithEvents chkFixoSeis As SUControls.SUCheckBox
    Public WithEvents mskMediaDSR As SUControls.SUMask
    Public WithEvents cboTipoMedia As SUControls.SUComboBox
    Public WithEvents mskcdVerba As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label3 As SUControls.SULabel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkDividido = New SUControls.SUCheckBox()
        Me.chkFixoSeis = New SUControls.SUCheckBox()
        Me.mskMediaDSR = New SUControls.SUMask()
        Me.cboTipoMedia = New SUControls.SUComboBox()
        Me.mskcdVerba = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label3 = New SUControls.SULabel()
        CType(Me.mskMediaDSR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkDividido
        '
        Me.chkDividido.BackColor = System.Drawing.SystemColors.Control
        Me.chkDividido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDividido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDividido.Location = New System.Drawing.Point(12, 156)
        Me.chkDividido.Name = "chkDividido"
        Me.chkDividido.Size = New System.Drawing.Size(548, 18)
        Me.chkDividido.TabIndex = 4
        Me.chkDividido.Text = "Total da Média da Verba dividido pelos &Dias Úteis da Escala e multiplicado pelos" & _
    " Dias de Repouso da Escala"
        Me.chkDividido.UseVisualStyleBackColor = False
        '
        'chkFixoSeis
        '
        Me.chkFixoSeis.BackColor = System.Drawing.SystemColors.Control
        Me.chkFixoSeis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFixoSeis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFixoSeis.Location = New System.Drawing.Point(12, 132)
        Me.chkFixoSeis.Name = "chkFixoSeis"
        Me.chkFixoSeis.Size = New System.Drawing.Size(446, 18)
        Me.chkFixoSeis.TabIndex = 3
        Me.chkFixoSeis.Text = "Total da Média da Verba dividido pelo valor &fixo 6"
        Me.chkFixoSeis.UseVisualStyleBackColor = False
        '
        'mskMediaDSR
        '
        Me.mskMediaDSR.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskMediaDSR.Caption = "Verba de Média de DSR:"
        Me.mskMediaDSR.ConsiderNullAsZero = False
        Me.mskMediaDSR.DataType = SUControls.SUMaskDataType.vbNumeric
        Me.mskMediaDSR.DescriptionLength = 20
        Me.mskMediaDSR.Enabled = False
        Me.mskMediaDSR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMediaDSR.HelpButton = True
        Me.mskMediaDSR.KeyPreview = True
        Me.mskMediaDSR.Location = New System.Drawing.Point(12, 105)
        Me.mskMediaDSR.Mask = "####"
        Me.mskMediaDSR.Name = "mskMediaDSR"
        Me.mskMediaDSR.Size = New System.Drawing.Size(415, 20)
        Me.mskMediaDSR.TabIndex = 2
        '
        'cboTipoMedia
        '
        Me.cboTipoMedia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoMedia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoMedia.Location = New System.Drawing.Point(140, 49)
        Me.cboTipoMedia.Name = "cboTipoMedia"
        Me.cboTipoMedia.Size = New System.Drawing.Size(233, 21)
        Me.cboTipoMedia.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoMedia.TabIndex = 0
        '
        'mskcdVerba
        '
        Me.mskcdVerba.Alignment = SUControls.SUMaskAlignment.vbRightJustify
        Me.mskcdVerba.Caption = "Verba Média:"
        Me.mskcdVerba.ConsiderNullAsZero = False
        Me.mskcdVerba.DataType = SUControls.SUMaskDataType.vbNumeric
        Me.mskcdVerba.DescriptionLength = 30
        Me.mskcdVerba.Enabled = False
        Me.mskcdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerba.HelpButton = True
        Me.mskcdVerba.KeyPreview = True
        Me.mskcdVerba.Location = New System.Drawing.Point(67, 78)
        Me.mskcdVerba.Mask = "####"
        Me.mskcdVerba.Name = "mskcdVerba"
        Me.mskcdVerba.Scrollbars = SUControls.SUMaskScrollbars.vbNone
        Me.mskcdVerba.Size = New System.Drawing.Size(470, 20)
        Me.mskcdVerba.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(555, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(104, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Tipo:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTipoMedia
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(555, 178)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkDividido)
        Me.Controls.Add(Me.chkFixoSeis)
        Me.Controls.Add(Me.mskMediaDSR)
        Me.Controls.Add(Me.cboTipoMedia)
        Me.Controls.Add(Me.mskcdVerba)
        Me.Controls.Add(Me.Label3)
        Me.HelpContextID = 99250
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(266, 459)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoMedia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuTabelasI"
        Me.Text = "Tipo de Média - Verba"
        CType(Me.mskMediaDSR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
