Imports VBLibrary
Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConcursoLocalPublicacao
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
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    ObjectIsInitializing = True
    InitializeComponent()
    ObjectIsInitializing = False
  End Sub

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConcursoLocalPublicacao))
    Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.mskCodigo = New SUControls.SUMask()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.txtDescricao = New SUControls.SUMask()
    CType(Me.mskCodigo,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
    Me.sbbButtonBar.SuspendLayout
    CType(Me.txtDescricao,System.ComponentModel.ISupportInitialize).BeginInit
    Me.SuspendLayout
    '
    'mskCodigo
    '
    Me.mskCodigo.Alignment = SUControls.SUMaskAlignment.suAlignmentLeft
    Me.mskCodigo.Caption = "Código:"
    Me.mskCodigo.ConsiderNullAsZero = false
    Me.mskCodigo.DataType = SUControls.SUMaskDataType.suCodigoType
    Me.mskCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.mskCodigo.HelpButton = true
    Me.mskCodigo.Location = New System.Drawing.Point(39, 59)
    Me.mskCodigo.Mask = "####"
    Me.mskCodigo.Name = "mskCodigo"
    Me.mskCodigo.Scrollbars = SUControls.SUMaskScrollbars.suScrollbarsNone
    Me.mskCodigo.Size = New System.Drawing.Size(99, 19)
    Me.mskCodigo.TabIndex = 0
    Me.mskCodigo.Text = ""
    '
    'sbbButtonBar
    '
    Me.CancelButton = Me.sbbButtonBar
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
    Me.sbbButtonBar.CausesValidation = false
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(544, 39)
    Me.sbbButtonBar.TabIndex = 1
    '
    'SUButtonBarButton1
    '
    SUButtonBarButton1.AccessKey = "G"
    SUButtonBarButton1.CausesValidation = true
    SUButtonBarButton1.[Default] = true
    SUButtonBarButton1.Enabled = false
    SUButtonBarButton1.Name = "sbbButtonBar_B01"
    SUButtonBarButton1.SeparatorAfter = false
    SUButtonBarButton1.Tag = ""
    SUButtonBarButton1.Text = "Grava"
    SUButtonBarButton1.Visible = true
    '
    'SUButtonBarButton2
    '
    SUButtonBarButton2.AccessKey = "E"
    SUButtonBarButton2.CausesValidation = false
    SUButtonBarButton2.[Default] = true
    SUButtonBarButton2.Enabled = false
    SUButtonBarButton2.Name = "sbbButtonBar_B02"
    SUButtonBarButton2.SeparatorAfter = false
    SUButtonBarButton2.Tag = ""
    SUButtonBarButton2.Text = "Exclui"
    SUButtonBarButton2.Visible = true
    '
    'SUButtonBarButton3
    '
    SUButtonBarButton3.AccessKey = "I"
    SUButtonBarButton3.CausesValidation = true
    SUButtonBarButton3.[Default] = true
    SUButtonBarButton3.Enabled = true
    SUButtonBarButton3.Name = "sbbButtonBar_B03"
    SUButtonBarButton3.SeparatorAfter = false
    SUButtonBarButton3.Tag = ""
    SUButtonBarButton3.Text = "Imprime"
    SUButtonBarButton3.Visible = true
    '
    'SUButtonBarButton4
    '
    SUButtonBarButton4.AccessKey = "L"
    SUButtonBarButton4.CausesValidation = false
    SUButtonBarButton4.[Default] = true
    SUButtonBarButton4.Enabled = true
    SUButtonBarButton4.Name = "sbbButtonBar_B04"
    SUButtonBarButton4.SeparatorAfter = false
    SUButtonBarButton4.Tag = ""
    SUButtonBarButton4.Text = "Limpa"
    SUButtonBarButton4.Visible = true
    '
    'txtDescricao
    '
    Me.txtDescricao.Caption = "Descrição:"
    Me.txtDescricao.ConsiderNullAsZero = false
    Me.txtDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.txtDescricao.Location = New System.Drawing.Point(23, 90)
    Me.txtDescricao.MaxLength = 80
    Me.txtDescricao.MultiLine = true
    Me.txtDescricao.Name = "txtDescricao"
    Me.txtDescricao.Size = New System.Drawing.Size(503, 49)
    Me.txtDescricao.TabIndex = 2
    Me.txtDescricao.Text = ""
    '
    'frmConcursoLocalPublicacao
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.ClientSize = New System.Drawing.Size(544, 151)
    Me.HelpContextID = 387000
    Me.KeyPreview = true
    Me.Location = New System.Drawing.Point(242, 327)
    Me.MDIChild = true
    Me.MaxButton = false
    Me.Name = "frmConcursoLocalPublicacao"
    Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
    Me.Text = "Local de Publicação"
    Me.Controls.Add(Me.mskCodigo)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.txtDescricao)
    Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
    CType(Me.mskCodigo,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
    Me.sbbButtonBar.ResumeLayout(false)
    CType(Me.txtDescricao,System.ComponentModel.ISupportInitialize).EndInit
    Me.ResumeLayout(false)
    Me.PerformLayout

End Sub
  Public WithEvents mskCodigo As SUControls.SUMask
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents txtDescricao As SUControls.SUMask
End Class
