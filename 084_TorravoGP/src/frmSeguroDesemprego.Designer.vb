<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSeguroDesemprego
    Inherits frmBase

    'O Form substitui Dispose para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer.
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim btnGrava As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim btnExclui As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim btnLimpa As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.mskcdVerbaUltimo = New SUControls.SUMask()
        Me.mskcdVerbaPenUltimo = New SUControls.SUMask()
        Me.mskcdVerbaAntePenUltimo = New SUControls.SUMask()
        Me.frmTopico = New SUControls.SUFrame()
        Me.mskcdCNAE = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame1.SuspendLayout()
        CType(Me.mskcdVerbaUltimo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaPenUltimo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaAntePenUltimo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmTopico.SuspendLayout()
        CType(Me.mskcdCNAE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.mskcdVerbaUltimo)
        Me.Frame1.Controls.Add(Me.mskcdVerbaPenUltimo)
        Me.Frame1.Controls.Add(Me.mskcdVerbaAntePenUltimo)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(7, 46)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(445, 137)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Verbas"
        '
        'mskcdVerbaUltimo
        '
        Me.mskcdVerbaUltimo.Alignment = SUControls.SUMaskAlignment.muLeft
        Me.mskcdVerbaUltimo.Caption = "Último Salário do Mês da Rescisão:"
        Me.mskcdVerbaUltimo.ConsiderNullAsZero = False
        Me.mskcdVerbaUltimo.DataType = SUControls.SUMaskDataType.muInteger
        Me.mskcdVerbaUltimo.DescriptionLength = 13
        Me.mskcdVerbaUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaUltimo.HelpButton = True
        Me.mskcdVerbaUltimo.KeyPreview = True
        Me.mskcdVerbaUltimo.Location = New System.Drawing.Point(47, 28)
        Me.mskcdVerbaUltimo.Mask = "####"
        Me.mskcdVerbaUltimo.Name = "mskcdVerbaUltimo"
        Me.mskcdVerbaUltimo.Scrollbars = SUControls.SUMaskScrollbars.muHorizontal
        Me.mskcdVerbaUltimo.Size = New System.Drawing.Size(383, 20)
        Me.mskcdVerbaUltimo.TabIndex = 0
        '
        'mskcdVerbaPenUltimo
        '
        Me.mskcdVerbaPenUltimo.Alignment = SUControls.SUMaskAlignment.muLeft
        Me.mskcdVerbaPenUltimo.Caption = "Penúltimo Salário do Mês da Rescisão:"
        Me.mskcdVerbaPenUltimo.ConsiderNullAsZero = False
        Me.mskcdVerbaPenUltimo.DataType = SUControls.SUMaskDataType.muInteger
        Me.mskcdVerbaPenUltimo.DescriptionLength = 13
        Me.mskcdVerbaPenUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaPenUltimo.HelpButton = True
        Me.mskcdVerbaPenUltimo.KeyPreview = True
        Me.mskcdVerbaPenUltimo.Location = New System.Drawing.Point(31, 61)
        Me.mskcdVerbaPenUltimo.Mask = "####"
        Me.mskcdVerbaPenUltimo.Name = "mskcdVerbaPenUltimo"
        Me.mskcdVerbaPenUltimo.Scrollbars = SUControls.SUMaskScrollbars.muHorizontal
        Me.mskcdVerbaPenUltimo.Size = New System.Drawing.Size(399, 20)
        Me.mskcdVerbaPenUltimo.TabIndex = 1
        '
        'mskcdVerbaAntePenUltimo
        '
        Me.mskcdVerbaAntePenUltimo.Alignment = SUControls.SUMaskAlignment.muLeft
        Me.mskcdVerbaAntePenUltimo.Caption = "Antepenúltimo Salário do Mês da Rescisão:"
        Me.mskcdVerbaAntePenUltimo.ConsiderNullAsZero = False
        Me.mskcdVerbaAntePenUltimo.DataType = SUControls.SUMaskDataType.muInteger
        Me.mskcdVerbaAntePenUltimo.DescriptionLength = 13
        Me.mskcdVerbaAntePenUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaAntePenUltimo.HelpButton = True
        Me.mskcdVerbaAntePenUltimo.KeyPreview = True
        Me.mskcdVerbaAntePenUltimo.Location = New System.Drawing.Point(7, 93)
        Me.mskcdVerbaAntePenUltimo.Mask = "####"
        Me.mskcdVerbaAntePenUltimo.Name = "mskcdVerbaAntePenUltimo"
        Me.mskcdVerbaAntePenUltimo.Scrollbars = SUControls.SUMaskScrollbars.muHorizontal
        Me.mskcdVerbaAntePenUltimo.Size = New System.Drawing.Size(423, 20)
        Me.mskcdVerbaAntePenUltimo.TabIndex = 3
        '
        'frmTopico
        '
        Me.frmTopico.BackColor = System.Drawing.SystemColors.Control
        Me.frmTopico.Controls.Add(Me.mskcdCNAE)
        Me.frmTopico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmTopico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmTopico.Location = New System.Drawing.Point(6, 203)
        Me.frmTopico.Name = "frmTopico"
        Me.frmTopico.Size = New System.Drawing.Size(446, 63)
        Me.frmTopico.TabIndex = 4
        Me.frmTopico.TabStop = False
        Me.frmTopico.Text = "CNAE"
        '
        'mskcdCNAE
        '
        Me.mskcdCNAE.Alignment = SUControls.SUMaskAlignment.muLeft
        Me.mskcdCNAE.Caption = "Quantidade de Dígitos para Impressão da CNAE:"
        Me.mskcdCNAE.DataType = SUControls.SUMaskDataType.muInteger
        Me.mskcdCNAE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCNAE.KeyPreview = True
        Me.mskcdCNAE.Location = New System.Drawing.Point(40, 27)
        Me.mskcdCNAE.Mask = "#"
        Me.mskcdCNAE.Name = "mskcdCNAE"
        Me.mskcdCNAE.Scrollbars = SUControls.SUMaskScrollbars.muHorizontal
        Me.mskcdCNAE.Size = New System.Drawing.Size(264, 20)
        Me.mskcdCNAE.TabIndex = 4
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        btnGrava.AccessKey = "G"
        btnGrava.[Default] = True
        btnGrava.Text = "Grava"
        btnExclui.AccessKey = "E"
        btnExclui.CausesValidation = False
        btnExclui.[Default] = True
        btnExclui.Text = "Exclui"
        btnLimpa.AccessKey = "L"
        btnLimpa.CausesValidation = False
        btnLimpa.[Default] = True
        btnLimpa.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(btnGrava)
        Me.sbbButtonBar.Buttons.Add(btnExclui)
        Me.sbbButtonBar.Buttons.Add(btnLimpa)
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(463, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'frmSeguroDesemprego
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(463, 278)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.frmTopico)
        Me.HelpContextID = 622000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(214, 284)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSeguroDesemprego"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Seguro Desemprego"
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskcdVerbaUltimo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaPenUltimo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaAntePenUltimo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmTopico.ResumeLayout(False)
        CType(Me.mskcdCNAE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskcdVerbaUltimo As SUControls.SUMask
    Public WithEvents mskcdVerbaPenUltimo As SUControls.SUMask
    Public WithEvents mskcdVerbaAntePenUltimo As SUControls.SUMask
    Public WithEvents frmTopico As SUControls.SUFrame
    Public WithEvents mskcdCNAE As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
