<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSituacaoContrato
    Inherits Torravo.GP.frmBase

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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSituacaoContrato))
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkLiberaVaga = New SUControls.SUCheckBox()
        Me.chkSubstitui = New SUControls.SUCheckBox()
        Me.cmdProximoSituacaoContrato = New SUControls.SUFocusButton()
        Me.cmdSituacaoContratoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroSituacaoContrato = New SUControls.SUFocusButton()
        Me.cmdUltimoSituacaoContrato = New SUControls.SUFocusButton()
        Me.mskcdSituacaoContrato = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsSituacaoContrato = New SUControls.SUMask()
        CType(Me.mskcdSituacaoContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsSituacaoContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkLiberaVaga
        '
        Me.chkLiberaVaga.BackColor = System.Drawing.SystemColors.Control
        Me.chkLiberaVaga.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkLiberaVaga.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLiberaVaga.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLiberaVaga.Location = New System.Drawing.Point(161, 113)
        Me.chkLiberaVaga.Name = "chkLiberaVaga"
        Me.chkLiberaVaga.Size = New System.Drawing.Size(107, 19)
        Me.chkLiberaVaga.TabIndex = 2
        Me.chkLiberaVaga.Text = "Gera Vacância:"
        Me.chkLiberaVaga.UseVisualStyleBackColor = False
        Me.chkLiberaVaga.Visible = False
        '
        'chkSubstitui
        '
        Me.chkSubstitui.BackColor = System.Drawing.SystemColors.Control
        Me.chkSubstitui.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSubstitui.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubstitui.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSubstitui.Location = New System.Drawing.Point(48, 113)
        Me.chkSubstitui.Name = "chkSubstitui"
        Me.chkSubstitui.Size = New System.Drawing.Size(71, 19)
        Me.chkSubstitui.TabIndex = 3
        Me.chkSubstitui.Text = "&Substitui:"
        Me.chkSubstitui.UseVisualStyleBackColor = False
        '
        'cmdProximoSituacaoContrato
        '
        Me.cmdProximoSituacaoContrato.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoSituacaoContrato.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoSituacaoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoSituacaoContrato.Image = CType(resources.GetObject("cmdProximoSituacaoContrato.Image"), System.Drawing.Image)
        Me.cmdProximoSituacaoContrato.Location = New System.Drawing.Point(194, 52)
        Me.cmdProximoSituacaoContrato.Name = "cmdProximoSituacaoContrato"
        Me.cmdProximoSituacaoContrato.Picture = CType(resources.GetObject("cmdProximoSituacaoContrato.Picture"), System.Drawing.Image)
        Me.cmdProximoSituacaoContrato.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoSituacaoContrato.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoSituacaoContrato.TabIndex = 4
        Me.cmdProximoSituacaoContrato.TabStop = False
        Me.cmdProximoSituacaoContrato.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoSituacaoContrato.UseVisualStyleBackColor = False
        '
        'cmdSituacaoContratoAnterior
        '
        Me.cmdSituacaoContratoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdSituacaoContratoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSituacaoContratoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSituacaoContratoAnterior.Image = CType(resources.GetObject("cmdSituacaoContratoAnterior.Image"), System.Drawing.Image)
        Me.cmdSituacaoContratoAnterior.Location = New System.Drawing.Point(177, 52)
        Me.cmdSituacaoContratoAnterior.Name = "cmdSituacaoContratoAnterior"
        Me.cmdSituacaoContratoAnterior.Picture = CType(resources.GetObject("cmdSituacaoContratoAnterior.Picture"), System.Drawing.Image)
        Me.cmdSituacaoContratoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdSituacaoContratoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdSituacaoContratoAnterior.TabIndex = 5
        Me.cmdSituacaoContratoAnterior.TabStop = False
        Me.cmdSituacaoContratoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSituacaoContratoAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroSituacaoContrato
        '
        Me.cmdPrimeiroSituacaoContrato.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroSituacaoContrato.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroSituacaoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroSituacaoContrato.Image = CType(resources.GetObject("cmdPrimeiroSituacaoContrato.Image"), System.Drawing.Image)
        Me.cmdPrimeiroSituacaoContrato.Location = New System.Drawing.Point(161, 52)
        Me.cmdPrimeiroSituacaoContrato.Name = "cmdPrimeiroSituacaoContrato"
        Me.cmdPrimeiroSituacaoContrato.Picture = CType(resources.GetObject("cmdPrimeiroSituacaoContrato.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroSituacaoContrato.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroSituacaoContrato.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroSituacaoContrato.TabIndex = 6
        Me.cmdPrimeiroSituacaoContrato.TabStop = False
        Me.cmdPrimeiroSituacaoContrato.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroSituacaoContrato.UseVisualStyleBackColor = False
        '
        'cmdUltimoSituacaoContrato
        '
        Me.cmdUltimoSituacaoContrato.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoSituacaoContrato.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoSituacaoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoSituacaoContrato.Image = CType(resources.GetObject("cmdUltimoSituacaoContrato.Image"), System.Drawing.Image)
        Me.cmdUltimoSituacaoContrato.Location = New System.Drawing.Point(211, 52)
        Me.cmdUltimoSituacaoContrato.Name = "cmdUltimoSituacaoContrato"
        Me.cmdUltimoSituacaoContrato.Picture = CType(resources.GetObject("cmdUltimoSituacaoContrato.Picture"), System.Drawing.Image)
        Me.cmdUltimoSituacaoContrato.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoSituacaoContrato.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoSituacaoContrato.TabIndex = 7
        Me.cmdUltimoSituacaoContrato.TabStop = False
        Me.cmdUltimoSituacaoContrato.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoSituacaoContrato.UseVisualStyleBackColor = False
        '
        'mskcdSituacaoContrato
        '
        Me.mskcdSituacaoContrato.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdSituacaoContrato.Caption = "Código:"
        Me.mskcdSituacaoContrato.ConsiderNullAsZero = False
        Me.mskcdSituacaoContrato.DataType = SUControls.SUMaskDataType.Double
        Me.mskcdSituacaoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdSituacaoContrato.HelpButton = True
        Me.mskcdSituacaoContrato.KeyPreview = True
        Me.mskcdSituacaoContrato.Location = New System.Drawing.Point(61, 52)
        Me.mskcdSituacaoContrato.Mask = "####"
        Me.mskcdSituacaoContrato.Name = "mskcdSituacaoContrato"
        Me.mskcdSituacaoContrato.Scrollbars = SUControls.SUMaskScrollbars.smNone
        Me.mskcdSituacaoContrato.Size = New System.Drawing.Size(101, 20)
        Me.mskcdSituacaoContrato.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton7.AccessKey = "G"
        SuButtonBarButton7.[Default] = True
        SuButtonBarButton7.Enabled = False
        SuButtonBarButton7.Text = "Grava"
        SuButtonBarButton8.AccessKey = "E"
        SuButtonBarButton8.CausesValidation = False
        SuButtonBarButton8.[Default] = True
        SuButtonBarButton8.Enabled = False
        SuButtonBarButton8.Text = "Exclui"
        SuButtonBarButton9.AccessKey = "I"
        SuButtonBarButton9.[Default] = True
        SuButtonBarButton9.Text = "Imprime"
        SuButtonBarButton10.AccessKey = "L"
        SuButtonBarButton10.CausesValidation = False
        SuButtonBarButton10.[Default] = True
        SuButtonBarButton10.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton8)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton10)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(483, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'txtdsSituacaoContrato
        '
        Me.txtdsSituacaoContrato.Caption = "Descrição:"
        Me.txtdsSituacaoContrato.ConsiderNullAsZero = False
        Me.txtdsSituacaoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsSituacaoContrato.KeyPreview = True
        Me.txtdsSituacaoContrato.Location = New System.Drawing.Point(45, 84)
        Me.txtdsSituacaoContrato.MaxLength = 50
        Me.txtdsSituacaoContrato.Name = "txtdsSituacaoContrato"
        Me.txtdsSituacaoContrato.Size = New System.Drawing.Size(420, 20)
        Me.txtdsSituacaoContrato.TabIndex = 1
        '
        'frmSituacaoContrato
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(483, 146)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkLiberaVaga)
        Me.Controls.Add(Me.chkSubstitui)
        Me.Controls.Add(Me.cmdProximoSituacaoContrato)
        Me.Controls.Add(Me.cmdSituacaoContratoAnterior)
        Me.Controls.Add(Me.cmdPrimeiroSituacaoContrato)
        Me.Controls.Add(Me.cmdUltimoSituacaoContrato)
        Me.Controls.Add(Me.mskcdSituacaoContrato)
        Me.Controls.Add(Me.txtdsSituacaoContrato)
        Me.HelpContextID = 99209
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(216, 343)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSituacaoContrato"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Situação do Contrato"
        CType(Me.mskcdSituacaoContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsSituacaoContrato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkLiberaVaga As SUControls.SUCheckBox
    Public WithEvents chkSubstitui As SUControls.SUCheckBox
    Public WithEvents cmdProximoSituacaoContrato As SUControls.SUFocusButton
    Public WithEvents cmdSituacaoContratoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroSituacaoContrato As SUControls.SUFocusButton
    Public WithEvents cmdUltimoSituacaoContrato As SUControls.SUFocusButton
    Public WithEvents mskcdSituacaoContrato As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsSituacaoContrato As SUControls.SUMask

End Class
