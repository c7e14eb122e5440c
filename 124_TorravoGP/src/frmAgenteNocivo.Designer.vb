<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAgenteNocivo
   Inherits GP.frmBase

#Region " Windows Form Designer generated code "

   'Form overrides dispose to clean up the component list.
   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
      Try
         If disposing Then
            If Not (components Is Nothing) Then
               components.Dispose()
            End If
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
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAgenteNocivo))
      Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
      Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
      Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
      Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
      Me.mskcdVerbaInsalubridade = New SUControls.SUMask()
      Me.mskcdVerbaPericulosidade = New SUControls.SUMask()
      Me.msknrAnosAposentMulher = New SUControls.SUMask()
      Me.msknrAnosAposentHomem = New SUControls.SUMask()
      Me.txtpcInsalubridade = New SUControls.SUMask()
      Me.mskcdAgenteNocivo = New SUControls.SUMask()
      Me.txtpcPericulosidade = New SUControls.SUMask()
      Me.txtPcSat = New SUControls.SUMask()
      Me.txtdsAgenteNocivo = New SUControls.SUMask()
      Me.cmdPrimeiroAgenteNocivo = New SUControls.SUFocusButton()
      Me.cmdProximoAgenteNocivo = New SUControls.SUFocusButton()
      Me.cmdAgenteNocivoAnterior = New SUControls.SUFocusButton()
      Me.cmdUltimoAgenteNocivo = New SUControls.SUFocusButton()
      Me.sbbButtonBar = New SUControls.SUButtonBar()
      Me.mskGrauExpocicao = New SUControls.SUMask()
      CType(Me.mskcdVerbaInsalubridade, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.mskcdVerbaPericulosidade, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.msknrAnosAposentMulher, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.msknrAnosAposentHomem, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.txtpcInsalubridade, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.mskcdAgenteNocivo, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.txtpcPericulosidade, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.txtPcSat, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.txtdsAgenteNocivo, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.mskGrauExpocicao, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'mskcdVerbaInsalubridade
      '
      Me.mskcdVerbaInsalubridade.Alignment = SUControls.SUMaskAlignment.amaLeft
      Me.mskcdVerbaInsalubridade.Caption = "Verba:"
      Me.mskcdVerbaInsalubridade.ConsiderNullAsZero = False
      Me.mskcdVerbaInsalubridade.DataType = SUControls.SUMaskDataType.dtVariant
      Me.mskcdVerbaInsalubridade.DescriptionLength = 45
      Me.mskcdVerbaInsalubridade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.mskcdVerbaInsalubridade.HelpButton = True
      Me.mskcdVerbaInsalubridade.KeyPreview = True
      Me.mskcdVerbaInsalubridade.Location = New System.Drawing.Point(229, 185)
      Me.mskcdVerbaInsalubridade.Mask = "####"
      Me.mskcdVerbaInsalubridade.Name = "mskcdVerbaInsalubridade"
      Me.mskcdVerbaInsalubridade.Scrollbars = SUControls.SUMaskScrollbars.scBoth
      Me.mskcdVerbaInsalubridade.Size = New System.Drawing.Size(604, 20)
      Me.mskcdVerbaInsalubridade.TabIndex = 6
      '
      'mskcdVerbaPericulosidade
      '
      Me.mskcdVerbaPericulosidade.Alignment = SUControls.SUMaskAlignment.amaLeft
      Me.mskcdVerbaPericulosidade.Caption = "Verba:"
      Me.mskcdVerbaPericulosidade.ConsiderNullAsZero = False
      Me.mskcdVerbaPericulosidade.DataType = SUControls.SUMaskDataType.dtVariant
      Me.mskcdVerbaPericulosidade.DescriptionLength = 45
      Me.mskcdVerbaPericulosidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.mskcdVerbaPericulosidade.HelpButton = True
      Me.mskcdVerbaPericulosidade.KeyPreview = True
      Me.mskcdVerbaPericulosidade.Location = New System.Drawing.Point(229, 139)
      Me.mskcdVerbaPericulosidade.Mask = "####"
      Me.mskcdVerbaPericulosidade.Name = "mskcdVerbaPericulosidade"
      Me.mskcdVerbaPericulosidade.Scrollbars = SUControls.SUMaskScrollbars.scBoth
      Me.mskcdVerbaPericulosidade.Size = New System.Drawing.Size(604, 20)
      Me.mskcdVerbaPericulosidade.TabIndex = 4
      '
      'msknrAnosAposentMulher
      '
      Me.msknrAnosAposentMulher.Alignment = SUControls.SUMaskAlignment.amaLeft
      Me.msknrAnosAposentMulher.Caption = "Núm. de Anos para Aposentadoria - Mulher:"
      Me.msknrAnosAposentMulher.ConsiderNullAsZero = False
      Me.msknrAnosAposentMulher.DataType = SUControls.SUMaskDataType.dtVariant
      Me.msknrAnosAposentMulher.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.msknrAnosAposentMulher.KeyPreview = True
      Me.msknrAnosAposentMulher.Location = New System.Drawing.Point(54, 233)
      Me.msknrAnosAposentMulher.Mask = "##"
      Me.msknrAnosAposentMulher.Name = "msknrAnosAposentMulher"
      Me.msknrAnosAposentMulher.Scrollbars = SUControls.SUMaskScrollbars.scBoth
      Me.msknrAnosAposentMulher.Size = New System.Drawing.Size(236, 20)
      Me.msknrAnosAposentMulher.TabIndex = 8
      '
      'msknrAnosAposentHomem
      '
      Me.msknrAnosAposentHomem.Alignment = SUControls.SUMaskAlignment.amaLeft
      Me.msknrAnosAposentHomem.Caption = "Núm. de Anos para Aposentadoria - Homem:"
      Me.msknrAnosAposentHomem.ConsiderNullAsZero = False
      Me.msknrAnosAposentHomem.DataType = SUControls.SUMaskDataType.dtVariant
      Me.msknrAnosAposentHomem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.msknrAnosAposentHomem.KeyPreview = True
      Me.msknrAnosAposentHomem.Location = New System.Drawing.Point(50, 209)
      Me.msknrAnosAposentHomem.Mask = "##"
      Me.msknrAnosAposentHomem.Name = "msknrAnosAposentHomem"
      Me.msknrAnosAposentHomem.Scrollbars = SUControls.SUMaskScrollbars.scBoth
      Me.msknrAnosAposentHomem.Size = New System.Drawing.Size(240, 20)
      Me.msknrAnosAposentHomem.TabIndex = 7
      '
      'txtpcInsalubridade
      '
      Me.txtpcInsalubridade.Alignment = SUControls.SUMaskAlignment.amaLeft
      Me.txtpcInsalubridade.Caption = "% Insalubridade:"
      Me.txtpcInsalubridade.ConsiderNullAsZero = False
      Me.txtpcInsalubridade.DataType = SUControls.SUMaskDataType.dtVariant
      Me.txtpcInsalubridade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.txtpcInsalubridade.KeyPreview = True
      Me.txtpcInsalubridade.Location = New System.Drawing.Point(181, 161)
      Me.txtpcInsalubridade.Mask = "##0,00"
      Me.txtpcInsalubridade.Name = "txtpcInsalubridade"
      Me.txtpcInsalubridade.Scrollbars = SUControls.SUMaskScrollbars.scBoth
      Me.txtpcInsalubridade.Size = New System.Drawing.Size(215, 20)
      Me.txtpcInsalubridade.TabIndex = 5
      '
      'mskcdAgenteNocivo
      '
      Me.mskcdAgenteNocivo.Alignment = SUControls.SUMaskAlignment.amaLeft
      Me.mskcdAgenteNocivo.Caption = "Código:"
      Me.mskcdAgenteNocivo.ConsiderNullAsZero = False
      Me.mskcdAgenteNocivo.DataType = SUControls.SUMaskDataType.dtVariant
      Me.mskcdAgenteNocivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.mskcdAgenteNocivo.HelpButton = True
      Me.mskcdAgenteNocivo.KeyPreview = True
      Me.mskcdAgenteNocivo.Location = New System.Drawing.Point(225, 43)
      Me.mskcdAgenteNocivo.Mask = "##0"
      Me.mskcdAgenteNocivo.Name = "mskcdAgenteNocivo"
      Me.mskcdAgenteNocivo.Scrollbars = SUControls.SUMaskScrollbars.scBoth
      Me.mskcdAgenteNocivo.Size = New System.Drawing.Size(97, 20)
      Me.mskcdAgenteNocivo.TabIndex = 0
      '
      'txtpcPericulosidade
      '
      Me.txtpcPericulosidade.Alignment = SUControls.SUMaskAlignment.amaLeft
      Me.txtpcPericulosidade.Caption = "% Periculosidade:"
      Me.txtpcPericulosidade.ConsiderNullAsZero = False
      Me.txtpcPericulosidade.DataType = SUControls.SUMaskDataType.dtVariant
      Me.txtpcPericulosidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.txtpcPericulosidade.KeyPreview = True
      Me.txtpcPericulosidade.Location = New System.Drawing.Point(177, 117)
      Me.txtpcPericulosidade.Mask = "##0,00"
      Me.txtpcPericulosidade.Name = "txtpcPericulosidade"
      Me.txtpcPericulosidade.Scrollbars = SUControls.SUMaskScrollbars.scBoth
      Me.txtpcPericulosidade.Size = New System.Drawing.Size(219, 20)
      Me.txtpcPericulosidade.TabIndex = 3
      '
      'txtPcSat
      '
      Me.txtPcSat.Alignment = SUControls.SUMaskAlignment.amaLeft
      Me.txtPcSat.Caption = "% Sat:"
      Me.txtPcSat.ConsiderNullAsZero = False
      Me.txtPcSat.DataType = SUControls.SUMaskDataType.dtVariant
      Me.txtPcSat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.txtPcSat.KeyPreview = True
      Me.txtPcSat.Location = New System.Drawing.Point(228, 91)
      Me.txtPcSat.Mask = "##0,00"
      Me.txtPcSat.Name = "txtPcSat"
      Me.txtPcSat.Scrollbars = SUControls.SUMaskScrollbars.scBoth
      Me.txtPcSat.Size = New System.Drawing.Size(171, 20)
      Me.txtPcSat.TabIndex = 2
      '
      'txtdsAgenteNocivo
      '
      Me.txtdsAgenteNocivo.Caption = "Descrição:"
      Me.txtdsAgenteNocivo.ConsiderNullAsZero = False
      Me.txtdsAgenteNocivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.txtdsAgenteNocivo.KeyPreview = True
      Me.txtdsAgenteNocivo.Location = New System.Drawing.Point(209, 67)
      Me.txtdsAgenteNocivo.MaxLength = 50
      Me.txtdsAgenteNocivo.Name = "txtdsAgenteNocivo"
      Me.txtdsAgenteNocivo.Size = New System.Drawing.Size(419, 20)
      Me.txtdsAgenteNocivo.TabIndex = 1
      Me.txtdsAgenteNocivo.Tag = " "
      '
      'cmdPrimeiroAgenteNocivo
      '
      Me.cmdPrimeiroAgenteNocivo.BackColor = System.Drawing.SystemColors.ButtonFace
      Me.cmdPrimeiroAgenteNocivo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.cmdPrimeiroAgenteNocivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdPrimeiroAgenteNocivo.Image = CType(resources.GetObject("cmdPrimeiroAgenteNocivo.Image"), System.Drawing.Image)
      Me.cmdPrimeiroAgenteNocivo.Location = New System.Drawing.Point(321, 43)
      Me.cmdPrimeiroAgenteNocivo.Name = "cmdPrimeiroAgenteNocivo"
      Me.cmdPrimeiroAgenteNocivo.Picture = CType(resources.GetObject("cmdPrimeiroAgenteNocivo.Picture"), System.Drawing.Image)
      Me.cmdPrimeiroAgenteNocivo.Size = New System.Drawing.Size(17, 19)
      Me.cmdPrimeiroAgenteNocivo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
      Me.cmdPrimeiroAgenteNocivo.TabIndex = 10
      Me.cmdPrimeiroAgenteNocivo.TabStop = False
      Me.cmdPrimeiroAgenteNocivo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
      Me.cmdPrimeiroAgenteNocivo.UseVisualStyleBackColor = False
      '
      'cmdProximoAgenteNocivo
      '
      Me.cmdProximoAgenteNocivo.BackColor = System.Drawing.SystemColors.ButtonFace
      Me.cmdProximoAgenteNocivo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.cmdProximoAgenteNocivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdProximoAgenteNocivo.Image = CType(resources.GetObject("cmdProximoAgenteNocivo.Image"), System.Drawing.Image)
      Me.cmdProximoAgenteNocivo.Location = New System.Drawing.Point(355, 43)
      Me.cmdProximoAgenteNocivo.Name = "cmdProximoAgenteNocivo"
      Me.cmdProximoAgenteNocivo.Picture = CType(resources.GetObject("cmdProximoAgenteNocivo.Picture"), System.Drawing.Image)
      Me.cmdProximoAgenteNocivo.Size = New System.Drawing.Size(16, 19)
      Me.cmdProximoAgenteNocivo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
      Me.cmdProximoAgenteNocivo.TabIndex = 11
      Me.cmdProximoAgenteNocivo.TabStop = False
      Me.cmdProximoAgenteNocivo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
      Me.cmdProximoAgenteNocivo.UseVisualStyleBackColor = False
      '
      'cmdAgenteNocivoAnterior
      '
      Me.cmdAgenteNocivoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
      Me.cmdAgenteNocivoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.cmdAgenteNocivoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdAgenteNocivoAnterior.Image = CType(resources.GetObject("cmdAgenteNocivoAnterior.Image"), System.Drawing.Image)
      Me.cmdAgenteNocivoAnterior.Location = New System.Drawing.Point(338, 43)
      Me.cmdAgenteNocivoAnterior.Name = "cmdAgenteNocivoAnterior"
      Me.cmdAgenteNocivoAnterior.Picture = CType(resources.GetObject("cmdAgenteNocivoAnterior.Picture"), System.Drawing.Image)
      Me.cmdAgenteNocivoAnterior.Size = New System.Drawing.Size(17, 19)
      Me.cmdAgenteNocivoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
      Me.cmdAgenteNocivoAnterior.TabIndex = 12
      Me.cmdAgenteNocivoAnterior.TabStop = False
      Me.cmdAgenteNocivoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
      Me.cmdAgenteNocivoAnterior.UseVisualStyleBackColor = False
      '
      'cmdUltimoAgenteNocivo
      '
      Me.cmdUltimoAgenteNocivo.BackColor = System.Drawing.SystemColors.ButtonFace
      Me.cmdUltimoAgenteNocivo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.cmdUltimoAgenteNocivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdUltimoAgenteNocivo.Image = CType(resources.GetObject("cmdUltimoAgenteNocivo.Image"), System.Drawing.Image)
      Me.cmdUltimoAgenteNocivo.Location = New System.Drawing.Point(371, 43)
      Me.cmdUltimoAgenteNocivo.Name = "cmdUltimoAgenteNocivo"
      Me.cmdUltimoAgenteNocivo.Picture = CType(resources.GetObject("cmdUltimoAgenteNocivo.Picture"), System.Drawing.Image)
      Me.cmdUltimoAgenteNocivo.Size = New System.Drawing.Size(17, 19)
      Me.cmdUltimoAgenteNocivo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
      Me.cmdUltimoAgenteNocivo.TabIndex = 13
      Me.cmdUltimoAgenteNocivo.TabStop = False
      Me.cmdUltimoAgenteNocivo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
      Me.cmdUltimoAgenteNocivo.UseVisualStyleBackColor = False
      '
      'sbbButtonBar
      '
      Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
      Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
      SUButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(71)
      SUButtonBarButton1.Default = True
      SUButtonBarButton1.Enabled = False
      SUButtonBarButton1.Text = "Grava"
      SUButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(69)
      SUButtonBarButton2.CausesValidation = False
      SUButtonBarButton2.Default = True
      SUButtonBarButton2.Enabled = False
      SUButtonBarButton2.Text = "Exclui"
      SUButtonBarButton3.AccessKey = Global.Microsoft.VisualBasic.ChrW(73)
      SUButtonBarButton3.Default = True
      SUButtonBarButton3.Text = "Imprime"
      SUButtonBarButton4.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
      SUButtonBarButton4.CausesValidation = False
      SUButtonBarButton4.Default = True
      SUButtonBarButton4.Text = "Limpa"
      Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
      Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
      Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
      Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
      Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
      Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.sbbButtonBar.KeyPreview = True
      Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
      Me.sbbButtonBar.Name = "sbbButtonBar"
      Me.sbbButtonBar.Size = New System.Drawing.Size(844, 39)
      Me.sbbButtonBar.TabIndex = 14
      '
      'mskGrauExpocicao
      '
      Me.mskGrauExpocicao.Alignment = SUControls.SUMaskAlignment.amaLeft
      Me.mskGrauExpocicao.Caption = "Grau de Exposição a Agentes Nocivos para o eSocial:"
      Me.mskGrauExpocicao.ConsiderNullAsZero = False
      Me.mskGrauExpocicao.DataType = SUControls.SUMaskDataType.dtVariant
      Me.mskGrauExpocicao.DescriptionLength = 45
      Me.mskGrauExpocicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.mskGrauExpocicao.HelpButton = True
      Me.mskGrauExpocicao.KeyPreview = True
      Me.mskGrauExpocicao.Location = New System.Drawing.Point(1, 257)
      Me.mskGrauExpocicao.Mask = "####"
      Me.mskGrauExpocicao.Name = "mskGrauExpocicao"
      Me.mskGrauExpocicao.Scrollbars = SUControls.SUMaskScrollbars.scBoth
      Me.mskGrauExpocicao.Size = New System.Drawing.Size(832, 20)
      Me.mskGrauExpocicao.TabIndex = 9
      '
      'frmAgenteNocivo
      '
      Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
      Me.CancelButton = Me.sbbButtonBar
      Me.ClientSize = New System.Drawing.Size(844, 286)
      Me.Controls.Add(Me.sbbButtonBar)
      Me.Controls.Add(Me.mskcdVerbaInsalubridade)
      Me.Controls.Add(Me.mskcdVerbaPericulosidade)
      Me.Controls.Add(Me.msknrAnosAposentMulher)
      Me.Controls.Add(Me.msknrAnosAposentHomem)
      Me.Controls.Add(Me.txtpcInsalubridade)
      Me.Controls.Add(Me.mskcdAgenteNocivo)
      Me.Controls.Add(Me.txtpcPericulosidade)
      Me.Controls.Add(Me.txtPcSat)
      Me.Controls.Add(Me.txtdsAgenteNocivo)
      Me.Controls.Add(Me.cmdPrimeiroAgenteNocivo)
      Me.Controls.Add(Me.cmdProximoAgenteNocivo)
      Me.Controls.Add(Me.cmdAgenteNocivoAnterior)
      Me.Controls.Add(Me.cmdUltimoAgenteNocivo)
      Me.Controls.Add(Me.mskGrauExpocicao)
      Me.HelpContextID = 173000
      Me.KeyPreview = True
      Me.Location = New System.Drawing.Point(171, 192)
      Me.MaxButton = False
      Me.MDIChild = True
      Me.Name = "frmAgenteNocivo"
      Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
      Me.Text = "Agente Nocivo - Verba"
      CType(Me.mskcdVerbaInsalubridade, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.mskcdVerbaPericulosidade, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.msknrAnosAposentMulher, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.msknrAnosAposentHomem, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.txtpcInsalubridade, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.mskcdAgenteNocivo, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.txtpcPericulosidade, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.txtPcSat, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.txtdsAgenteNocivo, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.mskGrauExpocicao, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

   End Sub

#End Region

   Public WithEvents mskcdVerbaInsalubridade As SUControls.SUMask
   Public WithEvents mskcdVerbaPericulosidade As SUControls.SUMask
   Public WithEvents msknrAnosAposentMulher As SUControls.SUMask
   Public WithEvents msknrAnosAposentHomem As SUControls.SUMask
   Public WithEvents txtpcInsalubridade As SUControls.SUMask
   Public WithEvents mskcdAgenteNocivo As SUControls.SUMask
   Public WithEvents txtpcPericulosidade As SUControls.SUMask
   Public WithEvents txtPcSat As SUControls.SUMask
   Public WithEvents txtdsAgenteNocivo As SUControls.SUMask
   Public WithEvents cmdPrimeiroAgenteNocivo As SUControls.SUFocusButton
   Public WithEvents cmdProximoAgenteNocivo As SUControls.SUFocusButton
   Public WithEvents cmdAgenteNocivoAnterior As SUControls.SUFocusButton
   Public WithEvents cmdUltimoAgenteNocivo As SUControls.SUFocusButton
   Public WithEvents sbbButtonBar As SUControls.SUButtonBar
   Public WithEvents mskGrauExpocicao As SUControls.SUMask
End Class
