<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametroConsutaReceita
    Inherits SUControls.SUForm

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskCdFonteRecurso = New SUControls.SUMask()
        Me.mskCodigoAplicacao = New SUControls.SUMask()
        Me.mskcdUG = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtcdCatEconomica = New SUControls.SUMask()
        Me.lblDsFonteRecurso = New SUControls.SULabel()
        Me.lblDsCodigoAplicacao = New SUControls.SULabel()
        CType(Me.mskCdFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodigoAplicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdCatEconomica, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskCdFonteRecurso
        '
        Me.mskCdFonteRecurso.Alignment = SUControls.SUMaskAlignment.mskEsquerda
        Me.mskCdFonteRecurso.Caption = "Fonte de Recursos:"
        Me.mskCdFonteRecurso.ConsiderNullAsZero = False
        Me.mskCdFonteRecurso.ConsiderNumberAsString = True
        Me.mskCdFonteRecurso.DataType = SUControls.SUMaskDataType.mskString
        Me.mskCdFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFonteRecurso.HelpButton = True
        Me.mskCdFonteRecurso.KeyPreview = True
        Me.mskCdFonteRecurso.Location = New System.Drawing.Point(32, 96)
        Me.mskCdFonteRecurso.Mask = "0"
        Me.mskCdFonteRecurso.Name = "mskCdFonteRecurso"
        Me.mskCdFonteRecurso.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskCdFonteRecurso.Size = New System.Drawing.Size(183, 20)
        Me.mskCdFonteRecurso.TabIndex = 2
        '
        'mskCodigoAplicacao
        '
        Me.mskCodigoAplicacao.Alignment = SUControls.SUMaskAlignment.mskEsquerda
        Me.mskCodigoAplicacao.Caption = "Código de Aplicação:"
        Me.mskCodigoAplicacao.ConsiderNullAsZero = False
        Me.mskCodigoAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoAplicacao.HelpButton = True
        Me.mskCodigoAplicacao.KeyPreview = True
        Me.mskCodigoAplicacao.Location = New System.Drawing.Point(24, 120)
        Me.mskCodigoAplicacao.MaxLength = 32767
        Me.mskCodigoAplicacao.Name = "mskCodigoAplicacao"
        Me.mskCodigoAplicacao.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskCodigoAplicacao.Size = New System.Drawing.Size(200, 20)
        Me.mskCodigoAplicacao.TabIndex = 3
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.mskEsquerda
        Me.mskcdUG.Caption = "Unidade Gestora:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.mskString
        Me.mskcdUG.DescriptionLength = 30
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(44, 48)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskcdUG.Size = New System.Drawing.Size(483, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "C"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Consulta"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(698, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'txtcdCatEconomica
        '
        Me.txtcdCatEconomica.Alignment = SUControls.SUMaskAlignment.mskEsquerda
        Me.txtcdCatEconomica.Caption = "Natureza da Receita:"
        Me.txtcdCatEconomica.ConsiderNullAsZero = False
        Me.txtcdCatEconomica.DescriptionLength = 27
        Me.txtcdCatEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdCatEconomica.HelpButton = True
        Me.txtcdCatEconomica.KeyPreview = True
        Me.txtcdCatEconomica.Location = New System.Drawing.Point(24, 72)
        Me.txtcdCatEconomica.MaxLength = 32767
        Me.txtcdCatEconomica.Name = "txtcdCatEconomica"
        Me.txtcdCatEconomica.Size = New System.Drawing.Size(654, 20)
        Me.txtcdCatEconomica.TabIndex = 1
        '
        'lblDsFonteRecurso
        '
        Me.lblDsFonteRecurso.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsFonteRecurso.Location = New System.Drawing.Point(220, 99)
        Me.lblDsFonteRecurso.Name = "lblDsFonteRecurso"
        Me.lblDsFonteRecurso.Size = New System.Drawing.Size(389, 13)
        Me.lblDsFonteRecurso.TabIndex = 6
        '
        'lblDsCodigoAplicacao
        '
        Me.lblDsCodigoAplicacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsCodigoAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsCodigoAplicacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsCodigoAplicacao.Location = New System.Drawing.Point(230, 123)
        Me.lblDsCodigoAplicacao.Name = "lblDsCodigoAplicacao"
        Me.lblDsCodigoAplicacao.Size = New System.Drawing.Size(397, 13)
        Me.lblDsCodigoAplicacao.TabIndex = 5
        '
        'frmParametroConsutaReceita
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDouble
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(698, 147)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskCdFonteRecurso)
        Me.Controls.Add(Me.mskCodigoAplicacao)
        Me.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.txtcdCatEconomica)
        Me.Controls.Add(Me.lblDsFonteRecurso)
        Me.Controls.Add(Me.lblDsCodigoAplicacao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(164, 351)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmParametroConsutaReceita"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Argumento para Pesquisa da Receita"
        CType(Me.mskCdFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodigoAplicacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdCatEconomica, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskCdFonteRecurso As SUControls.SUMask
    Public WithEvents mskCodigoAplicacao As SUControls.SUMask
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtcdCatEconomica As SUControls.SUMask
    Public WithEvents lblDsFonteRecurso As SUControls.SULabel
    Public WithEvents lblDsCodigoAplicacao As SUControls.SULabel
End Class
