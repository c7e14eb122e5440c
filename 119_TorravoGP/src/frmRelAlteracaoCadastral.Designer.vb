<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelAlteracaoCadastral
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
        Me.components = New System.ComponentModel.Container()
        Dim SbbButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraReferencia = New SUControls.SUFrame()
        Me.cboPeriodo = New SUControls.SUComboBox()
        Me.mskExercicio = New SUControls.SUMask()
        Me.fraArquivos = New SUControls.SUFrame()
        Me.chkTodos = New SUControls.SUCheckBox()
        Me.chkAtos = New SUControls.SUCheckBox()
        Me.chkCargo = New SUControls.SUCheckBox()
        Me.chkFuncao = New SUControls.SUCheckBox()
        Me.chkAgentes = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblPeriodo = New SUControls.SULabel()
        Me.fraReferencia.SuspendLayout()
        CType(Me.mskExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraArquivos.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraReferencia
        '
        Me.fraReferencia.BackColor = System.Drawing.SystemColors.Control
        Me.fraReferencia.Controls.Add(Me.lblPeriodo)
        Me.fraReferencia.Controls.Add(Me.cboPeriodo)
        Me.fraReferencia.Controls.Add(Me.mskExercicio)
        Me.fraReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraReferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraReferencia.Location = New System.Drawing.Point(0, 40)
        Me.fraReferencia.Name = "fraReferencia"
        Me.fraReferencia.Size = New System.Drawing.Size(461, 53)
        Me.fraReferencia.TabIndex = 7
        Me.fraReferencia.TabStop = False
        Me.fraReferencia.Text = "Refêrencia"
        '
        'cboPeriodo
        '
        Me.cboPeriodo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPeriodo.Location = New System.Drawing.Point(182, 20)
        Me.cboPeriodo.Name = "cboPeriodo"
        Me.cboPeriodo.Size = New System.Drawing.Size(97, 21)
        Me.cboPeriodo.Style = 2
        Me.cboPeriodo.TabIndex = 8
        '
        'mskExercicio
        '
        Me.mskExercicio.Caption = "Exercício:"
        Me.mskExercicio.ConsiderNullAsZero = False
        Me.mskExercicio.DataType = SUControls.SUMaskDataType.Number
        Me.mskExercicio.DisableCaptionDescription = False
        Me.mskExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskExercicio.KeyPreview = True
        Me.mskExercicio.Location = New System.Drawing.Point(8, 20)
        Me.mskExercicio.Mask = "0000"
        Me.mskExercicio.Name = "mskExercicio"
        Me.mskExercicio.Required = True
        Me.mskExercicio.Size = New System.Drawing.Size(103, 21)
        Me.mskExercicio.TabIndex = 9
        '
        'fraArquivos
        '
        Me.fraArquivos.BackColor = System.Drawing.SystemColors.Control
        Me.fraArquivos.Controls.Add(Me.chkTodos)
        Me.fraArquivos.Controls.Add(Me.chkAtos)
        Me.fraArquivos.Controls.Add(Me.chkCargo)
        Me.fraArquivos.Controls.Add(Me.chkFuncao)
        Me.fraArquivos.Controls.Add(Me.chkAgentes)
        Me.fraArquivos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraArquivos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraArquivos.Location = New System.Drawing.Point(0, 94)
        Me.fraArquivos.Name = "fraArquivos"
        Me.fraArquivos.Size = New System.Drawing.Size(461, 125)
        Me.fraArquivos.TabIndex = 1
        Me.fraArquivos.TabStop = False
        Me.fraArquivos.Text = "Arquivos"
        '
        'chkTodos
        '
        Me.chkTodos.BackColor = System.Drawing.SystemColors.Control
        Me.chkTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTodos.Location = New System.Drawing.Point(24, 22)
        Me.chkTodos.Name = "chkTodos"
        Me.chkTodos.Size = New System.Drawing.Size(227, 19)
        Me.chkTodos.TabIndex = 6
        Me.chkTodos.Text = "&Todos"
        Me.chkTodos.UseVisualStyleBackColor = False
        '
        'chkAtos
        '
        Me.chkAtos.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtos.Location = New System.Drawing.Point(24, 45)
        Me.chkAtos.Name = "chkAtos"
        Me.chkAtos.Size = New System.Drawing.Size(227, 19)
        Me.chkAtos.TabIndex = 5
        Me.chkAtos.Text = "&1 - Atos Normativos"
        Me.chkAtos.UseVisualStyleBackColor = False
        '
        'chkCargo
        '
        Me.chkCargo.BackColor = System.Drawing.SystemColors.Control
        Me.chkCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCargo.Location = New System.Drawing.Point(272, 46)
        Me.chkCargo.Name = "chkCargo"
        Me.chkCargo.Size = New System.Drawing.Size(227, 19)
        Me.chkCargo.TabIndex = 4
        Me.chkCargo.Text = "&3 - Cargos"
        Me.chkCargo.UseVisualStyleBackColor = False
        '
        'chkFuncao
        '
        Me.chkFuncao.BackColor = System.Drawing.SystemColors.Control
        Me.chkFuncao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFuncao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFuncao.Location = New System.Drawing.Point(272, 70)
        Me.chkFuncao.Name = "chkFuncao"
        Me.chkFuncao.Size = New System.Drawing.Size(227, 19)
        Me.chkFuncao.TabIndex = 3
        Me.chkFuncao.Text = "&4 - Funções"
        Me.chkFuncao.UseVisualStyleBackColor = False
        '
        'chkAgentes
        '
        Me.chkAgentes.BackColor = System.Drawing.SystemColors.Control
        Me.chkAgentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAgentes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAgentes.Location = New System.Drawing.Point(24, 68)
        Me.chkAgentes.Name = "chkAgentes"
        Me.chkAgentes.Size = New System.Drawing.Size(227, 19)
        Me.chkAgentes.TabIndex = 2
        Me.chkAgentes.Text = "&2 - Agente Público"
        Me.chkAgentes.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SbbButton1.AccessKey = "G"
        SbbButton1.Default = True
        SbbButton1.Enabled = False
        SbbButton1.Text = "Grava"
        SbbButton2.AccessKey = "E"
        SbbButton2.CausesValidation = False
        SbbButton2.Default = True
        SbbButton2.Enabled = False
        SbbButton2.Text = "Exclui"
        SbbButton3.AccessKey = "I"
        SbbButton3.Default = True
        SbbButton3.Text = "Imprime"
        SbbButton4.AccessKey = "L"
        SbbButton4.CausesValidation = False
        SbbButton4.Default = True
        SbbButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SbbButton1)
        Me.sbbButtonBar.Buttons.Add(SbbButton2)
        Me.sbbButtonBar.Buttons.Add(SbbButton3)
        Me.sbbButtonBar.Buttons.Add(SbbButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(464, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'lblPeriodo
        '
        Me.lblPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.lblPeriodo.BackStyle = 0
        Me.lblPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPeriodo.Location = New System.Drawing.Point(123, 23)
        Me.lblPeriodo.Name = "lblPeriodo"
        Me.lblPeriodo.Size = New System.Drawing.Size(55, 17)
        Me.lblPeriodo.TabIndex = 18
        Me.lblPeriodo.Text = "Período:"
        Me.lblPeriodo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmRelAlteracaoCadastral
        '
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(464, 223)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraReferencia)
        Me.Controls.Add(Me.fraArquivos)
        Me.HelpContextID = 917000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(408, 61)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelAlteracaoCadastral"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relação de Alteração Cadastral"
        Me.fraReferencia.ResumeLayout(False)
        CType(Me.mskExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraArquivos.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraReferencia As SUControls.SUFrame
    Public WithEvents cboPeriodo As SUControls.SUComboBox
    Public WithEvents mskExercicio As SUControls.SUMask
    Public WithEvents fraArquivos As SUControls.SUFrame
    Public WithEvents chkTodos As SUControls.SUCheckBox
    Public WithEvents chkAtos As SUControls.SUCheckBox
    Public WithEvents chkCargo As SUControls.SUCheckBox
    Public WithEvents chkFuncao As SUControls.SUCheckBox
    Public WithEvents chkAgentes As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblPeriodo As SUControls.SULabel
End Class
