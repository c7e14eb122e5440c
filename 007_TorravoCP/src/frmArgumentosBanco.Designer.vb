<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArgumentosBanco
  Inherits SUControls.SUForm

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    MyBase.New()
    'This call is required by the Windows Form Designer.
    InitializeComponents()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    MyBase.ObjectIsInitializing = True
    InitializeComponent()
    MyBase.ObjectIsInitializing = False
  End Sub

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim sbbButtonBar_Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskCdBanco = New SUControls.SUMask()
        Me.mskCdFonteRecurso = New SUControls.SUMask()
        Me.mskCdNivelContabil = New SUControls.SUMask()
        Me.mskCodigoAplicacao = New SUControls.SUMask()
        Me.lblDsCodigoAplicacao = New SUControls.SULabel()
        Me.Line1 = New SUControls.SULine()
        Me.Line2 = New SUControls.SULine()
        Me.mskCdAgencia = New SUControls.SUMask()
        Me.mskcdContaCorrente = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdNivelContabil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodigoAplicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Line1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Line2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdContaCorrente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbButtonBar_Button1.AccessKey = "C"
        sbbButtonBar_Button1.Default = True
        sbbButtonBar_Button1.Text = "Consulta"
        sbbButtonBar_Button2.AccessKey = "L"
        sbbButtonBar_Button2.CausesValidation = False
        sbbButtonBar_Button2.Default = True
        sbbButtonBar_Button2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button1)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(803, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'mskCdBanco
        '
        Me.mskCdBanco.Alignment = SUControls.SUMaskAlignment.alLeftJustify
        Me.mskCdBanco.Caption = "Banco:"
        Me.mskCdBanco.ConsiderNullAsZero = False
        Me.mskCdBanco.ConsiderNumberAsString = True
        Me.mskCdBanco.DataType = SUControls.SUMaskDataType.stNumber
        Me.mskCdBanco.DescriptionLength = 40
        Me.mskCdBanco.DisableCaptionDescription = False
        Me.mskCdBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdBanco.HelpButton = True
        Me.mskCdBanco.KeyPreview = True
        Me.mskCdBanco.Location = New System.Drawing.Point(117, 41)
        Me.mskCdBanco.Mask = "####"
        Me.mskCdBanco.Name = "mskCdBanco"
        Me.mskCdBanco.Scrollbars = SUControls.SUMaskScrollbars.slNone
        Me.mskCdBanco.Size = New System.Drawing.Size(548, 20)
        Me.mskCdBanco.TabIndex = 0
        '
        'mskCdFonteRecurso
        '
        Me.mskCdFonteRecurso.Alignment = SUControls.SUMaskAlignment.alLeftJustify
        Me.mskCdFonteRecurso.Caption = "Fonte de Recursos:"
        Me.mskCdFonteRecurso.ConsiderNullAsZero = False
        Me.mskCdFonteRecurso.ConsiderNumberAsString = True
        Me.mskCdFonteRecurso.DataType = SUControls.SUMaskDataType.stNumber
        Me.mskCdFonteRecurso.DescriptionLength = 40
        Me.mskCdFonteRecurso.DisableCaptionDescription = False
        Me.mskCdFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFonteRecurso.HelpButton = True
        Me.mskCdFonteRecurso.KeyPreview = True
        Me.mskCdFonteRecurso.Location = New System.Drawing.Point(57, 110)
        Me.mskCdFonteRecurso.Mask = "0"
        Me.mskCdFonteRecurso.Name = "mskCdFonteRecurso"
        Me.mskCdFonteRecurso.Scrollbars = SUControls.SUMaskScrollbars.slNone
        Me.mskCdFonteRecurso.Size = New System.Drawing.Size(633, 20)
        Me.mskCdFonteRecurso.TabIndex = 3
        '
        'mskCdNivelContabil
        '
        Me.mskCdNivelContabil.Caption = "Nível Contábil:"
        Me.mskCdNivelContabil.ConsiderNullAsZero = False
        Me.mskCdNivelContabil.ConsiderNumberAsString = True
        Me.mskCdNivelContabil.DescriptionLength = 40
        Me.mskCdNivelContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdNivelContabil.HelpButton = True
        Me.mskCdNivelContabil.KeyPreview = True
        Me.mskCdNivelContabil.Location = New System.Drawing.Point(81, 155)
        Me.mskCdNivelContabil.MaxLength = 32767
        Me.mskCdNivelContabil.Name = "mskCdNivelContabil"
        Me.mskCdNivelContabil.Scrollbars = SUControls.SUMaskScrollbars.slNone
        Me.mskCdNivelContabil.Size = New System.Drawing.Size(709, 20)
        Me.mskCdNivelContabil.TabIndex = 5
        '
        'mskCodigoAplicacao
        '
        Me.mskCodigoAplicacao.Alignment = SUControls.SUMaskAlignment.alLeftJustify
        Me.mskCodigoAplicacao.Caption = "Código de Aplicação:"
        Me.mskCodigoAplicacao.ConsiderNullAsZero = False
        Me.mskCodigoAplicacao.DescriptionLength = 40
        Me.mskCodigoAplicacao.DisableCaptionDescription = False
        Me.mskCodigoAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoAplicacao.HelpButton = True
        Me.mskCodigoAplicacao.KeyPreview = True
        Me.mskCodigoAplicacao.Location = New System.Drawing.Point(49, 132)
        Me.mskCodigoAplicacao.MaxLength = 32767
        Me.mskCodigoAplicacao.Name = "mskCodigoAplicacao"
        Me.mskCodigoAplicacao.Scrollbars = SUControls.SUMaskScrollbars.slNone
        Me.mskCodigoAplicacao.Size = New System.Drawing.Size(642, 20)
        Me.mskCodigoAplicacao.TabIndex = 4
        Me.mskCodigoAplicacao.Visible = False
        '
        'lblDsCodigoAplicacao
        '
        Me.lblDsCodigoAplicacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsCodigoAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsCodigoAplicacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsCodigoAplicacao.Location = New System.Drawing.Point(236, 135)
        Me.lblDsCodigoAplicacao.Name = "lblDsCodigoAplicacao"
        Me.lblDsCodigoAplicacao.Size = New System.Drawing.Size(417, 13)
        Me.lblDsCodigoAplicacao.TabIndex = 9
        Me.lblDsCodigoAplicacao.Visible = False
        '
        'Line1
        '
        Me.Line1.Container = Me
        Me.Line1.Name = "Line1"
        Me.Line1.Name6 = "Line1"
        Me.Line1.ParentForm = Me
        Me.Line1.X1 = 3960.0!
        Me.Line1.X2 = 4080.0!
        Me.Line1.Y1 = 1470.0!
        Me.Line1.Y2 = 1470.0!
        '
        'Line2
        '
        Me.Line2.Container = Me
        Me.Line2.Name = "Line2"
        Me.Line2.Name6 = "Line2"
        Me.Line2.ParentForm = Me
        Me.Line2.X1 = 2985.0!
        Me.Line2.X2 = 3105.0!
        Me.Line2.Y1 = 1095.0!
        Me.Line2.Y2 = 1095.0!
        '
        'mskCdAgencia
        '
        Me.mskCdAgencia.Alignment = SUControls.SUMaskAlignment.alLeftJustify
        Me.mskCdAgencia.Caption = "Agência:"
        Me.mskCdAgencia.ConsiderNullAsZero = False
        Me.mskCdAgencia.ConsiderNumberAsString = True
        Me.mskCdAgencia.DataType = SUControls.SUMaskDataType.stNumber
        Me.mskCdAgencia.DescriptionLength = 25
        Me.mskCdAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdAgencia.HelpButton = True
        Me.mskCdAgencia.HelpContextID = 10
        Me.mskCdAgencia.KeyPreview = True
        Me.mskCdAgencia.Location = New System.Drawing.Point(109, 64)
        Me.mskCdAgencia.Mask = "####"
        Me.mskCdAgencia.Name = "mskCdAgencia"
        Me.mskCdAgencia.Size = New System.Drawing.Size(391, 20)
        Me.mskCdAgencia.TabIndex = 1
        '
        'mskcdContaCorrente
        '
        Me.mskcdContaCorrente.Alignment = SUControls.SUMaskAlignment.alLeftJustify
        Me.mskcdContaCorrente.Caption = "Conta Bancária:"
        Me.mskcdContaCorrente.ConsiderNullAsZero = False
        Me.mskcdContaCorrente.ConsiderNumberAsString = True
        Me.mskcdContaCorrente.DataType = SUControls.SUMaskDataType.stNumber
        Me.mskcdContaCorrente.DescriptionLength = 25
        Me.mskcdContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdContaCorrente.HelpButton = True
        Me.mskcdContaCorrente.HelpContextID = 10
        Me.mskcdContaCorrente.KeyPreview = True
        Me.mskcdContaCorrente.Location = New System.Drawing.Point(77, 87)
        Me.mskcdContaCorrente.Mask = "############"
        Me.mskcdContaCorrente.Name = "mskcdContaCorrente"
        Me.mskcdContaCorrente.Size = New System.Drawing.Size(476, 20)
        Me.mskcdContaCorrente.TabIndex = 2
        '
        'frmArgumentosBanco
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(803, 183)
        Me.Controls.Add(Me.mskcdContaCorrente)
        Me.Controls.Add(Me.mskCdAgencia)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskCdBanco)
        Me.Controls.Add(Me.mskCdFonteRecurso)
        Me.Controls.Add(Me.mskCdNivelContabil)
        Me.Controls.Add(Me.mskCodigoAplicacao)
        Me.Controls.Add(Me.lblDsCodigoAplicacao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(223, 408)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmArgumentosBanco"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Argumentos de Pesquisa para Dados Bancários"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdBanco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdNivelContabil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodigoAplicacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Line1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Line2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdContaCorrente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
  Public WithEvents sbbButtonBar As SUControls.SUButtonBar
  Public WithEvents mskCdBanco As SUControls.SUMask
  Public WithEvents mskCdFonteRecurso As SUControls.SUMask
  Public WithEvents mskCdNivelContabil As SUControls.SUMask
  Public WithEvents mskCodigoAplicacao As SUControls.SUMask
  Public WithEvents lblDsCodigoAplicacao As SUControls.SULabel
  Public WithEvents Line1 As SUControls.SULine
  Public WithEvents Line2 As SUControls.SULine
    Public WithEvents mskCdAgencia As SUControls.SUMask
    Public WithEvents mskcdContaCorrente As SUControls.SUMask
End Class
