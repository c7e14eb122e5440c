<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelacaoAniversariantes
   Inherits GP.frmBase
   Implements SULibrary.ISUFormControlado(Of clrRelacaoAniversariantes)

   Public WithEvents chkImprimirTodasMatriculas As SUControls.SUCheckBox
   Public WithEvents chkAniversario As SUControls.SUCheckBox
   Public WithEvents mskDtRef As SUControls.SUMask
   Public WithEvents chkListarDependentes As SUControls.SUCheckBox
   Public WithEvents sbbButtonBar As SUControls.SUButtonBar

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
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelacaoAniversariantes))
      Dim sbbButtonBar_B01 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
      Dim sbbButtonBar_B02 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
      Dim sbbButtonBar_B03 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
      Me.chkImprimirTodasMatriculas = New SUControls.SUCheckBox()
      Me.chkAniversario = New SUControls.SUCheckBox()
      Me.mskDtRef = New SUControls.SUMask()
      Me.chkListarDependentes = New SUControls.SUCheckBox()
      Me.sbbButtonBar = New SUControls.SUButtonBar()
      CType(Me.mskDtRef, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.sbbButtonBar.SuspendLayout()
      Me.SuspendLayout()
      '
      'chkImprimirTodasMatriculas
      '
      Me.chkImprimirTodasMatriculas.BackColor = System.Drawing.SystemColors.Control
      Me.chkImprimirTodasMatriculas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.chkImprimirTodasMatriculas.ForeColor = System.Drawing.SystemColors.ControlText
      Me.chkImprimirTodasMatriculas.Location = New System.Drawing.Point(32, 72)
      Me.chkImprimirTodasMatriculas.Name = "chkImprimirTodasMatriculas"
      Me.chkImprimirTodasMatriculas.Size = New System.Drawing.Size(247, 21)
      Me.chkImprimirTodasMatriculas.TabIndex = 1
      Me.chkImprimirTodasMatriculas.Text = "Imprimir &Todas as Matrículas do Funcionário"
      Me.chkImprimirTodasMatriculas.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
      '
      'chkAniversario
      '
      Me.chkAniversario.BackColor = System.Drawing.SystemColors.Control
      Me.chkAniversario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.chkAniversario.ForeColor = System.Drawing.SystemColors.ControlText
      Me.chkAniversario.Location = New System.Drawing.Point(32, 112)
      Me.chkAniversario.Name = "chkAniversario"
      Me.chkAniversario.Size = New System.Drawing.Size(229, 19)
      Me.chkAniversario.TabIndex = 4
      Me.chkAniversario.Text = "&Classificar por Data de Aniversário"
      '
      'mskDtRef
      '
      Me.mskDtRef.Caption = "Mês:"
      Me.mskDtRef.ConsiderNullAsZero = False
      Me.mskDtRef.DataType = SUControls.SUMaskDataType.smdtData
      Me.mskDtRef.Enabled = False
      Me.mskDtRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.mskDtRef.Location = New System.Drawing.Point(32, 48)
      Me.mskDtRef.Mask = "MM/YYYY"
      Me.mskDtRef.Name = "mskDtRef"
      Me.mskDtRef.Scrollbars = SUControls.SUMaskScrollbars.smsbScrollbarX
      Me.mskDtRef.Size = New System.Drawing.Size(93, 19)
      Me.mskDtRef.TabIndex = 0
      Me.mskDtRef.Text = ""
      '
      'chkListarDependentes
      '
      Me.chkListarDependentes.BackColor = System.Drawing.SystemColors.Control
      Me.chkListarDependentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.chkListarDependentes.ForeColor = System.Drawing.SystemColors.ControlText
      Me.chkListarDependentes.Location = New System.Drawing.Point(32, 92)
      Me.chkListarDependentes.Name = "chkListarDependentes"
      Me.chkListarDependentes.Size = New System.Drawing.Size(195, 21)
      Me.chkListarDependentes.TabIndex = 2
      Me.chkListarDependentes.Text = "Listar &dependentes"
      '
      'sbbButtonBar
      '
      Me.CancelButton = Me.sbbButtonBar
      Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
      Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B01)
      Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B02)
      Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B03)
      Me.sbbButtonBar.CausesValidation = False
      Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
      Me.sbbButtonBar.Name = "sbbButtonBar"
      Me.sbbButtonBar.Size = New System.Drawing.Size(408, 39)
      Me.sbbButtonBar.TabIndex = 3
      '
      'sbbButtonBar_B01
      '
      sbbButtonBar_B01.AccessKey = "I"
      sbbButtonBar_B01.CausesValidation = True
      sbbButtonBar_B01.Default = True
      sbbButtonBar_B01.Enabled = True
      sbbButtonBar_B01.Name = "sbbButtonBar_B01"
      sbbButtonBar_B01.SeparatorAfter = False
      sbbButtonBar_B01.Tag = ""
      sbbButtonBar_B01.Text = "Imprime"
      sbbButtonBar_B01.Visible = True
      '
      'sbbButtonBar_B02
      '
      sbbButtonBar_B02.AccessKey = "S"
      sbbButtonBar_B02.CausesValidation = True
      sbbButtonBar_B02.Default = False
      sbbButtonBar_B02.Enabled = True
      sbbButtonBar_B02.Name = "sbbButtonBar_B02"
      sbbButtonBar_B02.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
      sbbButtonBar_B02.SeparatorAfter = False
      sbbButtonBar_B02.Tag = ""
      sbbButtonBar_B02.Text = "Seleciona"
      sbbButtonBar_B02.Visible = True
      '
      'sbbButtonBar_B03
      '
      sbbButtonBar_B03.AccessKey = "L"
      sbbButtonBar_B03.CausesValidation = False
      sbbButtonBar_B03.Default = True
      sbbButtonBar_B03.Enabled = True
      sbbButtonBar_B03.Name = "sbbButtonBar_B03"
      sbbButtonBar_B03.SeparatorAfter = False
      sbbButtonBar_B03.Tag = ""
      sbbButtonBar_B03.Text = "Limpa"
      sbbButtonBar_B03.Visible = True
      '
      'frmRelacaoAniversariantes
      '
      Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
      Me.ClientSize = New System.Drawing.Size(408, 136)
      Me.HelpContextID = 99020
      Me.KeyPreview = True
      Me.Location = New System.Drawing.Point(436, 469)
      Me.MDIChild = True
      Me.MaxButton = False
      Me.Name = "frmRelacaoAniversariantes"
      Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
      Me.Text = "Relação de Aniversariantes"
      Me.Controls.Add(Me.chkImprimirTodasMatriculas)
      Me.Controls.Add(Me.chkAniversario)
      Me.Controls.Add(Me.mskDtRef)
      Me.Controls.Add(Me.chkListarDependentes)
      Me.Controls.Add(Me.sbbButtonBar)
      Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
      CType(Me.mskDtRef, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
      Me.sbbButtonBar.ResumeLayout(False)
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub
End Class
