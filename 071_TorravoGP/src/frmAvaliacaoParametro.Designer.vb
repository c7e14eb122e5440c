Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAvaliacaoParametro
  Inherits Torravo.GP.frmBase

#Region "Código gerado pelo Windows Form Designer"

  'UserControl substitui o método Dispose para limpar a lista de componentes.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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

  'Exigido pelo Windows Form Designer.
  Private components As System.ComponentModel.IContainer

  'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer.
  'Pode ser modificado usando o Windows Form Designer.
  'Não o modifique usando o editor de códigos.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAvaliacaoParametro))
    Dim SbbButtonBar_B01 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SbbButtonBar_B02 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Dim SbbButtonBar_B03 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
    Me.sbbButtonBar = New SUControls.SUButtonBar()
    Me.mskAviso1 = New SUControls.SUMask()
    Me.mskAviso2 = New SUControls.SUMask()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.sbbButtonBar.SuspendLayout()
    CType(Me.mskAviso1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskAviso2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'sbbButtonBar
    '
    Me.CancelButton = Me.sbbButtonBar
    Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.Buttons.Add(SbbButtonBar_B01)
    Me.sbbButtonBar.Buttons.Add(SbbButtonBar_B02)
    Me.sbbButtonBar.Buttons.Add(SbbButtonBar_B03)
    Me.sbbButtonBar.CausesValidation = False
    Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
    Me.sbbButtonBar.Name = "sbbButtonBar"
    Me.sbbButtonBar.Size = New System.Drawing.Size(461, 39)
    Me.sbbButtonBar.TabIndex = 0
    '
    'SbbButtonBar_B01
    '
    SbbButtonBar_B01.AccessKey = "G"
    SbbButtonBar_B01.CausesValidation = True
    SbbButtonBar_B01.Default = True
    SbbButtonBar_B01.Enabled = False
    SbbButtonBar_B01.Name = "sbbButtonBar_B01"
    SbbButtonBar_B01.SeparatorAfter = False
    SbbButtonBar_B01.Tag = ""
    SbbButtonBar_B01.Text = "Grava"
    SbbButtonBar_B01.Visible = True
    '
    'SbbButtonBar_B02
    '
    SbbButtonBar_B02.AccessKey = "E"
    SbbButtonBar_B02.CausesValidation = True
    SbbButtonBar_B02.Default = True
    SbbButtonBar_B02.Enabled = False
    SbbButtonBar_B02.Name = "sbbButtonBar_B02"
    SbbButtonBar_B02.SeparatorAfter = False
    SbbButtonBar_B02.Tag = ""
    SbbButtonBar_B02.Text = "Exclui"
    SbbButtonBar_B02.Visible = True
    '
    'SbbButtonBar_B03
    '
    SbbButtonBar_B03.AccessKey = "L"
    SbbButtonBar_B03.CausesValidation = False
    SbbButtonBar_B03.Default = True
    SbbButtonBar_B03.Enabled = True
    SbbButtonBar_B03.Name = "sbbButtonBar_B03"
    SbbButtonBar_B03.SeparatorAfter = False
    SbbButtonBar_B03.Tag = ""
    SbbButtonBar_B03.Text = "Limpa"
    SbbButtonBar_B03.Visible = True
    '
    'mskAviso1
    '
    Me.mskAviso1.Caption = "Documento 1º Aviso:"
    Me.mskAviso1.ConsiderNullAsZero = False
    Me.mskAviso1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskAviso1.HelpButton = True
    Me.mskAviso1.Location = New System.Drawing.Point(17, 44)
    Me.mskAviso1.Locked6 = True
    Me.mskAviso1.Name = "mskAviso1"
    Me.mskAviso1.Scrollbars = SUControls.SUMaskScrollbars.sbNone
    Me.mskAviso1.Size = New System.Drawing.Size(426, 20)
    Me.mskAviso1.TabIndex = 1
    Me.mskAviso1.Text = ""
    '
    'mskAviso2
    '
    Me.mskAviso2.Caption = "Documento 2º Aviso:"
    Me.mskAviso2.ConsiderNullAsZero = False
    Me.mskAviso2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskAviso2.HelpButton = True
    Me.mskAviso2.Location = New System.Drawing.Point(17, 68)
    Me.mskAviso2.Locked6 = True
    Me.mskAviso2.Name = "mskAviso2"
    Me.mskAviso2.Scrollbars = SUControls.SUMaskScrollbars.sbNone
    Me.mskAviso2.Size = New System.Drawing.Size(426, 20)
    Me.mskAviso2.TabIndex = 2
    Me.mskAviso2.Text = ""
    '
    'frmAvaliacaoParametro
    '
    Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.ClientSize = New System.Drawing.Size(461, 102)
    Me.HelpContextID = 424000
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(277, 457)
    Me.MDIChild = True
    Me.MaxButton = False
    Me.Name = "frmAvaliacaoParametro"
    Me.StartUpPosition = VBRUN.StartUpPositionConstants.vbStartUpManual
    Me.Text = "Parametrização"
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.mskAviso1)
    Me.Controls.Add(Me.mskAviso2)
    Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.sbbButtonBar.ResumeLayout(False)
    CType(Me.mskAviso1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskAviso2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents mskAviso1 As SUControls.SUMask
  Public WithEvents mskAviso2 As SUControls.SUMask
#End Region

End Class
