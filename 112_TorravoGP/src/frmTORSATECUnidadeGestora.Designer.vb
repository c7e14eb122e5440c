<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTORSATECUnidadeGestora
   Inherits frmBase

#Region " Windows Form Designer generated code "

   'Form overrides dispose to clean up the component list.
   <DebuggerNonUserCode()> _
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then
         If Not (components Is Nothing) Then
            components.Dispose()
         End If
      End If
      MyBase.Dispose(disposing)
   End Sub

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.  
   'Do not modify it using the code editor.
   Public WithEvents mskNrInscricao As SUControls.SUMask
   Public WithEvents mskTipoUG As SUControls.SUMask
   Public WithEvents mskcdTCM As SUControls.SUMask
   Public WithEvents cmdUltimo As SUControls.SUFocusButton
   Public WithEvents cmdPrimeiro As SUControls.SUFocusButton
   Public WithEvents cmdAnterior As SUControls.SUFocusButton
   Public WithEvents cmdProximo As SUControls.SUFocusButton
   Public WithEvents mskcdUG As SUControls.SUMask
   Public WithEvents txtDsUG As SUControls.SUMask
   Public WithEvents sbbButtonBar As SUControls.SUButtonBar
   Public WithEvents lbldsTipoUG As SUControls.SULabel
   Public WithEvents lblcdTCMOrgao As SUControls.SULabel
   <DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTORSATECUnidadeGestora))
      Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
      Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
      Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
      Me.mskNrInscricao = New SUControls.SUMask()
      Me.mskTipoUG = New SUControls.SUMask()
      Me.mskcdTCM = New SUControls.SUMask()
      Me.cmdUltimo = New SUControls.SUFocusButton()
      Me.cmdPrimeiro = New SUControls.SUFocusButton()
      Me.cmdAnterior = New SUControls.SUFocusButton()
      Me.cmdProximo = New SUControls.SUFocusButton()
      Me.mskcdUG = New SUControls.SUMask()
      Me.txtDsUG = New SUControls.SUMask()
      Me.sbbButtonBar = New SUControls.SUButtonBar()
      Me.lbldsTipoUG = New SUControls.SULabel()
      Me.lblcdTCMOrgao = New SUControls.SULabel()
      CType(Me.mskNrInscricao, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.mskTipoUG, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.mskcdTCM, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.txtDsUG, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'mskNrInscricao
      '
      Me.mskNrInscricao.Caption = "CNPJ Da U.G.:"
      Me.mskNrInscricao.ConsiderNullAsZero = False
      Me.mskNrInscricao.DataType = SUControls.SUMaskDataType.Numeric
      Me.mskNrInscricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.mskNrInscricao.KeyPreview = True
      Me.mskNrInscricao.Location = New System.Drawing.Point(60, 101)
      Me.mskNrInscricao.Mask = "00.000.000/0000-00"
      Me.mskNrInscricao.Name = "mskNrInscricao"
      Me.mskNrInscricao.Scrollbars = SUControls.SUMaskScrollbars.suNone
      Me.mskNrInscricao.Size = New System.Drawing.Size(221, 20)
      Me.mskNrInscricao.TabIndex = 2
      '
      'mskTipoUG
      '
      Me.mskTipoUG.Caption = "Tipo de U.G.:"
      Me.mskTipoUG.ConsiderNullAsZero = False
      Me.mskTipoUG.DataType = SUControls.SUMaskDataType.Numeric
      Me.mskTipoUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.mskTipoUG.HelpButton = True
      Me.mskTipoUG.KeyPreview = True
      Me.mskTipoUG.Location = New System.Drawing.Point(69, 127)
      Me.mskTipoUG.Mask = "##"
      Me.mskTipoUG.Name = "mskTipoUG"
      Me.mskTipoUG.Scrollbars = SUControls.SUMaskScrollbars.suNone
      Me.mskTipoUG.Size = New System.Drawing.Size(113, 20)
      Me.mskTipoUG.TabIndex = 3
      '
      'mskcdTCM
      '
      Me.mskcdTCM.Caption = "Código Órgão do TCM:"
      Me.mskcdTCM.ConsiderNullAsZero = False
      Me.mskcdTCM.DataType = SUControls.SUMaskDataType.Numeric
      Me.mskcdTCM.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.mskcdTCM.HelpButton = True
      Me.mskcdTCM.KeyPreview = True
      Me.mskcdTCM.Location = New System.Drawing.Point(20, 152)
      Me.mskcdTCM.Mask = "#######"
      Me.mskcdTCM.Name = "mskcdTCM"
      Me.mskcdTCM.Scrollbars = SUControls.SUMaskScrollbars.suNone
      Me.mskcdTCM.Size = New System.Drawing.Size(203, 20)
      Me.mskcdTCM.TabIndex = 4
      '
      'cmdUltimo
      '
      Me.cmdUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
      Me.cmdUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.cmdUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdUltimo.Image = CType(resources.GetObject("cmdUltimo.Image"), System.Drawing.Image)
      Me.cmdUltimo.Location = New System.Drawing.Point(251, 56)
      Me.cmdUltimo.Name = "cmdUltimo"
      Me.cmdUltimo.Picture = CType(resources.GetObject("cmdUltimo.Picture"), System.Drawing.Image)
      Me.cmdUltimo.Size = New System.Drawing.Size(17, 19)
      Me.cmdUltimo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
      Me.cmdUltimo.TabIndex = 5
      Me.cmdUltimo.TabStop = False
      Me.cmdUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
      Me.cmdUltimo.UseVisualStyleBackColor = False
      '
      'cmdPrimeiro
      '
      Me.cmdPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
      Me.cmdPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.cmdPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdPrimeiro.Image = CType(resources.GetObject("cmdPrimeiro.Image"), System.Drawing.Image)
      Me.cmdPrimeiro.Location = New System.Drawing.Point(203, 56)
      Me.cmdPrimeiro.Name = "cmdPrimeiro"
      Me.cmdPrimeiro.Picture = CType(resources.GetObject("cmdPrimeiro.Picture"), System.Drawing.Image)
      Me.cmdPrimeiro.Size = New System.Drawing.Size(17, 19)
      Me.cmdPrimeiro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
      Me.cmdPrimeiro.TabIndex = 6
      Me.cmdPrimeiro.TabStop = False
      Me.cmdPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
      Me.cmdPrimeiro.UseVisualStyleBackColor = False
      '
      'cmdAnterior
      '
      Me.cmdAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
      Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.cmdAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdAnterior.Image = CType(resources.GetObject("cmdAnterior.Image"), System.Drawing.Image)
      Me.cmdAnterior.Location = New System.Drawing.Point(219, 56)
      Me.cmdAnterior.Name = "cmdAnterior"
      Me.cmdAnterior.Picture = CType(resources.GetObject("cmdAnterior.Picture"), System.Drawing.Image)
      Me.cmdAnterior.Size = New System.Drawing.Size(17, 19)
      Me.cmdAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
      Me.cmdAnterior.TabIndex = 15
      Me.cmdAnterior.TabStop = False
      Me.cmdAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
      Me.cmdAnterior.UseVisualStyleBackColor = False
      '
      'cmdProximo
      '
      Me.cmdProximo.BackColor = System.Drawing.SystemColors.ButtonFace
      Me.cmdProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
      Me.cmdProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cmdProximo.Image = CType(resources.GetObject("cmdProximo.Image"), System.Drawing.Image)
      Me.cmdProximo.Location = New System.Drawing.Point(235, 56)
      Me.cmdProximo.Name = "cmdProximo"
      Me.cmdProximo.Picture = CType(resources.GetObject("cmdProximo.Picture"), System.Drawing.Image)
      Me.cmdProximo.Size = New System.Drawing.Size(17, 19)
      Me.cmdProximo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
      Me.cmdProximo.TabIndex = 14
      Me.cmdProximo.TabStop = False
      Me.cmdProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
      Me.cmdProximo.UseVisualStyleBackColor = False
      '
      'mskcdUG
      '
      Me.mskcdUG.Caption = "Código U.G.:"
      Me.mskcdUG.ConsiderNullAsZero = False
      Me.mskcdUG.DataType = SUControls.SUMaskDataType.Numeric
      Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.mskcdUG.HelpButton = True
      Me.mskcdUG.HelpContextID = 315010
      Me.mskcdUG.KeyPreview = True
      Me.mskcdUG.Location = New System.Drawing.Point(68, 56)
      Me.mskcdUG.Mask = "#####"
      Me.mskcdUG.Name = "mskcdUG"
      Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.suNone
      Me.mskcdUG.Size = New System.Drawing.Size(136, 20)
      Me.mskcdUG.TabIndex = 0
      '
      'txtDsUG
      '
      Me.txtDsUG.Caption = "Descrição:"
      Me.txtDsUG.ConsiderNullAsZero = False
      Me.txtDsUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.txtDsUG.HelpContextID = 313020
      Me.txtDsUG.KeyPreview = True
      Me.txtDsUG.Location = New System.Drawing.Point(80, 79)
      Me.txtDsUG.MaxLength = 70
      Me.txtDsUG.Name = "txtDsUG"
      Me.txtDsUG.Size = New System.Drawing.Size(413, 20)
      Me.txtDsUG.TabIndex = 1
      '
      'sbbButtonBar
      '
      Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
      Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
      SUButtonBarButton1.AccessKey = "G"
      SUButtonBarButton1.Default = True
      SUButtonBarButton1.Text = "Grava"
      SUButtonBarButton2.AccessKey = "E"
      SUButtonBarButton2.CausesValidation = False
      SUButtonBarButton2.Default = True
      SUButtonBarButton2.Text = "Exclui"
      SUButtonBarButton3.AccessKey = "L"
      SUButtonBarButton3.CausesValidation = False
      SUButtonBarButton3.Default = True
      SUButtonBarButton3.Text = "Limpa"
      Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
      Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
      Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
      Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
      Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.sbbButtonBar.KeyPreview = True
      Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
      Me.sbbButtonBar.Name = "sbbButtonBar"
      Me.sbbButtonBar.Size = New System.Drawing.Size(514, 39)
      Me.sbbButtonBar.TabIndex = 7
      '
      'lbldsTipoUG
      '
      Me.lbldsTipoUG.BackColor = System.Drawing.SystemColors.Control
      Me.lbldsTipoUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lbldsTipoUG.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lbldsTipoUG.Location = New System.Drawing.Point(184, 131)
      Me.lbldsTipoUG.Name = "lbldsTipoUG"
      Me.lbldsTipoUG.Size = New System.Drawing.Size(265, 13)
      Me.lbldsTipoUG.TabIndex = 9
      '
      'lblcdTCMOrgao
      '
      Me.lblcdTCMOrgao.BackColor = System.Drawing.SystemColors.Control
      Me.lblcdTCMOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblcdTCMOrgao.ForeColor = System.Drawing.SystemColors.ControlText
      Me.lblcdTCMOrgao.Location = New System.Drawing.Point(227, 157)
      Me.lblcdTCMOrgao.Name = "lblcdTCMOrgao"
      Me.lblcdTCMOrgao.Size = New System.Drawing.Size(265, 13)
      Me.lblcdTCMOrgao.TabIndex = 13
      '
      'frmTORSATECUnidadeGestora
      '
      Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
      Me.CancelButton = Me.sbbButtonBar
      Me.ClientSize = New System.Drawing.Size(514, 193)
      Me.Controls.Add(Me.sbbButtonBar)
      Me.Controls.Add(Me.mskNrInscricao)
      Me.Controls.Add(Me.mskTipoUG)
      Me.Controls.Add(Me.mskcdTCM)
      Me.Controls.Add(Me.cmdUltimo)
      Me.Controls.Add(Me.cmdPrimeiro)
      Me.Controls.Add(Me.cmdAnterior)
      Me.Controls.Add(Me.cmdProximo)
      Me.Controls.Add(Me.mskcdUG)
      Me.Controls.Add(Me.txtDsUG)
      Me.Controls.Add(Me.lbldsTipoUG)
      Me.Controls.Add(Me.lblcdTCMOrgao)
      Me.HelpContextID = 315000
      Me.KeyPreview = True
      Me.Location = New System.Drawing.Point(214, 175)
      Me.MaxButton = False
      Me.MDIChild = True
      Me.Name = "frmTORSATECUnidadeGestora"
      Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
      Me.Text = "Cadastro de Unidade Gestora"
      CType(Me.mskNrInscricao, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.mskTipoUG, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.mskcdTCM, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.txtDsUG, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

   End Sub

#End Region

End Class
