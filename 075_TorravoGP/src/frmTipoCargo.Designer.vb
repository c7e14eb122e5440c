<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoCargo
    Inherits frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoCargo))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkInComissionado = New SUControls.SUCheckBox()
        Me.cmdProximoTipoCargo = New SUControls.SUFocusButton()
        Me.cmdTipoCargoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroTipoCargo = New SUControls.SUFocusButton()
        Me.cmdUltimoTipoCargo = New SUControls.SUFocusButton()
        Me.mskcdTipoCargo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsTipoCargo = New SUControls.SUMask()
        CType(Me.mskcdTipoCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsTipoCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkInComissionado
        '
        Me.chkInComissionado.BackColor = System.Drawing.SystemColors.Control
        Me.chkInComissionado.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInComissionado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInComissionado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInComissionado.Location = New System.Drawing.Point(8, 116)
        Me.chkInComissionado.Name = "chkInComissionado"
        Me.chkInComissionado.Size = New System.Drawing.Size(131, 18)
        Me.chkInComissionado.TabIndex = 7
        Me.chkInComissionado.Text = "&Cargo Comissionado:"
        Me.chkInComissionado.UseVisualStyleBackColor = False
        '
        'cmdProximoTipoCargo
        '
        Me.cmdProximoTipoCargo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoTipoCargo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoTipoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoTipoCargo.Image = CType(resources.GetObject("cmdProximoTipoCargo.Image"), System.Drawing.Image)
        Me.cmdProximoTipoCargo.Location = New System.Drawing.Point(215, 52)
        Me.cmdProximoTipoCargo.Name = "cmdProximoTipoCargo"
        Me.cmdProximoTipoCargo.Picture = CType(resources.GetObject("cmdProximoTipoCargo.Picture"), System.Drawing.Image)
        Me.cmdProximoTipoCargo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoTipoCargo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoTipoCargo.TabIndex = 2
        Me.cmdProximoTipoCargo.TabStop = False
        Me.cmdProximoTipoCargo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoTipoCargo.UseVisualStyleBackColor = False
        '
        'cmdTipoCargoAnterior
        '
        Me.cmdTipoCargoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdTipoCargoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTipoCargoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTipoCargoAnterior.Image = CType(resources.GetObject("cmdTipoCargoAnterior.Image"), System.Drawing.Image)
        Me.cmdTipoCargoAnterior.Location = New System.Drawing.Point(200, 52)
        Me.cmdTipoCargoAnterior.Name = "cmdTipoCargoAnterior"
        Me.cmdTipoCargoAnterior.Picture = CType(resources.GetObject("cmdTipoCargoAnterior.Picture"), System.Drawing.Image)
        Me.cmdTipoCargoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdTipoCargoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdTipoCargoAnterior.TabIndex = 3
        Me.cmdTipoCargoAnterior.TabStop = False
        Me.cmdTipoCargoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdTipoCargoAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroTipoCargo
        '
        Me.cmdPrimeiroTipoCargo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroTipoCargo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroTipoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroTipoCargo.Image = CType(resources.GetObject("cmdPrimeiroTipoCargo.Image"), System.Drawing.Image)
        Me.cmdPrimeiroTipoCargo.Location = New System.Drawing.Point(184, 52)
        Me.cmdPrimeiroTipoCargo.Name = "cmdPrimeiroTipoCargo"
        Me.cmdPrimeiroTipoCargo.Picture = CType(resources.GetObject("cmdPrimeiroTipoCargo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroTipoCargo.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroTipoCargo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroTipoCargo.TabIndex = 4
        Me.cmdPrimeiroTipoCargo.TabStop = False
        Me.cmdPrimeiroTipoCargo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroTipoCargo.UseVisualStyleBackColor = False
        '
        'cmdUltimoTipoCargo
        '
        Me.cmdUltimoTipoCargo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoTipoCargo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoTipoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoTipoCargo.Image = CType(resources.GetObject("cmdUltimoTipoCargo.Image"), System.Drawing.Image)
        Me.cmdUltimoTipoCargo.Location = New System.Drawing.Point(231, 52)
        Me.cmdUltimoTipoCargo.Name = "cmdUltimoTipoCargo"
        Me.cmdUltimoTipoCargo.Picture = CType(resources.GetObject("cmdUltimoTipoCargo.Picture"), System.Drawing.Image)
        Me.cmdUltimoTipoCargo.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoTipoCargo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoTipoCargo.TabIndex = 5
        Me.cmdUltimoTipoCargo.TabStop = False
        Me.cmdUltimoTipoCargo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoTipoCargo.UseVisualStyleBackColor = False
        '
        'mskcdTipoCargo
        '
        Me.mskcdTipoCargo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdTipoCargo.Caption = "Código:"
        Me.mskcdTipoCargo.ConsiderNullAsZero = False
        Me.mskcdTipoCargo.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdTipoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoCargo.HelpButton = True
        Me.mskcdTipoCargo.KeyPreview = True
        Me.mskcdTipoCargo.Location = New System.Drawing.Point(81, 52)
        Me.mskcdTipoCargo.Mask = "###0"
        Me.mskcdTipoCargo.Name = "mskcdTipoCargo"
        Me.mskcdTipoCargo.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdTipoCargo.Size = New System.Drawing.Size(101, 20)
        Me.mskcdTipoCargo.TabIndex = 0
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
        SUButtonBarButton3.CausesValidation = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(509, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'txtdsTipoCargo
        '
        Me.txtdsTipoCargo.Caption = "Descrição:"
        Me.txtdsTipoCargo.ConsiderNullAsZero = False
        Me.txtdsTipoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsTipoCargo.KeyPreview = True
        Me.txtdsTipoCargo.Location = New System.Drawing.Point(65, 84)
        Me.txtdsTipoCargo.MaxLength = 50
        Me.txtdsTipoCargo.Name = "txtdsTipoCargo"
        Me.txtdsTipoCargo.Size = New System.Drawing.Size(420, 20)
        Me.txtdsTipoCargo.TabIndex = 1
        '
        'frmTipoCargo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(509, 148)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkInComissionado)
        Me.Controls.Add(Me.cmdProximoTipoCargo)
        Me.Controls.Add(Me.cmdTipoCargoAnterior)
        Me.Controls.Add(Me.cmdPrimeiroTipoCargo)
        Me.Controls.Add(Me.cmdUltimoTipoCargo)
        Me.Controls.Add(Me.mskcdTipoCargo)
        Me.Controls.Add(Me.txtdsTipoCargo)
        Me.HelpContextID = 973000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(107, 234)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoCargo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo de Cargo do Emprego"
        CType(Me.mskcdTipoCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsTipoCargo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkInComissionado As SUControls.SUCheckBox
    Public WithEvents cmdProximoTipoCargo As SUControls.SUFocusButton
    Public WithEvents cmdTipoCargoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroTipoCargo As SUControls.SUFocusButton
    Public WithEvents cmdUltimoTipoCargo As SUControls.SUFocusButton
    Public WithEvents mskcdTipoCargo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsTipoCargo As SUControls.SUMask
End Class
