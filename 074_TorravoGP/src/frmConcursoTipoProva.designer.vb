Imports VBLibrary
Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConcursoTipoProva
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
    Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.mskCodigo = New SUControls.SUMask()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.txtDescricao = New SUControls.SUMask()
    CType(Me.mskCodigo,System.ComponentModel.ISupportInitialize).BeginInit
    CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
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
    Me.mskCodigo.KeyPreview=true
    Me.mskCodigo.Location = New System.Drawing.Point(39, 59)
    Me.mskCodigo.Mask = "####"
    Me.mskCodigo.Name = "mskCodigo"
    Me.mskCodigo.Scrollbars = SUControls.SUMaskScrollbars.suScrollbarsNone
    Me.mskCodigo.Size = New System.Drawing.Size(99, 20)
    Me.mskCodigo.TabIndex = 0
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SUButtonBarButton1.AccessKey = "G"
    SUButtonBarButton1.[Default] = true
    SUButtonBarButton1.Enabled = false
    SUButtonBarButton1.Text = "Grava"
    SUButtonBarButton2.AccessKey = "E"
    SUButtonBarButton2.CausesValidation = false
    SUButtonBarButton2.[Default] = true
    SUButtonBarButton2.Enabled = false
    SUButtonBarButton2.Text = "Exclui"
    SUButtonBarButton3.AccessKey = "I"
    SUButtonBarButton3.[Default] = true
    SUButtonBarButton3.Text = "Imprime"
    SUButtonBarButton4.AccessKey = "L"
    SUButtonBarButton4.CausesValidation = false
    SUButtonBarButton4.[Default] = true
    SUButtonBarButton4.Text = "Limpa"
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
    Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
    Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.sbbButtonBar.KeyPreview=true
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(489, 39)
    Me.sbbButtonBar.TabIndex = 1
    '
    'txtDescricao
    '
    Me.txtDescricao.Caption = "Descrição:"
    Me.txtDescricao.ConsiderNullAsZero = false
    Me.txtDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
    Me.txtDescricao.KeyPreview=true
    Me.txtDescricao.Location = New System.Drawing.Point(24, 90)
    Me.txtDescricao.MaxLength = 50
    Me.txtDescricao.Name = "txtDescricao"
    Me.txtDescricao.Size = New System.Drawing.Size(450, 20)
    Me.txtDescricao.TabIndex = 2
    '
    'frmConcursoTipoProva
    '
    Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(489, 131)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.mskCodigo)
    Me.Controls.Add(Me.txtDescricao)
    Me.HelpContextID = 388000
    Me.KeyPreview = true
    Me.Location = New System.Drawing.Point(370, 412)
    Me.MaxButton = false
    Me.MDIChild = true
    Me.Name = "frmConcursoTipoProva"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Tipo de Prova"
    CType(Me.mskCodigo,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
    CType(Me.txtDescricao,System.ComponentModel.ISupportInitialize).EndInit
    Me.ResumeLayout(false)

End Sub
  Public WithEvents mskCodigo As SUControls.SUMask
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents txtDescricao As SUControls.SUMask
End Class
