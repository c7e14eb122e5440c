<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoSalario
  Inherits frmBase
  Implements SULibrary.ISUFormControlado(Of clrTipoSalario)

  'Descartar substituições formulário para limpar a lista de componentes.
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

  'É necessária pelo Designer do Windows Form
  Private components As System.ComponentModel.IContainer

  'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
  'Pode ser modificado usando o Windows Form Designer. 
  'Não o modifique usando o editor de códigos.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoSalario))
    Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.cmdAtoLegal = New SUControls.SUFocusButton()
    Me.cmdProximoTipoSalario = New SUControls.SUFocusButton()
    Me.cmdTipoSalarioAnterior = New SUControls.SUFocusButton()
    Me.cmdPrimeiroTipoSalario = New SUControls.SUFocusButton()
    Me.cmdUltimoTipoSalario = New SUControls.SUFocusButton()
    Me.mskcdTipoSalario = New SUControls.SUMask()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.txtdsTipoSalario = New SUControls.SUMask()
    CType(Me.mskcdTipoSalario, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.txtdsTipoSalario, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'cmdAtoLegal
    '
    Me.cmdAtoLegal.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdAtoLegal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdAtoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdAtoLegal.Image = CType(resources.GetObject("cmdAtoLegal.Image"), System.Drawing.Image)
    Me.cmdAtoLegal.Location = New System.Drawing.Point(279, 48)
    Me.cmdAtoLegal.Name = "cmdAtoLegal"
    Me.cmdAtoLegal.Picture = CType(resources.GetObject("cmdAtoLegal.Picture"), System.Drawing.Image)
    Me.cmdAtoLegal.Size = New System.Drawing.Size(131, 26)
    Me.cmdAtoLegal.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
    Me.cmdAtoLegal.TabIndex = 0
    Me.cmdAtoLegal.Text = "&Ato Legal de Tabela"
    Me.cmdAtoLegal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdAtoLegal.UseVisualStyleBackColor = False
    '
    'cmdProximoTipoSalario
    '
    Me.cmdProximoTipoSalario.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdProximoTipoSalario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdProximoTipoSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdProximoTipoSalario.Image = CType(resources.GetObject("cmdProximoTipoSalario.Image"), System.Drawing.Image)
    Me.cmdProximoTipoSalario.Location = New System.Drawing.Point(164, 52)
    Me.cmdProximoTipoSalario.Name = "cmdProximoTipoSalario"
    Me.cmdProximoTipoSalario.Picture = CType(resources.GetObject("cmdProximoTipoSalario.Picture"), System.Drawing.Image)
    Me.cmdProximoTipoSalario.Size = New System.Drawing.Size(17, 19)
    Me.cmdProximoTipoSalario.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
    Me.cmdProximoTipoSalario.TabIndex = 1
    Me.cmdProximoTipoSalario.TabStop = False
    Me.cmdProximoTipoSalario.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdProximoTipoSalario.UseVisualStyleBackColor = False
    '
    'cmdTipoSalarioAnterior
    '
    Me.cmdTipoSalarioAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdTipoSalarioAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdTipoSalarioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdTipoSalarioAnterior.Image = CType(resources.GetObject("cmdTipoSalarioAnterior.Image"), System.Drawing.Image)
    Me.cmdTipoSalarioAnterior.Location = New System.Drawing.Point(147, 52)
    Me.cmdTipoSalarioAnterior.Name = "cmdTipoSalarioAnterior"
    Me.cmdTipoSalarioAnterior.Picture = CType(resources.GetObject("cmdTipoSalarioAnterior.Picture"), System.Drawing.Image)
    Me.cmdTipoSalarioAnterior.Size = New System.Drawing.Size(17, 19)
    Me.cmdTipoSalarioAnterior.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
    Me.cmdTipoSalarioAnterior.TabIndex = 2
    Me.cmdTipoSalarioAnterior.TabStop = False
    Me.cmdTipoSalarioAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdTipoSalarioAnterior.UseVisualStyleBackColor = False
    '
    'cmdPrimeiroTipoSalario
    '
    Me.cmdPrimeiroTipoSalario.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdPrimeiroTipoSalario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdPrimeiroTipoSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdPrimeiroTipoSalario.Image = CType(resources.GetObject("cmdPrimeiroTipoSalario.Image"), System.Drawing.Image)
    Me.cmdPrimeiroTipoSalario.Location = New System.Drawing.Point(130, 52)
    Me.cmdPrimeiroTipoSalario.Name = "cmdPrimeiroTipoSalario"
    Me.cmdPrimeiroTipoSalario.Picture = CType(resources.GetObject("cmdPrimeiroTipoSalario.Picture"), System.Drawing.Image)
    Me.cmdPrimeiroTipoSalario.Size = New System.Drawing.Size(17, 19)
    Me.cmdPrimeiroTipoSalario.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
    Me.cmdPrimeiroTipoSalario.TabIndex = 3
    Me.cmdPrimeiroTipoSalario.TabStop = False
    Me.cmdPrimeiroTipoSalario.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdPrimeiroTipoSalario.UseVisualStyleBackColor = False
    '
    'cmdUltimoTipoSalario
    '
    Me.cmdUltimoTipoSalario.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdUltimoTipoSalario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdUltimoTipoSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdUltimoTipoSalario.Image = CType(resources.GetObject("cmdUltimoTipoSalario.Image"), System.Drawing.Image)
    Me.cmdUltimoTipoSalario.Location = New System.Drawing.Point(181, 52)
    Me.cmdUltimoTipoSalario.Name = "cmdUltimoTipoSalario"
    Me.cmdUltimoTipoSalario.Picture = CType(resources.GetObject("cmdUltimoTipoSalario.Picture"), System.Drawing.Image)
    Me.cmdUltimoTipoSalario.Size = New System.Drawing.Size(16, 19)
    Me.cmdUltimoTipoSalario.Style = CType(1, VBLibrary.VBRUN.ButtonConstants)
    Me.cmdUltimoTipoSalario.TabIndex = 4
    Me.cmdUltimoTipoSalario.TabStop = False
    Me.cmdUltimoTipoSalario.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdUltimoTipoSalario.UseVisualStyleBackColor = False
    '
    'mskcdTipoSalario
    '
    Me.mskcdTipoSalario.Alignment = SUControls.SUMaskAlignment.salLeftJustify
    Me.mskcdTipoSalario.Caption = "Código:"
    Me.mskcdTipoSalario.ConsiderNullAsZero = False
    Me.mskcdTipoSalario.DataType = SUControls.SUMaskDataType.salNumeric
    Me.mskcdTipoSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskcdTipoSalario.HelpButton = True
    Me.mskcdTipoSalario.KeyPreview = True
    Me.mskcdTipoSalario.Location = New System.Drawing.Point(29, 52)
    Me.mskcdTipoSalario.Mask = "#0"
    Me.mskcdTipoSalario.Name = "mskcdTipoSalario"
    Me.mskcdTipoSalario.Scrollbars = SUControls.SUMaskScrollbars.salNone
    Me.mskcdTipoSalario.Size = New System.Drawing.Size(101, 20)
    Me.mskcdTipoSalario.TabIndex = 5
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
    SUButtonBarButton3.Enabled = False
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
    Me.sbbButtonBar.Size = New System.Drawing.Size(422, 39)
    Me.sbbButtonBar.TabIndex = 6
    '
    'txtdsTipoSalario
    '
    Me.txtdsTipoSalario.Caption = "Descrição:"
    Me.txtdsTipoSalario.ConsiderNullAsZero = False
    Me.txtdsTipoSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.txtdsTipoSalario.KeyPreview = True
    Me.txtdsTipoSalario.Location = New System.Drawing.Point(12, 84)
    Me.txtdsTipoSalario.MaxLength = 30
    Me.txtdsTipoSalario.Name = "txtdsTipoSalario"
    Me.txtdsTipoSalario.Size = New System.Drawing.Size(398, 20)
    Me.txtdsTipoSalario.TabIndex = 7
    '
    'frmTipoSalario
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(422, 128)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.cmdAtoLegal)
    Me.Controls.Add(Me.cmdProximoTipoSalario)
    Me.Controls.Add(Me.cmdTipoSalarioAnterior)
    Me.Controls.Add(Me.cmdPrimeiroTipoSalario)
    Me.Controls.Add(Me.cmdUltimoTipoSalario)
    Me.Controls.Add(Me.mskcdTipoSalario)
    Me.Controls.Add(Me.txtdsTipoSalario)
    Me.HelpContextID = 99488
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(212, 175)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmTipoSalario"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Tipo de Salário"
    CType(Me.mskcdTipoSalario, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.txtdsTipoSalario, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Public WithEvents cmdAtoLegal As SUControls.SUFocusButton
  Public WithEvents cmdProximoTipoSalario As SUControls.SUFocusButton
  Public WithEvents cmdTipoSalarioAnterior As SUControls.SUFocusButton
  Public WithEvents cmdPrimeiroTipoSalario As SUControls.SUFocusButton
  Public WithEvents cmdUltimoTipoSalario As SUControls.SUFocusButton
  Public WithEvents mskcdTipoSalario As SUControls.SUMask
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents txtdsTipoSalario As SUControls.SUMask
End Class
