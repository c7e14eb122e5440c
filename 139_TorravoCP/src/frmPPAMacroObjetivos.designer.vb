<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPPAMacroObjetivos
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPPAMacroObjetivos))
        Dim SuiButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuiButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuiButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuiButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.mskdsMacroObjetivo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdMacroObjetivo = New SUControls.SUMask()
        Me.mskdaMacroObjetivo = New SUControls.SUMask()
        Me.lblCodigo = New SUControls.SULabel()
        CType(Me.mskdsMacroObjetivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskcdMacroObjetivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdaMacroObjetivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskdsMacroObjetivo
        '
        Me.mskdsMacroObjetivo.Caption = "Descrição Detalhada:"
        Me.mskdsMacroObjetivo.ConsiderNullAsZero = False
        Me.mskdsMacroObjetivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsMacroObjetivo.Location = New System.Drawing.Point(8, 92)
        Me.mskdsMacroObjetivo.MaxLength = 5000
        Me.mskdsMacroObjetivo.MultiLine = True
        Me.mskdsMacroObjetivo.Name = "mskdsMacroObjetivo"
        Me.mskdsMacroObjetivo.Size = New System.Drawing.Size(609, 225)
        Me.mskdsMacroObjetivo.TabIndex = 2
        Me.mskdsMacroObjetivo.Text = ""
        '
        'frmPPAMacroObjetivos
        '
        Me.CancelButton = Me.sbbButtonBar
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.Buttons.Add(SuiButton1)
        Me.sbbButtonBar.Buttons.Add(SuiButton2)
        Me.sbbButtonBar.Buttons.Add(SuiButton3)
        Me.sbbButtonBar.Buttons.Add(SuiButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(624, 39)
        Me.sbbButtonBar.TabIndex = 3
        SuiButton1.AccessKey = "G"
        SuiButton1.CausesValidation = True
        SuiButton1.Default = True
        SuiButton1.Enabled = False
        SuiButton1.Name = "sbbButtonBar_B01"
        SuiButton1.SeparatorAfter = False
        SuiButton1.Tag = ""
        SuiButton1.Text = "Grava"
        SuiButton1.Visible = True
        SuiButton2.AccessKey = "E"
        SuiButton2.CausesValidation = True
        SuiButton2.Default = True
        SuiButton2.Enabled = False
        SuiButton2.Name = "sbbButtonBar_B02"
        SuiButton2.SeparatorAfter = False
        SuiButton2.Tag = ""
        SuiButton2.Text = "Exclui"
        SuiButton2.Visible = True
        SuiButton3.AccessKey = "I"
        SuiButton3.CausesValidation = False
        SuiButton3.Default = True
        SuiButton3.Enabled = True
        SuiButton3.Name = "sbbButtonBar_B03"
        SuiButton3.SeparatorAfter = False
        SuiButton3.Tag = ""
        SuiButton3.Text = "Imprime"
        SuiButton3.Visible = True
        SuiButton4.AccessKey = "L"
        SuiButton4.CausesValidation = False
        SuiButton4.Default = True
        SuiButton4.Enabled = True
        SuiButton4.Name = "sbbButtonBar_B04"
        SuiButton4.SeparatorAfter = False
        SuiButton4.Tag = ""
        SuiButton4.Text = "Limpa"
        SuiButton4.Visible = True
        '
        'mskcdMacroObjetivo
        '
        Me.mskcdMacroObjetivo.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskcdMacroObjetivo.ConsiderNullAsZero = False
        Me.mskcdMacroObjetivo.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskcdMacroObjetivo.DescriptionLength = 40
        Me.mskcdMacroObjetivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdMacroObjetivo.HelpButton = True
        Me.mskcdMacroObjetivo.Location = New System.Drawing.Point(120, 44)
        Me.mskcdMacroObjetivo.Mask = "###"
        Me.mskcdMacroObjetivo.Name = "mskcdMacroObjetivo"
        Me.mskcdMacroObjetivo.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskcdMacroObjetivo.Size = New System.Drawing.Size(497, 19)
        Me.mskcdMacroObjetivo.TabIndex = 0
        Me.mskcdMacroObjetivo.Text = ""
        '
        'mskdaMacroObjetivo
        '
        Me.mskdaMacroObjetivo.Caption = "Descrição:"
        Me.mskdaMacroObjetivo.ConsiderNullAsZero = False
        Me.mskdaMacroObjetivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdaMacroObjetivo.Location = New System.Drawing.Point(60, 68)
        Me.mskdaMacroObjetivo.MaxLength = 50
        Me.mskdaMacroObjetivo.Name = "mskdaMacroObjetivo"
        Me.mskdaMacroObjetivo.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdaMacroObjetivo.Size = New System.Drawing.Size(413, 19)
        Me.mskdaMacroObjetivo.TabIndex = 1
        Me.mskdaMacroObjetivo.Text = ""
        '
        'lblCodigo
        '
        Me.lblCodigo.AutoSize = False
        Me.lblCodigo.BackColor = System.Drawing.SystemColors.Control
        Me.lblCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodigo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCodigo.Location = New System.Drawing.Point(76, 48)
        Me.lblCodigo.Name = "lblCodigo"
        Me.lblCodigo.Size = New System.Drawing.Size(41, 17)
        Me.lblCodigo.TabIndex = 4
        Me.lblCodigo.Text = "Código:"
        '
        'frmPPAMacroObjetivos
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.ClientSize = New System.Drawing.Size(624, 323)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(298, 370)
        Me.MaxButton = False
        Me.Name = "frmPPAMacroObjetivos"
        Me.StartUpPosition = CType(0, VBLibrary.VBRUN.StartUpPositionConstants)
        Me.Text = "Macroobjetivo"
        Me.Visible = False
        Me.Controls.Add(Me.mskdsMacroObjetivo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdMacroObjetivo)
        Me.Controls.Add(Me.mskdaMacroObjetivo)
        Me.Controls.Add(Me.lblCodigo)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskdsMacroObjetivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskcdMacroObjetivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdaMacroObjetivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskdsMacroObjetivo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdMacroObjetivo As SUControls.SUMask
    Public WithEvents mskdaMacroObjetivo As SUControls.SUMask
    Public WithEvents lblCodigo As SUControls.SULabel
End Class
