<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPais
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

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

    ' OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    ' Pode ser modificado usando o Windows Form Designer.  
    ' Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SbbButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPais))
        Me.ocxFocuseESocial = New SUControls.SUFocusButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.cmdUltimoPais = New SUControls.SUFocusButton()
        Me.cmdPrimeiroPais = New SUControls.SUFocusButton()
        Me.cmdPaisAnterior = New SUControls.SUFocusButton()
        Me.cmdProximoPais = New SUControls.SUFocusButton()
        Me.txtDescricaoNacionalidade = New SUControls.SUMask()
        Me.txtSgPais = New SUControls.SUMask()
        Me.TxtNmPais = New SUControls.SUMask()
        Me.mskCdPais = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescricaoNacionalidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSgPais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtNmPais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdPais, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ocxFocuseESocial
        '
        Me.ocxFocuseESocial.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ocxFocuseESocial.CausesValidation = False
        Me.ocxFocuseESocial.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ocxFocuseESocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFocuseESocial.Location = New System.Drawing.Point(218, 45)
        Me.ocxFocuseESocial.Name = "ocxFocuseESocial"
        Me.ocxFocuseESocial.Size = New System.Drawing.Size(20, 21)
        Me.ocxFocuseESocial.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ocxFocuseESocial.TabIndex = 1
        Me.ocxFocuseESocial.Text = "?"
        Me.ocxFocuseESocial.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ocxFocuseESocial.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SbbButtonBarButton1.AccessKey = "G"
        SbbButtonBarButton1.Default = True
        SbbButtonBarButton1.Enabled = False
        SbbButtonBarButton1.Text = "Grava"
        SbbButtonBarButton2.AccessKey = "E"
        SbbButtonBarButton2.CausesValidation = False
        SbbButtonBarButton2.Default = True
        SbbButtonBarButton2.Enabled = False
        SbbButtonBarButton2.Text = "Exclui"
        SbbButtonBarButton3.AccessKey = "I"
        SbbButtonBarButton3.Default = True
        SbbButtonBarButton3.Text = "Imprime"
        SbbButtonBarButton4.AccessKey = "L"
        SbbButtonBarButton4.CausesValidation = False
        SbbButtonBarButton4.Default = True
        SbbButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(379, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'cmdUltimoPais
        '
        Me.cmdUltimoPais.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoPais.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoPais.Image = CType(resources.GetObject("cmdUltimoPais.Image"), System.Drawing.Image)
        Me.cmdUltimoPais.Location = New System.Drawing.Point(200, 45)
        Me.cmdUltimoPais.Name = "cmdUltimoPais"
        Me.cmdUltimoPais.Picture = CType(resources.GetObject("cmdUltimoPais.Picture"), System.Drawing.Image)
        Me.cmdUltimoPais.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoPais.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoPais.TabIndex = 5
        Me.cmdUltimoPais.TabStop = False
        Me.cmdUltimoPais.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoPais.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroPais
        '
        Me.cmdPrimeiroPais.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroPais.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroPais.Image = CType(resources.GetObject("cmdPrimeiroPais.Image"), System.Drawing.Image)
        Me.cmdPrimeiroPais.Location = New System.Drawing.Point(149, 45)
        Me.cmdPrimeiroPais.Name = "cmdPrimeiroPais"
        Me.cmdPrimeiroPais.Picture = CType(resources.GetObject("cmdPrimeiroPais.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroPais.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroPais.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroPais.TabIndex = 6
        Me.cmdPrimeiroPais.TabStop = False
        Me.cmdPrimeiroPais.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroPais.UseVisualStyleBackColor = False
        '
        'cmdPaisAnterior
        '
        Me.cmdPaisAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPaisAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPaisAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPaisAnterior.Image = CType(resources.GetObject("cmdPaisAnterior.Image"), System.Drawing.Image)
        Me.cmdPaisAnterior.Location = New System.Drawing.Point(166, 45)
        Me.cmdPaisAnterior.Name = "cmdPaisAnterior"
        Me.cmdPaisAnterior.Picture = CType(resources.GetObject("cmdPaisAnterior.Picture"), System.Drawing.Image)
        Me.cmdPaisAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdPaisAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPaisAnterior.TabIndex = 7
        Me.cmdPaisAnterior.TabStop = False
        Me.cmdPaisAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPaisAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximoPais
        '
        Me.cmdProximoPais.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoPais.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoPais.Image = CType(resources.GetObject("cmdProximoPais.Image"), System.Drawing.Image)
        Me.cmdProximoPais.Location = New System.Drawing.Point(183, 45)
        Me.cmdProximoPais.Name = "cmdProximoPais"
        Me.cmdProximoPais.Picture = CType(resources.GetObject("cmdProximoPais.Picture"), System.Drawing.Image)
        Me.cmdProximoPais.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoPais.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoPais.TabIndex = 8
        Me.cmdProximoPais.TabStop = False
        Me.cmdProximoPais.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoPais.UseVisualStyleBackColor = False
        '
        'txtDescricaoNacionalidade
        '
        Me.txtDescricaoNacionalidade.Caption = "Nacionalidade:"
        Me.txtDescricaoNacionalidade.ConsiderNullAsZero = False
        Me.txtDescricaoNacionalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescricaoNacionalidade.KeyPreview = True
        Me.txtDescricaoNacionalidade.Location = New System.Drawing.Point(12, 91)
        Me.txtDescricaoNacionalidade.MaxLength = 30
        Me.txtDescricaoNacionalidade.Name = "txtDescricaoNacionalidade"
        Me.txtDescricaoNacionalidade.Size = New System.Drawing.Size(311, 20)
        Me.txtDescricaoNacionalidade.TabIndex = 3
        '
        'txtSgPais
        '
        Me.txtSgPais.Caption = "Sigla:"
        Me.txtSgPais.ConsiderNullAsZero = False
        Me.txtSgPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSgPais.KeyPreview = True
        Me.txtSgPais.Location = New System.Drawing.Point(56, 115)
        Me.txtSgPais.MaxLength = 4
        Me.txtSgPais.Name = "txtSgPais"
        Me.txtSgPais.Size = New System.Drawing.Size(91, 20)
        Me.txtSgPais.TabIndex = 9
        '
        'TxtNmPais
        '
        Me.TxtNmPais.Caption = "Nome:"
        Me.TxtNmPais.ConsiderNullAsZero = False
        Me.TxtNmPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNmPais.KeyPreview = True
        Me.TxtNmPais.Location = New System.Drawing.Point(52, 67)
        Me.TxtNmPais.MaxLength = 40
        Me.TxtNmPais.Name = "TxtNmPais"
        Me.TxtNmPais.Size = New System.Drawing.Size(319, 20)
        Me.TxtNmPais.TabIndex = 2
        '
        'mskCdPais
        '
        Me.mskCdPais.Alignment = SUControls.SUMaskAlignment.suMaskAlignmentRigth
        Me.mskCdPais.Caption = "Código:"
        Me.mskCdPais.ConsiderNullAsZero = False
        Me.mskCdPais.DataType = SUControls.SUMaskDataType.suMaskDataTypeNumeric
        Me.mskCdPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdPais.HelpButton = True
        Me.mskCdPais.KeyPreview = True
        Me.mskCdPais.Location = New System.Drawing.Point(48, 45)
        Me.mskCdPais.Mask = "####"
        Me.mskCdPais.Name = "mskCdPais"
        Me.mskCdPais.Scrollbars = SUControls.SUMaskScrollbars.suScrollbarVerticalOnly
        Me.mskCdPais.Size = New System.Drawing.Size(102, 20)
        Me.mskCdPais.TabIndex = 0
        '
        'frmPais
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(379, 142)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.ocxFocuseESocial)
        Me.Controls.Add(Me.cmdUltimoPais)
        Me.Controls.Add(Me.cmdPrimeiroPais)
        Me.Controls.Add(Me.cmdPaisAnterior)
        Me.Controls.Add(Me.cmdProximoPais)
        Me.Controls.Add(Me.txtDescricaoNacionalidade)
        Me.Controls.Add(Me.txtSgPais)
        Me.Controls.Add(Me.TxtNmPais)
        Me.Controls.Add(Me.mskCdPais)
        Me.HelpContextID = 112420
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(212, 206)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPais"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "País"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescricaoNacionalidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSgPais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtNmPais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdPais, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents ocxFocuseESocial As SUControls.SUFocusButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmdUltimoPais As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroPais As SUControls.SUFocusButton
    Public WithEvents cmdPaisAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoPais As SUControls.SUFocusButton
    Public WithEvents txtDescricaoNacionalidade As SUControls.SUMask
    Public WithEvents txtSgPais As SUControls.SUMask
    Public WithEvents TxtNmPais As SUControls.SUMask
    Public WithEvents mskCdPais As SUControls.SUMask
End Class
