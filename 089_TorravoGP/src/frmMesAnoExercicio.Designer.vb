<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMesAnoExercicio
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMesAnoExercicio))
        Dim Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.msknrMesAnoExercicio = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.msknrMesAnoExercicio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(Button1)
        Me.sbbButtonBar.Buttons.Add(Button2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(250, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'Button1
        '
        Button1.AccessKey = "G"
        Button1.CausesValidation = True
        Button1.Default = True
        Button1.Enabled = True
        Button1.Name = "sbbButtonBar_B01"
        Button1.SeparatorAfter = False
        Button1.Tag = ""
        Button1.Text = "Grava"
        Button1.Visible = True
        '
        'Button2
        '
        Button2.AccessKey = "L"
        Button2.CausesValidation = False
        Button2.Default = True
        Button2.Enabled = True
        Button2.Name = "sbbButtonBar_B02"
        Button2.SeparatorAfter = False
        Button2.Tag = ""
        Button2.Text = "Limpa"
        Button2.Visible = True
        '
        'msknrMesAnoExercicio
        '
        Me.msknrMesAnoExercicio.Caption = "Mês e Ano do Exercício:"
        Me.msknrMesAnoExercicio.ConsiderNullAsZero = False
        Me.msknrMesAnoExercicio.DataType = SUControls.SUMaskDataType.dtMaskDate
        Me.msknrMesAnoExercicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrMesAnoExercicio.Location = New System.Drawing.Point(8, 48)
        Me.msknrMesAnoExercicio.Mask = "MM/YYYY"
        Me.msknrMesAnoExercicio.MaxLength = 10
        Me.msknrMesAnoExercicio.Name = "msknrMesAnoExercicio"
        Me.msknrMesAnoExercicio.Scrollbars = SUControls.SUMaskScrollbars.mskScrollbarNone
        Me.msknrMesAnoExercicio.Size = New System.Drawing.Size(230, 19)
        Me.msknrMesAnoExercicio.TabIndex = 0
        Me.msknrMesAnoExercicio.Text = ""
        '
        'frmMesAnoExercicio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(250, 87)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(469, 390)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmMesAnoExercicio"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Cópia"
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.msknrMesAnoExercicio)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.msknrMesAnoExercicio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents msknrMesAnoExercicio As SUControls.SUMask
End Class
