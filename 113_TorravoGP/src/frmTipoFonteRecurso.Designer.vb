<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoFonteRecurso
    Inherits Torravo.GP.frmBase

    Public WithEvents mskdsTipoFonteRecurso As SUControls.SUMask
    Public WithEvents mskcdTipoFonteRecurso As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    'Descartar substituições do formulário para limpar a lista de componentes.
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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.mskdsTipoFonteRecurso = New SUControls.SUMask
        Me.mskcdTipoFonteRecurso = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.mskdsTipoFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTipoFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskdsTipoFonteRecurso
        '
        Me.mskdsTipoFonteRecurso.Caption = "Descrição:"
        Me.mskdsTipoFonteRecurso.ConsiderNullAsZero = False
        Me.mskdsTipoFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsTipoFonteRecurso.KeyPreview = True
        Me.mskdsTipoFonteRecurso.Location = New System.Drawing.Point(49, 86)
        Me.mskdsTipoFonteRecurso.MaxLength = 50
        Me.mskdsTipoFonteRecurso.Name = "mskdsTipoFonteRecurso"
        Me.mskdsTipoFonteRecurso.Size = New System.Drawing.Size(502, 20)
        Me.mskdsTipoFonteRecurso.TabIndex = 1
        '
        'mskcdTipoFonteRecurso
        '
        Me.mskcdTipoFonteRecurso.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTipoFonteRecurso.Caption = "Código:"
        Me.mskcdTipoFonteRecurso.ConsiderNullAsZero = False
        Me.mskcdTipoFonteRecurso.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdTipoFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoFonteRecurso.HelpButton = True
        Me.mskcdTipoFonteRecurso.KeyPreview = True
        Me.mskcdTipoFonteRecurso.Location = New System.Drawing.Point(65, 56)
        Me.mskcdTipoFonteRecurso.Mask = "0"
        Me.mskcdTipoFonteRecurso.Name = "mskcdTipoFonteRecurso"
        Me.mskcdTipoFonteRecurso.Size = New System.Drawing.Size(109, 20)
        Me.mskcdTipoFonteRecurso.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(579, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmTipoFonteRecurso
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(579, 132)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskdsTipoFonteRecurso)
        Me.Controls.Add(Me.mskcdTipoFonteRecurso)
        Me.HelpContextID = 594000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(451, 203)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoFonteRecurso"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo de Fonte de Recurso"
        CType(Me.mskdsTipoFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTipoFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
