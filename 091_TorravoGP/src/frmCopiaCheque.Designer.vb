<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCopiaCheque
    '''<summary>
    '''Clean up any resources being used.
    '''</summary>
    '''<param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCopiaCheque))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkinValor = New SUControls.SUCheckBox()
        Me.chkinAssinatura = New SUControls.SUCheckBox()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.chkNumeroCheque = New SUControls.SUCheckBox()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.fraBanco = New SUControls.SUFrame()
        Me.chkCancelados = New SUControls.SUCheckBox()
        Me.msknrBanco = New SUControls.SUMask()
        Me.mskdtRef = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label3 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.Frame3D1.SuspendLayout()
        Me.fraBanco.SuspendLayout()
        CType(Me.msknrBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtRef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkinValor
        '
        Me.chkinValor.BackColor = System.Drawing.SystemColors.Control
        Me.chkinValor.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinValor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinValor.Location = New System.Drawing.Point(104, 123)
        Me.chkinValor.Name = "chkinValor"
        Me.chkinValor.Size = New System.Drawing.Size(73, 18)
        Me.chkinValor.TabIndex = 3
        Me.chkinValor.Text = "Emite &Valor:"
        Me.chkinValor.UseVisualStyleBackColor = False
        '
        'chkinAssinatura
        '
        Me.chkinAssinatura.BackColor = System.Drawing.SystemColors.Control
        Me.chkinAssinatura.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinAssinatura.Checked = True
        Me.chkinAssinatura.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkinAssinatura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinAssinatura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinAssinatura.Location = New System.Drawing.Point(231, 123)
        Me.chkinAssinatura.Name = "chkinAssinatura"
        Me.chkinAssinatura.Size = New System.Drawing.Size(144, 18)
        Me.chkinAssinatura.TabIndex = 4
        Me.chkinAssinatura.Text = "&Emite Linha Assinatura:"
        Me.chkinAssinatura.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.chkNumeroCheque)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(6, 146)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(436, 52)
        Me.Frame3D1.TabIndex = 5
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Classificação"
        '
        'chkNumeroCheque
        '
        Me.chkNumeroCheque.BackColor = System.Drawing.SystemColors.Control
        Me.chkNumeroCheque.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkNumeroCheque.Checked = True
        Me.chkNumeroCheque.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNumeroCheque.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNumeroCheque.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNumeroCheque.Location = New System.Drawing.Point(47, 23)
        Me.chkNumeroCheque.Name = "chkNumeroCheque"
        Me.chkNumeroCheque.Size = New System.Drawing.Size(124, 18)
        Me.chkNumeroCheque.TabIndex = 0
        Me.chkNumeroCheque.Text = "&Número do Cheque:"
        Me.chkNumeroCheque.UseVisualStyleBackColor = False
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(163, 91)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(47, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 2
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(163, 68)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(175, 21)
        Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 1
        '
        'fraBanco
        '
        Me.fraBanco.BackColor = System.Drawing.SystemColors.Control
        Me.fraBanco.Controls.Add(Me.chkCancelados)
        Me.fraBanco.Controls.Add(Me.msknrBanco)
        Me.fraBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBanco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBanco.Location = New System.Drawing.Point(6, 201)
        Me.fraBanco.Name = "fraBanco"
        Me.fraBanco.Size = New System.Drawing.Size(436, 73)
        Me.fraBanco.TabIndex = 6
        Me.fraBanco.TabStop = False
        Me.fraBanco.Text = "Seleção"
        '
        'chkCancelados
        '
        Me.chkCancelados.BackColor = System.Drawing.SystemColors.Control
        Me.chkCancelados.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCancelados.Checked = True
        Me.chkCancelados.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCancelados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCancelados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCancelados.Location = New System.Drawing.Point(77, 19)
        Me.chkCancelados.Name = "chkCancelados"
        Me.chkCancelados.Size = New System.Drawing.Size(94, 18)
        Me.chkCancelados.TabIndex = 0
        Me.chkCancelados.Text = "&Cancelados:"
        Me.chkCancelados.UseVisualStyleBackColor = False
        '
        'msknrBanco
        '
        Me.msknrBanco.Alignment = SUControls.SUMaskAlignment.Left
        Me.msknrBanco.Caption = "Banco:"
        Me.msknrBanco.ConsiderNullAsZero = False
        Me.msknrBanco.DataType = SUControls.SUMaskDataType.StringNumber
        Me.msknrBanco.DescriptionLength = 18
        Me.msknrBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrBanco.HelpButton = True
        Me.msknrBanco.KeyPreview = True
        Me.msknrBanco.Location = New System.Drawing.Point(113, 46)
        Me.msknrBanco.Mask = "####"
        Me.msknrBanco.Name = "msknrBanco"
        Me.msknrBanco.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.msknrBanco.Size = New System.Drawing.Size(317, 20)
        Me.msknrBanco.TabIndex = 1
        '
        'mskdtRef
        '
        Me.mskdtRef.Caption = "Data de Referência:"
        Me.mskdtRef.ConsiderNullAsZero = False
        Me.mskdtRef.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtRef.Enabled = False
        Me.mskdtRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtRef.KeyPreview = True
        Me.mskdtRef.Location = New System.Drawing.Point(59, 46)
        Me.mskdtRef.Mask = "MM/YYYY"
        Me.mskdtRef.Name = "mskdtRef"
        Me.mskdtRef.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtRef.Size = New System.Drawing.Size(166, 20)
        Me.mskdtRef.TabIndex = 0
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
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(448, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(30, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(132, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Sequência de Habilitação:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(68, 71)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Tipo de Cálculo:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmCopiaCheque
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(448, 280)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkinValor)
        Me.Controls.Add(Me.chkinAssinatura)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.fraBanco)
        Me.Controls.Add(Me.mskdtRef)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 155000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(575, 167)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCopiaCheque"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cópia de Cheque"
        Me.Frame3D1.ResumeLayout(False)
        Me.fraBanco.ResumeLayout(False)
        CType(Me.msknrBanco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtRef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents chkinValor As SUControls.SUCheckBox
    Public WithEvents chkinAssinatura As SUControls.SUCheckBox
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents chkNumeroCheque As SUControls.SUCheckBox
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents fraBanco As SUControls.SUFrame
    Public WithEvents chkCancelados As SUControls.SUCheckBox
    Public WithEvents msknrBanco As SUControls.SUMask
    Public WithEvents mskdtRef As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
End Class
