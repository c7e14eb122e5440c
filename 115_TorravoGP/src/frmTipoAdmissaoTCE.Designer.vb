Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoAdmissaoTCE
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoAdmissaoTCE))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cmdUltimo = New SUControls.SUFocusButton
        Me.cmdPrimeiro = New SUControls.SUFocusButton
        Me.cmdAnterior = New SUControls.SUFocusButton
        Me.cmdProximo = New SUControls.SUFocusButton
        Me.mskCodigo = New SUControls.SUMask
        Me.txtDs = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.mskCodigo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdUltimo
        '
        Me.cmdUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimo.Image = CType(resources.GetObject("cmdUltimo.Image"), System.Drawing.Image)
        Me.cmdUltimo.Location = New System.Drawing.Point(192, 56)
        Me.cmdUltimo.Name = "cmdUltimo"
        Me.cmdUltimo.Picture = CType(resources.GetObject("cmdUltimo.Picture"), System.Drawing.Image)
        Me.cmdUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimo.Style = VBRUN.ButtonConstants.cc3ButtonGraphical
        Me.cmdUltimo.TabIndex = 3
        Me.cmdUltimo.TabStop = False
        Me.cmdUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimo.UseVisualStyleBackColor = False
        '
        'cmdPrimeiro
        '
        Me.cmdPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiro.Image = CType(resources.GetObject("cmdPrimeiro.Image"), System.Drawing.Image)
        Me.cmdPrimeiro.Location = New System.Drawing.Point(141, 56)
        Me.cmdPrimeiro.Name = "cmdPrimeiro"
        Me.cmdPrimeiro.Picture = CType(resources.GetObject("cmdPrimeiro.Picture"), System.Drawing.Image)
        Me.cmdPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiro.Style = VBRUN.ButtonConstants.cc3ButtonGraphical
        Me.cmdPrimeiro.TabIndex = 4
        Me.cmdPrimeiro.TabStop = False
        Me.cmdPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiro.UseVisualStyleBackColor = False
        '
        'cmdAnterior
        '
        Me.cmdAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnterior.Image = CType(resources.GetObject("cmdAnterior.Image"), System.Drawing.Image)
        Me.cmdAnterior.Location = New System.Drawing.Point(158, 56)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Picture = CType(resources.GetObject("cmdAnterior.Picture"), System.Drawing.Image)
        Me.cmdAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdAnterior.Style = VBRUN.ButtonConstants.cc3ButtonGraphical
        Me.cmdAnterior.TabIndex = 5
        Me.cmdAnterior.TabStop = False
        Me.cmdAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximo
        '
        Me.cmdProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximo.Image = CType(resources.GetObject("cmdProximo.Image"), System.Drawing.Image)
        Me.cmdProximo.Location = New System.Drawing.Point(175, 56)
        Me.cmdProximo.Name = "cmdProximo"
        Me.cmdProximo.Picture = CType(resources.GetObject("cmdProximo.Picture"), System.Drawing.Image)
        Me.cmdProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximo.Style = VBRUN.ButtonConstants.cc3ButtonGraphical
        Me.cmdProximo.TabIndex = 6
        Me.cmdProximo.TabStop = False
        Me.cmdProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximo.UseVisualStyleBackColor = False
        '
        'mskCodigo
        '
        Me.mskCodigo.Caption = "Código:"
        Me.mskCodigo.ConsiderNullAsZero = False
        Me.mskCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigo.HelpButton = True
        Me.mskCodigo.KeyPreview = True
        Me.mskCodigo.Location = New System.Drawing.Point(48, 56)
        Me.mskCodigo.MaxLength = 2
        Me.mskCodigo.Name = "mskCodigo"
        Me.mskCodigo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskCodigo.Size = New System.Drawing.Size(93, 20)
        Me.mskCodigo.TabIndex = 0
        '
        'txtDs
        '
        Me.txtDs.Caption = "Descrição:"
        Me.txtDs.ConsiderNullAsZero = False
        Me.txtDs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDs.KeyPreview = True
        Me.txtDs.Location = New System.Drawing.Point(32, 79)
        Me.txtDs.MaxLength = 100
        Me.txtDs.Name = "txtDs"
        Me.txtDs.Size = New System.Drawing.Size(413, 20)
        Me.txtDs.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(470, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmTipoAdmissaoTCE
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbBSFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(470, 108)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdUltimo)
        Me.Controls.Add(Me.cmdPrimeiro)
        Me.Controls.Add(Me.cmdAnterior)
        Me.Controls.Add(Me.cmdProximo)
        Me.Controls.Add(Me.mskCodigo)
        Me.Controls.Add(Me.txtDs)
        Me.HelpContextID = 569000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(139, 203)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoAdmissaoTCE"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo de Admissão TCE"
        CType(Me.mskCodigo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdUltimo As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiro As SUControls.SUFocusButton
    Public WithEvents cmdAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximo As SUControls.SUFocusButton
    Public WithEvents mskCodigo As SUControls.SUMask
    Public WithEvents txtDs As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
