<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLDONotasExplicativas
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraNotasExplicativas = New SUControls.SUFrame()
        Me.mskNotaExplicativa = New SUControls.SUTextBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDtReferencia = New SUControls.SUMask()
        Me.mskNrVersao = New SUControls.SUMask()
        Me.mskNrRelatorio = New SUControls.SUMask()
        Me.mskSqApuracao = New SUControls.SUMask()
        Me.mskPeriodo = New SUControls.SUMask()
        Me.fraNotasExplicativas.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNrRelatorio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqApuracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraNotasExplicativas
        '
        Me.fraNotasExplicativas.BackColor = System.Drawing.SystemColors.Control
        Me.fraNotasExplicativas.Controls.Add(Me.mskNotaExplicativa)
        Me.fraNotasExplicativas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraNotasExplicativas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNotasExplicativas.Location = New System.Drawing.Point(4, 66)
        Me.fraNotasExplicativas.Name = "fraNotasExplicativas"
        Me.fraNotasExplicativas.Size = New System.Drawing.Size(609, 257)
        Me.fraNotasExplicativas.TabIndex = 3
        Me.fraNotasExplicativas.TabStop = False
        Me.fraNotasExplicativas.Text = "Nota Explicativa"
        '
        'mskNotaExplicativa
        '
        Me.mskNotaExplicativa.Appearance = VBLibrary.VB6AppearanceConstants.vb6Flat
        Me.mskNotaExplicativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNotaExplicativa.Location = New System.Drawing.Point(8, 16)
        Me.mskNotaExplicativa.MaxLength = 4000
        Me.mskNotaExplicativa.Multiline = True
        Me.mskNotaExplicativa.Name = "mskNotaExplicativa"
        Me.mskNotaExplicativa.ScrollBars = VBLibrary.VBRUN.ScrollBarConstants.vbVertical
        Me.mskNotaExplicativa.Size = New System.Drawing.Size(593, 233)
        Me.mskNotaExplicativa.TabIndex = 4
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(616, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'mskDtReferencia
        '
        Me.mskDtReferencia.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskDtReferencia.Caption = "Ano da LDO:"
        Me.mskDtReferencia.ConsiderNullAsZero = False
        Me.mskDtReferencia.DataType = SUControls.SUMaskDataType.Numero
        Me.mskDtReferencia.Enabled = False
        Me.mskDtReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtReferencia.KeyPreview = True
        Me.mskDtReferencia.Location = New System.Drawing.Point(14, 42)
        Me.mskDtReferencia.Mask = "####"
        Me.mskDtReferencia.Name = "mskDtReferencia"
        Me.mskDtReferencia.Size = New System.Drawing.Size(108, 20)
        Me.mskDtReferencia.TabIndex = 1
        '
        'mskNrVersao
        '
        Me.mskNrVersao.Alignment = SUControls.SUMaskAlignment.taRightJustify
        Me.mskNrVersao.Caption = "Versão: :"
        Me.mskNrVersao.ConsiderNullAsZero = False
        Me.mskNrVersao.Enabled = False
        Me.mskNrVersao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrVersao.KeyPreview = True
        Me.mskNrVersao.Location = New System.Drawing.Point(144, 42)
        Me.mskNrVersao.MaxLength = 32767
        Me.mskNrVersao.Name = "mskNrVersao"
        Me.mskNrVersao.Size = New System.Drawing.Size(107, 20)
        Me.mskNrVersao.TabIndex = 2
        '
        'mskNrRelatorio
        '
        Me.mskNrRelatorio.ConsiderNullAsZero = False
        Me.mskNrRelatorio.Enabled = False
        Me.mskNrRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrRelatorio.KeyPreview = True
        Me.mskNrRelatorio.Location = New System.Drawing.Point(286, 42)
        Me.mskNrRelatorio.MaxLength = 32767
        Me.mskNrRelatorio.Name = "mskNrRelatorio"
        Me.mskNrRelatorio.Size = New System.Drawing.Size(59, 20)
        Me.mskNrRelatorio.TabIndex = 5
        Me.mskNrRelatorio.Visible = False
        '
        'mskSqApuracao
        '
        Me.mskSqApuracao.ConsiderNullAsZero = False
        Me.mskSqApuracao.Enabled = False
        Me.mskSqApuracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqApuracao.KeyPreview = True
        Me.mskSqApuracao.Location = New System.Drawing.Point(356, 42)
        Me.mskSqApuracao.MaxLength = 32767
        Me.mskSqApuracao.Name = "mskSqApuracao"
        Me.mskSqApuracao.Size = New System.Drawing.Size(59, 20)
        Me.mskSqApuracao.TabIndex = 6
        Me.mskSqApuracao.Visible = False
        '
        'mskPeriodo
        '
        Me.mskPeriodo.Caption = "Período:"
        Me.mskPeriodo.ConsiderNullAsZero = False
        Me.mskPeriodo.DataType = SUControls.SUMaskDataType.Periodo
        Me.mskPeriodo.Enabled = False
        Me.mskPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPeriodo.KeyPreview = True
        Me.mskPeriodo.Location = New System.Drawing.Point(444, 44)
        Me.mskPeriodo.Mask = "MM/YYYY"
        Me.mskPeriodo.Name = "mskPeriodo"
        Me.mskPeriodo.Size = New System.Drawing.Size(112, 20)
        Me.mskPeriodo.TabIndex = 7
        '
        'frmLDONotasExplicativas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(616, 328)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraNotasExplicativas)
        Me.Controls.Add(Me.mskDtReferencia)
        Me.Controls.Add(Me.mskNrVersao)
        Me.Controls.Add(Me.mskNrRelatorio)
        Me.Controls.Add(Me.mskSqApuracao)
        Me.Controls.Add(Me.mskPeriodo)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(302, 337)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmLDONotasExplicativas"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cadastro de Notas Explicativas"
        Me.fraNotasExplicativas.ResumeLayout(False)
        Me.fraNotasExplicativas.PerformLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrVersao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNrRelatorio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqApuracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents fraNotasExplicativas As SUControls.SUFrame
    Public WithEvents mskNotaExplicativa As SUControls.SUTextBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDtReferencia As SUControls.SUMask
    Public WithEvents mskNrVersao As SUControls.SUMask
    Public WithEvents mskNrRelatorio As SUControls.SUMask
    Public WithEvents mskSqApuracao As SUControls.SUMask
    Public WithEvents mskPeriodo As SUControls.SUMask
End Class
