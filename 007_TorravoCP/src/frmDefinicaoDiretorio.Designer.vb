<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDefinicaoDiretorio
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
        Dim SbbButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.ocxFrame = New SUControls.SUFrame()
        Me.chkLembrarOpcao = New SUControls.SUCheckBox()
        Me.cboExercicio = New SUControls.SUComboBox()
        Me.cboEntidade = New SUControls.SUComboBox()
        Me.Label1 = New SUControls.SULabel()
        Me.lblEntidade = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.ocxFrame.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ocxFrame
        '
        Me.ocxFrame.BackColor = System.Drawing.SystemColors.Control
        Me.ocxFrame.Controls.Add(Me.chkLembrarOpcao)
        Me.ocxFrame.Controls.Add(Me.cboExercicio)
        Me.ocxFrame.Controls.Add(Me.cboEntidade)
        Me.ocxFrame.Controls.Add(Me.Label1)
        Me.ocxFrame.Controls.Add(Me.lblEntidade)
        Me.ocxFrame.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ocxFrame.Location = New System.Drawing.Point(5, 34)
        Me.ocxFrame.Name = "ocxFrame"
        Me.ocxFrame.Size = New System.Drawing.Size(471, 90)
        Me.ocxFrame.TabIndex = 0
        Me.ocxFrame.TabStop = False
        '
        'chkLembrarOpcao
        '
        Me.chkLembrarOpcao.BackColor = System.Drawing.SystemColors.Control
        Me.chkLembrarOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLembrarOpcao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLembrarOpcao.Location = New System.Drawing.Point(61, 67)
        Me.chkLembrarOpcao.Name = "chkLembrarOpcao"
        Me.chkLembrarOpcao.Size = New System.Drawing.Size(391, 19)
        Me.chkLembrarOpcao.TabIndex = 6
        Me.chkLembrarOpcao.TabStop = False
        Me.chkLembrarOpcao.Text = "Não solicitar a Entidade/Exercício no próximo acesso"
        Me.chkLembrarOpcao.UseVisualStyleBackColor = False
        '
        'cboExercicio
        '
        Me.cboExercicio.BackColor = System.Drawing.Color.White
        Me.cboExercicio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboExercicio.Location = New System.Drawing.Point(61, 42)
        Me.cboExercicio.Name = "cboExercicio"
        Me.cboExercicio.Size = New System.Drawing.Size(143, 21)
        Me.cboExercicio.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboExercicio.TabIndex = 1
        '
        'cboEntidade
        '
        Me.cboEntidade.BackColor = System.Drawing.Color.White
        Me.cboEntidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEntidade.Location = New System.Drawing.Point(61, 16)
        Me.cboEntidade.Name = "cboEntidade"
        Me.cboEntidade.Size = New System.Drawing.Size(391, 21)
        Me.cboEntidade.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboEntidade.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(7, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 17)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Exercício:"
        '
        'lblEntidade
        '
        Me.lblEntidade.BackColor = System.Drawing.SystemColors.Control
        Me.lblEntidade.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEntidade.Location = New System.Drawing.Point(7, 20)
        Me.lblEntidade.Name = "lblEntidade"
        Me.lblEntidade.Size = New System.Drawing.Size(52, 17)
        Me.lblEntidade.TabIndex = 4
        Me.lblEntidade.Text = "Entidade:"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SbbButton2.AccessKey = "G"
        SbbButton2.[Default] = True
        SbbButton2.Text = "Grava"
        Me.sbbButtonBar.Buttons.Add(SbbButton2)
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(480, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmDefinicaoDiretorio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDouble
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(480, 130)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.ocxFrame)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(46, 129)
        Me.MinimizeBox = False
        Me.Name = "frmDefinicaoDiretorio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "CPcetil - Contabilidade Pública"
        Me.ocxFrame.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents ocxFrame As SUControls.SUFrame
    Public WithEvents chkLembrarOpcao As SUControls.SUCheckBox
    Public WithEvents cboExercicio As SUControls.SUComboBox
    Public WithEvents cboEntidade As SUControls.SUComboBox
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblEntidade As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
