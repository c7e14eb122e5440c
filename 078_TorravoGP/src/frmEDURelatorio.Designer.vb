<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEDURelatorio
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
        Dim SbbButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.optNaoImportados = New SUControls.SUOptionButton()
        Me.optImportados = New SUControls.SUOptionButton()
        Me.mskDtCompetencia = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'optNaoImportados
        '
        Me.optNaoImportados.BackColor = System.Drawing.SystemColors.Control
        Me.optNaoImportados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNaoImportados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNaoImportados.Location = New System.Drawing.Point(40, 104)
        Me.optNaoImportados.Name = "optNaoImportados"
        Me.optNaoImportados.Size = New System.Drawing.Size(319, 18)
        Me.optNaoImportados.TabIndex = 3
        Me.optNaoImportados.TabStop = True
        Me.optNaoImportados.Text = "Funcionários não importados"
        Me.optNaoImportados.UseVisualStyleBackColor = False
        '
        'optImportados
        '
        Me.optImportados.BackColor = System.Drawing.SystemColors.Control
        Me.optImportados.Checked = True
        Me.optImportados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optImportados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optImportados.Location = New System.Drawing.Point(40, 80)
        Me.optImportados.Name = "optImportados"
        Me.optImportados.Size = New System.Drawing.Size(311, 18)
        Me.optImportados.TabIndex = 2
        Me.optImportados.TabStop = True
        Me.optImportados.Text = "Funcionários importados"
        Me.optImportados.UseVisualStyleBackColor = False
        '
        'mskDtCompetencia
        '
        Me.mskDtCompetencia.Caption = "Competência:"
        Me.mskDtCompetencia.ConsiderNullAsZero = False
        Me.mskDtCompetencia.DataType = SUControls.SUMaskDataType.slMesAno
        Me.mskDtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCompetencia.KeyPreview = True
        Me.mskDtCompetencia.Location = New System.Drawing.Point(20, 48)
        Me.mskDtCompetencia.Mask = "MM/YYYY"
        Me.mskDtCompetencia.Name = "mskDtCompetencia"
        Me.mskDtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.slAutomatico
        Me.mskDtCompetencia.Size = New System.Drawing.Size(178, 20)
        Me.mskDtCompetencia.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SbbButtonBarButton5.AccessKey = "I"
        SbbButtonBarButton5.CausesValidation = False
        SbbButtonBarButton5.Default = True
        SbbButtonBarButton5.Text = "Imprime"
        SbbButtonBarButton6.AccessKey = "L"
        SbbButtonBarButton6.CausesValidation = False
        SbbButtonBarButton6.Default = True
        SbbButtonBarButton6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(487, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmEDURelatorio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(487, 152)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.optNaoImportados)
        Me.Controls.Add(Me.optImportados)
        Me.Controls.Add(Me.mskDtCompetencia)
        Me.HelpContextID = 847000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(144, 95)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmEDURelatorio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relação de Funcionários"
        CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents optNaoImportados As SUControls.SUOptionButton
    Public WithEvents optImportados As SUControls.SUOptionButton
    Public WithEvents mskDtCompetencia As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
