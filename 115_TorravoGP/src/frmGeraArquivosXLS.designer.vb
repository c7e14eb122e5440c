<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeraArquivosXLS
    Inherits frmBase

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

    'OBSERVAÇÃO: o código a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeraArquivosXLS))
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraArquivos_000 = New SUControls.SUFrame()
        Me.chkAnexoX = New SUControls.SUCheckBox()
        Me.chkAnexoXI = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskdtExercicio = New SUControls.SUMask()
        Me.fraArquivos_000.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraArquivos_000
        '
        Me.fraArquivos_000.BackColor = System.Drawing.SystemColors.Control
        Me.fraArquivos_000.Controls.Add(Me.chkAnexoX)
        Me.fraArquivos_000.Controls.Add(Me.chkAnexoXI)
        Me.fraArquivos_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraArquivos_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraArquivos_000.Location = New System.Drawing.Point(4, 72)
        Me.fraArquivos_000.Name = "fraArquivos_000"
        Me.fraArquivos_000.Size = New System.Drawing.Size(313, 81)
        Me.fraArquivos_000.TabIndex = 3
        Me.fraArquivos_000.TabStop = False
        Me.fraArquivos_000.Text = "Arquivos"
        '
        'chkAnexoX
        '
        Me.chkAnexoX.BackColor = System.Drawing.SystemColors.Control
        Me.chkAnexoX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAnexoX.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAnexoX.Location = New System.Drawing.Point(40, 21)
        Me.chkAnexoX.Name = "chkAnexoX"
        Me.chkAnexoX.Size = New System.Drawing.Size(223, 18)
        Me.chkAnexoX.TabIndex = 4
        Me.chkAnexoX.Text = "ANEXO &X - Cadastro dos Responsáveis"
        Me.chkAnexoX.UseVisualStyleBackColor = False
        '
        'chkAnexoXI
        '
        Me.chkAnexoXI.BackColor = System.Drawing.SystemColors.Control
        Me.chkAnexoXI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAnexoXI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAnexoXI.Location = New System.Drawing.Point(40, 45)
        Me.chkAnexoXI.Name = "chkAnexoXI"
        Me.chkAnexoXI.Size = New System.Drawing.Size(247, 18)
        Me.chkAnexoXI.TabIndex = 3
        Me.chkAnexoXI.Text = "ANEXO X&I - Cadastro dos Fiscais de Rendas"
        Me.chkAnexoXI.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton4.AccessKey = "I"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Imprime"
        SuButtonBarButton5.AccessKey = "S"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Seleciona"
        SuButtonBarButton6.AccessKey = "L"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Default = True
        SuButtonBarButton6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(324, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'mskdtExercicio
        '
        Me.mskdtExercicio.Caption = "Referência do exercício:"
        Me.mskdtExercicio.ConsiderNullAsZero = False
        Me.mskdtExercicio.DataType = SUControls.SUMaskDataType.DateType
        Me.mskdtExercicio.Enabled = False
        Me.mskdtExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtExercicio.KeyPreview = True
        Me.mskdtExercicio.Location = New System.Drawing.Point(8, 44)
        Me.mskdtExercicio.Mask = "YYYY"
        Me.mskdtExercicio.Name = "mskdtExercicio"
        Me.mskdtExercicio.Scrollbars = SUControls.SUMaskScrollbars.vbScrollNone
        Me.mskdtExercicio.Size = New System.Drawing.Size(167, 20)
        Me.mskdtExercicio.TabIndex = 0
        '
        'frmGeraArquivosXLS
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(324, 158)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraArquivos_000)
        Me.Controls.Add(Me.mskdtExercicio)
        Me.HelpContextID = 232002
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(374, 357)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeraArquivosXLS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Geração dos Responsáveis e Fiscais"
        Me.fraArquivos_000.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraArquivos_000 As SUControls.SUFrame
    Public WithEvents chkAnexoX As SUControls.SUCheckBox
    Public WithEvents chkAnexoXI As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskdtExercicio As SUControls.SUMask
End Class
