<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFonteRecursoRateioReceita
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

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboTipo = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskCdFonteRecurso = New SUControls.SUMask()
        Me.mskconsultatipos = New SUControls.SUMask()
        Me.lblTabela = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskconsultatipos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboTipo
        '
        Me.cboTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipo.Location = New System.Drawing.Point(111, 47)
        Me.cboTipo.Name = "cboTipo"
        Me.cboTipo.Size = New System.Drawing.Size(405, 21)
        Me.cboTipo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipo.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(576, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'mskCdFonteRecurso
        '
        Me.mskCdFonteRecurso.Caption = "Fonte de Recursos:"
        Me.mskCdFonteRecurso.ConsiderNullAsZero = False
        Me.mskCdFonteRecurso.ConsiderNumberAsString = True
        Me.mskCdFonteRecurso.DataType = SUControls.SUMaskDataType.suEdFormat
        Me.mskCdFonteRecurso.DescriptionLength = 30
        Me.mskCdFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdFonteRecurso.HelpButton = True
        Me.mskCdFonteRecurso.KeyPreview = True
        Me.mskCdFonteRecurso.Location = New System.Drawing.Point(7, 77)
        Me.mskCdFonteRecurso.Mask = "####"
        Me.mskCdFonteRecurso.Name = "mskCdFonteRecurso"
        Me.mskCdFonteRecurso.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskCdFonteRecurso.Size = New System.Drawing.Size(500, 20)
        Me.mskCdFonteRecurso.TabIndex = 1
        '
        'mskconsultatipos
        '
        Me.mskconsultatipos.ConsiderNullAsZero = False
        Me.mskconsultatipos.ConsiderNumberAsString = True
        Me.mskconsultatipos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskconsultatipos.HelpButton = True
        Me.mskconsultatipos.KeyPreview = True
        Me.mskconsultatipos.Location = New System.Drawing.Point(506, 48)
        Me.mskconsultatipos.MaxLength = 32767
        Me.mskconsultatipos.Name = "mskconsultatipos"
        Me.mskconsultatipos.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskconsultatipos.Size = New System.Drawing.Size(29, 21)
        Me.mskconsultatipos.TabIndex = 4
        Me.mskconsultatipos.TabStop = False
        '
        'lblTabela
        '
        Me.lblTabela.BackColor = System.Drawing.SystemColors.Control
        Me.lblTabela.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTabela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTabela.Location = New System.Drawing.Point(68, 50)
        Me.lblTabela.Name = "lblTabela"
        Me.lblTabela.Size = New System.Drawing.Size(41, 13)
        Me.lblTabela.TabIndex = 3
        Me.lblTabela.Text = "Tipo:"
        Me.lblTabela.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmFonteRecursoRateioReceita
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDialog
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(576, 108)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboTipo)
        Me.Controls.Add(Me.mskCdFonteRecurso)
        Me.Controls.Add(Me.mskconsultatipos)
        Me.Controls.Add(Me.lblTabela)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(16, 141)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmFonteRecursoRateioReceita"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "2039"
        Me.Text = "Fontes de Recursos para Rateio de Receitas"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskconsultatipos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cboTipo As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCdFonteRecurso As SUControls.SUMask
    Public WithEvents mskconsultatipos As SUControls.SUMask
    Public WithEvents lblTabela As SUControls.SULabel
End Class
