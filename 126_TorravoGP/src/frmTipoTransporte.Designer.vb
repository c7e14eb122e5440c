<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoTransporte
    Inherits frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoTransporte))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskTpTransporte = New SUControls.SUMask()
        Me.cmdProximoTipo = New SUControls.SUFocusButton()
        Me.cmdTipoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroTipo = New SUControls.SUFocusButton()
        Me.cmdUltimoTipo = New SUControls.SUFocusButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtDsTipoTransporte = New SUControls.SUMask()
        Me.Label_001 = New SUControls.SULabel()
        Me.Label_000 = New SUControls.SULabel()
        CType(Me.mskTpTransporte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDsTipoTransporte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskTpTransporte
        '
        Me.mskTpTransporte.Alignment = SUControls.SUMaskAlignment.Leftt
        Me.mskTpTransporte.ConsiderNullAsZero = False
        Me.mskTpTransporte.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskTpTransporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTpTransporte.HelpButton = True
        Me.mskTpTransporte.KeyPreview = True
        Me.mskTpTransporte.Location = New System.Drawing.Point(82, 51)
        Me.mskTpTransporte.Mask = "#0"
        Me.mskTpTransporte.Name = "mskTpTransporte"
        Me.mskTpTransporte.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskTpTransporte.Size = New System.Drawing.Size(43, 20)
        Me.mskTpTransporte.TabIndex = 0
        '
        'cmdProximoTipo
        '
        Me.cmdProximoTipo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoTipo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoTipo.Image = CType(resources.GetObject("cmdProximoTipo.Image"), System.Drawing.Image)
        Me.cmdProximoTipo.Location = New System.Drawing.Point(159, 51)
        Me.cmdProximoTipo.Name = "cmdProximoTipo"
        Me.cmdProximoTipo.Picture = CType(resources.GetObject("cmdProximoTipo.Picture"), System.Drawing.Image)
        Me.cmdProximoTipo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoTipo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoTipo.TabIndex = 2
        Me.cmdProximoTipo.TabStop = False
        Me.cmdProximoTipo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoTipo.UseVisualStyleBackColor = False
        '
        'cmdTipoAnterior
        '
        Me.cmdTipoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdTipoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTipoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTipoAnterior.Image = CType(resources.GetObject("cmdTipoAnterior.Image"), System.Drawing.Image)
        Me.cmdTipoAnterior.Location = New System.Drawing.Point(143, 51)
        Me.cmdTipoAnterior.Name = "cmdTipoAnterior"
        Me.cmdTipoAnterior.Picture = CType(resources.GetObject("cmdTipoAnterior.Picture"), System.Drawing.Image)
        Me.cmdTipoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdTipoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdTipoAnterior.TabIndex = 3
        Me.cmdTipoAnterior.TabStop = False
        Me.cmdTipoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdTipoAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroTipo
        '
        Me.cmdPrimeiroTipo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroTipo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroTipo.Image = CType(resources.GetObject("cmdPrimeiroTipo.Image"), System.Drawing.Image)
        Me.cmdPrimeiroTipo.Location = New System.Drawing.Point(127, 51)
        Me.cmdPrimeiroTipo.Name = "cmdPrimeiroTipo"
        Me.cmdPrimeiroTipo.Picture = CType(resources.GetObject("cmdPrimeiroTipo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroTipo.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroTipo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroTipo.TabIndex = 4
        Me.cmdPrimeiroTipo.TabStop = False
        Me.cmdPrimeiroTipo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroTipo.UseVisualStyleBackColor = False
        '
        'cmdUltimoTipo
        '
        Me.cmdUltimoTipo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoTipo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoTipo.Image = CType(resources.GetObject("cmdUltimoTipo.Image"), System.Drawing.Image)
        Me.cmdUltimoTipo.Location = New System.Drawing.Point(175, 51)
        Me.cmdUltimoTipo.Name = "cmdUltimoTipo"
        Me.cmdUltimoTipo.Picture = CType(resources.GetObject("cmdUltimoTipo.Picture"), System.Drawing.Image)
        Me.cmdUltimoTipo.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoTipo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoTipo.TabIndex = 5
        Me.cmdUltimoTipo.TabStop = False
        Me.cmdUltimoTipo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoTipo.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(486, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'txtDsTipoTransporte
        '
        Me.txtDsTipoTransporte.ConsiderNullAsZero = False
        Me.txtDsTipoTransporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsTipoTransporte.KeyPreview = True
        Me.txtDsTipoTransporte.Location = New System.Drawing.Point(82, 73)
        Me.txtDsTipoTransporte.MaxLength = 30
        Me.txtDsTipoTransporte.Name = "txtDsTipoTransporte"
        Me.txtDsTipoTransporte.Size = New System.Drawing.Size(249, 20)
        Me.txtDsTipoTransporte.TabIndex = 1
        '
        'Label_001
        '
        Me.Label_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_001.Location = New System.Drawing.Point(12, 75)
        Me.Label_001.Name = "Label_001"
        Me.Label_001.Size = New System.Drawing.Size(69, 17)
        Me.Label_001.TabIndex = 7
        Me.Label_001.Text = "Descrição:"
        Me.Label_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_000
        '
        Me.Label_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_000.Location = New System.Drawing.Point(20, 54)
        Me.Label_000.Name = "Label_000"
        Me.Label_000.Size = New System.Drawing.Size(61, 17)
        Me.Label_000.TabIndex = 8
        Me.Label_000.Text = "Código:"
        Me.Label_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTipoTransporte
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(486, 101)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskTpTransporte)
        Me.Controls.Add(Me.cmdProximoTipo)
        Me.Controls.Add(Me.cmdTipoAnterior)
        Me.Controls.Add(Me.cmdPrimeiroTipo)
        Me.Controls.Add(Me.cmdUltimoTipo)
        Me.Controls.Add(Me.txtDsTipoTransporte)
        Me.Controls.Add(Me.Label_001)
        Me.Controls.Add(Me.Label_000)
        Me.HelpContextID = 11260
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(316, 366)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoTransporte"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Meio de Transporte"
        CType(Me.mskTpTransporte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDsTipoTransporte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskTpTransporte As SUControls.SUMask
    Public WithEvents cmdProximoTipo As SUControls.SUFocusButton
    Public WithEvents cmdTipoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroTipo As SUControls.SUFocusButton
    Public WithEvents cmdUltimoTipo As SUControls.SUFocusButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtDsTipoTransporte As SUControls.SUMask
    Public WithEvents Label_001 As SUControls.SULabel
    Public WithEvents Label_000 As SUControls.SULabel
End Class
