<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLANVILIX_277_Responsaveis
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

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim sbbButaoGrava As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.SuFrame1 = New SUControls.SUFrame()
        Me.mskSqContratoRespElaboracao = New SUControls.SUMask()
        Me.txtNmRespElaboracao = New SUControls.SUMask()
        Me.txtCdMatriculaRespElaboracao = New SUControls.SUMask()
        Me.SuFrame2 = New SUControls.SUFrame()
        Me.mskSqContratoRespContabil = New SUControls.SUMask()
        Me.txtNmRespContabil = New SUControls.SUMask()
        Me.txtCdMatriculaRespContabil = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuFrame1.SuspendLayout()
        CType(Me.mskSqContratoRespElaboracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmRespElaboracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatriculaRespElaboracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuFrame2.SuspendLayout()
        CType(Me.mskSqContratoRespContabil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmRespContabil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatriculaRespContabil, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbButaoGrava.AccessKey = "G"
        sbbButaoGrava.Default = True
        sbbButaoGrava.Text = "Grava"
        SuButtonBarButton9.AccessKey = "L"
        SuButtonBarButton9.CausesValidation = False
        SuButtonBarButton9.Default = True
        SuButtonBarButton9.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbButaoGrava)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(634, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'SuFrame1
        '
        Me.SuFrame1.Controls.Add(Me.mskSqContratoRespElaboracao)
        Me.SuFrame1.Controls.Add(Me.txtNmRespElaboracao)
        Me.SuFrame1.Controls.Add(Me.txtCdMatriculaRespElaboracao)
        Me.SuFrame1.Location = New System.Drawing.Point(12, 45)
        Me.SuFrame1.Name = "SuFrame1"
        Me.SuFrame1.Size = New System.Drawing.Size(610, 94)
        Me.SuFrame1.TabIndex = 0
        Me.SuFrame1.TabStop = False
        Me.SuFrame1.Text = "Responsável pela Elaboração"
        '
        'mskSqContratoRespElaboracao
        '
        Me.mskSqContratoRespElaboracao.Caption = "Contrato:"
        Me.mskSqContratoRespElaboracao.ConsiderNullAsZero = False
        Me.mskSqContratoRespElaboracao.DataType = SUControls.SUMaskDataType.sunType_NumericaInteira
        Me.mskSqContratoRespElaboracao.Enabled = False
        Me.mskSqContratoRespElaboracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContratoRespElaboracao.KeyPreview = True
        Me.mskSqContratoRespElaboracao.Location = New System.Drawing.Point(197, 51)
        Me.mskSqContratoRespElaboracao.Mask = "##"
        Me.mskSqContratoRespElaboracao.Name = "mskSqContratoRespElaboracao"
        Me.mskSqContratoRespElaboracao.Scrollbars = SUControls.SUMaskScrollbars.sunSemScrollbar
        Me.mskSqContratoRespElaboracao.Size = New System.Drawing.Size(75, 20)
        Me.mskSqContratoRespElaboracao.TabIndex = 3
        '
        'txtNmRespElaboracao
        '
        Me.txtNmRespElaboracao.Caption = "Pessoa:"
        Me.txtNmRespElaboracao.ConsiderNullAsZero = False
        Me.txtNmRespElaboracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmRespElaboracao.HelpButton = True
        Me.txtNmRespElaboracao.KeyPreview = True
        Me.txtNmRespElaboracao.Location = New System.Drawing.Point(44, 28)
        Me.txtNmRespElaboracao.MaxLength = 70
        Me.txtNmRespElaboracao.Name = "txtNmRespElaboracao"
        Me.txtNmRespElaboracao.Size = New System.Drawing.Size(519, 20)
        Me.txtNmRespElaboracao.TabIndex = 1
        '
        'txtCdMatriculaRespElaboracao
        '
        Me.txtCdMatriculaRespElaboracao.Caption = "Matrícula:"
        Me.txtCdMatriculaRespElaboracao.ConsiderNullAsZero = False
        Me.txtCdMatriculaRespElaboracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatriculaRespElaboracao.KeyPreview = True
        Me.txtCdMatriculaRespElaboracao.Location = New System.Drawing.Point(36, 51)
        Me.txtCdMatriculaRespElaboracao.MaxLength = 8
        Me.txtCdMatriculaRespElaboracao.Name = "txtCdMatriculaRespElaboracao"
        Me.txtCdMatriculaRespElaboracao.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatriculaRespElaboracao.TabIndex = 2
        '
        'SuFrame2
        '
        Me.SuFrame2.Controls.Add(Me.mskSqContratoRespContabil)
        Me.SuFrame2.Controls.Add(Me.txtNmRespContabil)
        Me.SuFrame2.Controls.Add(Me.txtCdMatriculaRespContabil)
        Me.SuFrame2.Location = New System.Drawing.Point(12, 145)
        Me.SuFrame2.Name = "SuFrame2"
        Me.SuFrame2.Size = New System.Drawing.Size(610, 94)
        Me.SuFrame2.TabIndex = 4
        Me.SuFrame2.TabStop = False
        Me.SuFrame2.Text = "Responsável Contábil"
        '
        'mskSqContratoRespContabil
        '
        Me.mskSqContratoRespContabil.Caption = "Contrato:"
        Me.mskSqContratoRespContabil.ConsiderNullAsZero = False
        Me.mskSqContratoRespContabil.DataType = SUControls.SUMaskDataType.sunType_NumericaInteira
        Me.mskSqContratoRespContabil.Enabled = False
        Me.mskSqContratoRespContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContratoRespContabil.KeyPreview = True
        Me.mskSqContratoRespContabil.Location = New System.Drawing.Point(197, 51)
        Me.mskSqContratoRespContabil.Mask = "##"
        Me.mskSqContratoRespContabil.Name = "mskSqContratoRespContabil"
        Me.mskSqContratoRespContabil.Scrollbars = SUControls.SUMaskScrollbars.sunSemScrollbar
        Me.mskSqContratoRespContabil.Size = New System.Drawing.Size(75, 20)
        Me.mskSqContratoRespContabil.TabIndex = 7
        '
        'txtNmRespContabil
        '
        Me.txtNmRespContabil.Caption = "Pessoa:"
        Me.txtNmRespContabil.ConsiderNullAsZero = False
        Me.txtNmRespContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmRespContabil.HelpButton = True
        Me.txtNmRespContabil.KeyPreview = True
        Me.txtNmRespContabil.Location = New System.Drawing.Point(44, 28)
        Me.txtNmRespContabil.MaxLength = 70
        Me.txtNmRespContabil.Name = "txtNmRespContabil"
        Me.txtNmRespContabil.Size = New System.Drawing.Size(519, 20)
        Me.txtNmRespContabil.TabIndex = 5
        '
        'txtCdMatriculaRespContabil
        '
        Me.txtCdMatriculaRespContabil.Caption = "Matrícula:"
        Me.txtCdMatriculaRespContabil.ConsiderNullAsZero = False
        Me.txtCdMatriculaRespContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatriculaRespContabil.KeyPreview = True
        Me.txtCdMatriculaRespContabil.Location = New System.Drawing.Point(36, 51)
        Me.txtCdMatriculaRespContabil.MaxLength = 8
        Me.txtCdMatriculaRespContabil.Name = "txtCdMatriculaRespContabil"
        Me.txtCdMatriculaRespContabil.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatriculaRespContabil.TabIndex = 6
        '
        'frmLANVILIX_277_Responsaveis
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(634, 248)
        Me.Controls.Add(Me.SuFrame2)
        Me.Controls.Add(Me.SuFrame1)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.HelpContextID = 217000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(192, 244)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmLANVILIX_277_Responsaveis"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Responsáveis pela Deliberação-277"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuFrame1.ResumeLayout(False)
        CType(Me.mskSqContratoRespElaboracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmRespElaboracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatriculaRespElaboracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuFrame2.ResumeLayout(False)
        CType(Me.mskSqContratoRespContabil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmRespContabil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatriculaRespContabil, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents SuFrame1 As SUControls.SUFrame
    Public WithEvents mskSqContratoRespElaboracao As SUControls.SUMask
    Public WithEvents txtNmRespElaboracao As SUControls.SUMask
    Public WithEvents txtCdMatriculaRespElaboracao As SUControls.SUMask
    Friend WithEvents SuFrame2 As SUControls.SUFrame
    Public WithEvents mskSqContratoRespContabil As SUControls.SUMask
    Public WithEvents txtNmRespContabil As SUControls.SUMask
    Public WithEvents txtCdMatriculaRespContabil As SUControls.SUMask
End Class
