<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelacaoFeriasGozadas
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelacaoFeriasGozadas))
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskDtAte = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskDtAte
        '
        Me.mskDtAte.Caption = "Até:"
        Me.mskDtAte.ConsiderNullAsZero = false
        Me.mskDtAte.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskDtAte.Enabled = false
        Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAte.KeyPreview = true
        Me.mskDtAte.Location = New System.Drawing.Point(245, 45)
        Me.mskDtAte.Mask = "DD/MM/YYYY"
        Me.mskDtAte.Name = "mskDtAte"
        Me.mskDtAte.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskDtAte.Size = New System.Drawing.Size(111, 21)
        Me.mskDtAte.TabIndex = 1
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Férias Gozadas de:"
        Me.mskDtDe.ConsiderNullAsZero = false
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskDtDe.Enabled = false
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = true
        Me.mskDtDe.Location = New System.Drawing.Point(46, 45)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskDtDe.Size = New System.Drawing.Size(183, 21)
        Me.mskDtDe.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.[Default] = true
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton5.AccessKey = "S"
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"),System.Drawing.Image)
        SuButtonBarButton5.Text = "Seleciona"
        SuButtonBarButton7.AccessKey = "L"
        SuButtonBarButton7.CausesValidation = false
        SuButtonBarButton7.[Default] = true
        SuButtonBarButton7.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = true
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(405, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmRelacaoFeriasGozadas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(405, 77)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDtAte)
        Me.Controls.Add(Me.mskDtDe)
        Me.HelpContextID = 111510
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(149, 167)
        Me.MaxButton = false
        Me.MDIChild = true
        Me.Name = "frmRelacaoFeriasGozadas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Férias Gozadas"
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(false)

End Sub
    Public WithEvents mskDtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
