<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEstadoCivil
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer. 
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
 Me.components = New System.ComponentModel.Container
 Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEstadoCivil))
 Dim SuButtonBarButton1 As SUControls.SuButtonBarButton = New SUControls.SuButtonBarButton
 Dim SuButtonBarButton2 As SUControls.SuButtonBarButton = New SUControls.SuButtonBarButton
 Dim SuButtonBarButton3 As SUControls.SuButtonBarButton = New SUControls.SuButtonBarButton
 Dim SuButtonBarButton4 As SUControls.SuButtonBarButton = New SUControls.SuButtonBarButton
 Me.cboEstadoCivilES = New SUControls.SuComboBox()
 Me.cmdProximoEstCivil = New SUControls.SuFocusButton()
 Me.cmdEstCivilAnterior = New SUControls.SuFocusButton()
 Me.cmdPrimeiroEstCivil = New SUControls.SuFocusButton()
 Me.cmdUltimoEstCivil = New SUControls.SuFocusButton()
 Me.mskcdEstadoCivil = New SUControls.SuMask()
 Me.sbbButtonBar = New SUControls.SuButtonBar()
 Me.txtdsEstadoCivil = New SUControls.SuMask()
 Me.lblEstadoCivilES = New SUControls.SuLabel()
 CType(Me.mskcdEstadoCivil, System.ComponentModel.ISupportInitialize).BeginInit()
 CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
 CType(Me.txtdsEstadoCivil, System.ComponentModel.ISupportInitialize).BeginInit()
 Me.SuspendLayout()
 '
 'cboEstadoCivilES
 '
 Me.cboEstadoCivilES.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
 Me.cboEstadoCivilES.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
 Me.cboEstadoCivilES.Location = New System.Drawing.Point(238, 108)
 Me.cboEstadoCivilES.Name = "cboEstadoCivilES"
 Me.cboEstadoCivilES.Size = New System.Drawing.Size(289, 21)
 Me.cboEstadoCivilES.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
 Me.cboEstadoCivilES.TabIndex = 7
 '
 'cmdProximoEstCivil
 '
 Me.cmdProximoEstCivil.BackColor = System.Drawing.SystemColors.ButtonFace
 Me.cmdProximoEstCivil.FlatStyle = System.Windows.Forms.FlatStyle.Flat
 Me.cmdProximoEstCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
 Me.cmdProximoEstCivil.Image = CType(resources.GetObject("cmdProximoEstCivil.Image"), System.Drawing.Image)
 Me.cmdProximoEstCivil.Location = New System.Drawing.Point(313, 49)
 Me.cmdProximoEstCivil.Name = "cmdProximoEstCivil"
 Me.cmdProximoEstCivil.Picture = CType(resources.GetObject("cmdProximoEstCivil.Picture"), System.Drawing.Image)
 Me.cmdProximoEstCivil.Size = New System.Drawing.Size(17, 19)
 Me.cmdProximoEstCivil.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
 Me.cmdProximoEstCivil.TabIndex = 4
 Me.cmdProximoEstCivil.TabStop = False
 Me.cmdProximoEstCivil.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
 Me.cmdProximoEstCivil.UseVisualStyleBackColor = False
 '
 'cmdEstCivilAnterior
 '
 Me.cmdEstCivilAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
 Me.cmdEstCivilAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
 Me.cmdEstCivilAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
 Me.cmdEstCivilAnterior.Image = CType(resources.GetObject("cmdEstCivilAnterior.Image"), System.Drawing.Image)
 Me.cmdEstCivilAnterior.Location = New System.Drawing.Point(297, 49)
 Me.cmdEstCivilAnterior.Name = "cmdEstCivilAnterior"
 Me.cmdEstCivilAnterior.Picture = CType(resources.GetObject("cmdEstCivilAnterior.Picture"), System.Drawing.Image)
 Me.cmdEstCivilAnterior.Size = New System.Drawing.Size(17, 19)
 Me.cmdEstCivilAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
 Me.cmdEstCivilAnterior.TabIndex = 3
 Me.cmdEstCivilAnterior.TabStop = False
 Me.cmdEstCivilAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
 Me.cmdEstCivilAnterior.UseVisualStyleBackColor = False
 '
 'cmdPrimeiroEstCivil
 '
 Me.cmdPrimeiroEstCivil.BackColor = System.Drawing.SystemColors.ButtonFace
 Me.cmdPrimeiroEstCivil.FlatStyle = System.Windows.Forms.FlatStyle.Flat
 Me.cmdPrimeiroEstCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
 Me.cmdPrimeiroEstCivil.Image = CType(resources.GetObject("cmdPrimeiroEstCivil.Image"), System.Drawing.Image)
 Me.cmdPrimeiroEstCivil.Location = New System.Drawing.Point(281, 49)
 Me.cmdPrimeiroEstCivil.Name = "cmdPrimeiroEstCivil"
 Me.cmdPrimeiroEstCivil.Picture = CType(resources.GetObject("cmdPrimeiroEstCivil.Picture"), System.Drawing.Image)
 Me.cmdPrimeiroEstCivil.Size = New System.Drawing.Size(17, 19)
 Me.cmdPrimeiroEstCivil.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
 Me.cmdPrimeiroEstCivil.TabIndex = 2
 Me.cmdPrimeiroEstCivil.TabStop = False
 Me.cmdPrimeiroEstCivil.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
 Me.cmdPrimeiroEstCivil.UseVisualStyleBackColor = False
 '
 'cmdUltimoEstCivil
 '
 Me.cmdUltimoEstCivil.BackColor = System.Drawing.SystemColors.ButtonFace
 Me.cmdUltimoEstCivil.FlatStyle = System.Windows.Forms.FlatStyle.Flat
 Me.cmdUltimoEstCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
 Me.cmdUltimoEstCivil.Image = CType(resources.GetObject("cmdUltimoEstCivil.Image"), System.Drawing.Image)
 Me.cmdUltimoEstCivil.Location = New System.Drawing.Point(330, 49)
 Me.cmdUltimoEstCivil.Name = "cmdUltimoEstCivil"
 Me.cmdUltimoEstCivil.Picture = CType(resources.GetObject("cmdUltimoEstCivil.Picture"), System.Drawing.Image)
 Me.cmdUltimoEstCivil.Size = New System.Drawing.Size(16, 19)
 Me.cmdUltimoEstCivil.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
 Me.cmdUltimoEstCivil.TabIndex = 5
 Me.cmdUltimoEstCivil.TabStop = False
 Me.cmdUltimoEstCivil.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
 Me.cmdUltimoEstCivil.UseVisualStyleBackColor = False
 '
 'mskcdEstadoCivil
 '
 Me.mskcdEstadoCivil.Alignment = SUControls.SuMaskAlignment.viDireitaEsquerda
 Me.mskcdEstadoCivil.Caption = "Código:"
 Me.mskcdEstadoCivil.ConsiderNullAsZero = False
 Me.mskcdEstadoCivil.DataType = SUControls.SuMaskDataType.viNumeroCurto
 Me.mskcdEstadoCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
 Me.mskcdEstadoCivil.HelpButton = True
 Me.mskcdEstadoCivil.KeyPreview = True
 Me.mskcdEstadoCivil.Location = New System.Drawing.Point(194, 49)
 Me.mskcdEstadoCivil.Mask = "##"
 Me.mskcdEstadoCivil.Name = "mskcdEstadoCivil"
 Me.mskcdEstadoCivil.Scrollbars = SUControls.SuMaskScrollbars.viNone
 Me.mskcdEstadoCivil.Size = New System.Drawing.Size(86, 21)
 Me.mskcdEstadoCivil.TabIndex = 0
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
 SuButtonBarButton3.AccessKey = "I"
 SuButtonBarButton3.Default = True
 SuButtonBarButton3.Text = "Imprime"
 SuButtonBarButton4.AccessKey = "L"
 SuButtonBarButton4.CausesValidation = False
 SuButtonBarButton4.Default = True
 SuButtonBarButton4.Text = "Limpa"
 Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
 Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
 Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
 Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
 Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
 Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
 Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
 Me.sbbButtonBar.KeyPreview = True
 Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
 Me.sbbButtonBar.Name = "sbbButtonBar"
 Me.sbbButtonBar.Size = New System.Drawing.Size(592, 39)
 Me.sbbButtonBar.TabIndex = 1
 '
 'txtdsEstadoCivil
 '
 Me.txtdsEstadoCivil.Caption = "Descrição:"
 Me.txtdsEstadoCivil.ConsiderNullAsZero = False
 Me.txtdsEstadoCivil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
 Me.txtdsEstadoCivil.KeyPreview = True
 Me.txtdsEstadoCivil.Location = New System.Drawing.Point(178, 79)
 Me.txtdsEstadoCivil.MaxLength = 30
 Me.txtdsEstadoCivil.Name = "txtdsEstadoCivil"
 Me.txtdsEstadoCivil.Size = New System.Drawing.Size(309, 21)
 Me.txtdsEstadoCivil.TabIndex = 6
 '
 'lblEstadoCivilES
 '
 Me.lblEstadoCivilES.AutoSize = True
 Me.lblEstadoCivilES.BackColor = System.Drawing.SystemColors.Control
 Me.lblEstadoCivilES.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
 Me.lblEstadoCivilES.ForeColor = System.Drawing.SystemColors.ControlText
 Me.lblEstadoCivilES.Location = New System.Drawing.Point(50, 112)
 Me.lblEstadoCivilES.Name = "lblEstadoCivilES"
 Me.lblEstadoCivilES.Size = New System.Drawing.Size(187, 13)
 Me.lblEstadoCivilES.TabIndex = 8
 Me.lblEstadoCivilES.Text = "Código do Estado Civil para o eSocial:"
 '
 'frmEstadoCivil
 '
 Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
 Me.CancelButton = Me.sbbButtonBar
 Me.ClientSize = New System.Drawing.Size(592, 141)
 Me.Controls.Add(Me.sbbButtonBar)
 Me.Controls.Add(Me.cboEstadoCivilES)
 Me.Controls.Add(Me.cmdProximoEstCivil)
 Me.Controls.Add(Me.cmdEstCivilAnterior)
 Me.Controls.Add(Me.cmdPrimeiroEstCivil)
 Me.Controls.Add(Me.cmdUltimoEstCivil)
 Me.Controls.Add(Me.mskcdEstadoCivil)
 Me.Controls.Add(Me.txtdsEstadoCivil)
 Me.Controls.Add(Me.lblEstadoCivilES)
 Me.HelpContextID = 28000
 Me.KeyPreview = True
 Me.Location = New System.Drawing.Point(477, 114)
 Me.MaxButton = False
 Me.MDIChild = True
 Me.Name = "frmEstadoCivil"
 Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
 Me.Text = "Estado Civil"
 CType(Me.mskcdEstadoCivil, System.ComponentModel.ISupportInitialize).EndInit()
 CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
 CType(Me.txtdsEstadoCivil, System.ComponentModel.ISupportInitialize).EndInit()
 Me.ResumeLayout(False)
 Me.PerformLayout()

End Sub
    Public WithEvents cboEstadoCivilES As SUControls.SuComboBox
    Public WithEvents cmdProximoEstCivil As SUControls.SuFocusButton
    Public WithEvents cmdEstCivilAnterior As SUControls.SuFocusButton
    Public WithEvents cmdPrimeiroEstCivil As SUControls.SuFocusButton
    Public WithEvents cmdUltimoEstCivil As SUControls.SuFocusButton
    Public WithEvents mskcdEstadoCivil As SUControls.SuMask
    Public WithEvents sbbButtonBar As SUControls.SuButtonBar
    Public WithEvents txtdsEstadoCivil As SUControls.SuMask
    Public WithEvents lblEstadoCivilES As SUControls.SuLabel
End Class
