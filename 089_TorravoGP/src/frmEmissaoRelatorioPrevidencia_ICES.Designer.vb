<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmissaoRelatorioPrevidencia_ICES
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

    ' OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    ' Pode ser modificado usando o Windows Form Designer.  
    ' Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmissaoRelatorioPrevidencia_ICES))
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskDtCompetencia = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskDtCompetencia
        '
        Me.mskDtCompetencia.Caption = "Data da Competência:"
        Me.mskDtCompetencia.ConsiderNullAsZero = False
        Me.mskDtCompetencia.DataType = SUControls.SUMaskDataType.DateTypeMMYYYY
        Me.mskDtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCompetencia.Location = New System.Drawing.Point(56, 48)
        Me.mskDtCompetencia.Mask = "MM/YYYY"
        Me.mskDtCompetencia.Name = "mskDtCompetencia"
        Me.mskDtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.suScrollVertical
        Me.mskDtCompetencia.Size = New System.Drawing.Size(177, 19)
        Me.mskDtCompetencia.TabIndex = 0
        Me.mskDtCompetencia.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton8)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(443, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'SUButtonBarButton6
        '
        SUButtonBarButton6.AccessKey = "I"
        SUButtonBarButton6.CausesValidation = True
        SUButtonBarButton6.Default = True
        SUButtonBarButton6.Enabled = True
        SUButtonBarButton6.Name = "sbbButtonBar_B01"
        SUButtonBarButton6.SeparatorAfter = False
        SUButtonBarButton6.Tag = ""
        SUButtonBarButton6.Text = "Imprime"
        SUButtonBarButton6.Visible = True
        '
        'SUButtonBarButton7
        '
        SUButtonBarButton7.AccessKey = "L"
        SUButtonBarButton7.CausesValidation = False
        SUButtonBarButton7.Default = True
        SUButtonBarButton7.Enabled = True
        SUButtonBarButton7.Name = "sbbButtonBar_B02"
        SUButtonBarButton7.SeparatorAfter = False
        SUButtonBarButton7.Tag = ""
        SUButtonBarButton7.Text = "Limpa"
        SUButtonBarButton7.Visible = True
        '
        'SUButtonBarButton8
        '
        SUButtonBarButton8.AccessKey = "G"
        SUButtonBarButton8.CausesValidation = False
        SUButtonBarButton8.Default = False
        SUButtonBarButton8.Enabled = True
        SUButtonBarButton8.Name = "sbbButtonBar_B03"
        SUButtonBarButton8.Picture = CType(resources.GetObject("sbbButtonBar_B03.Picture"), System.Drawing.Image)
        SUButtonBarButton8.SeparatorAfter = False
        SUButtonBarButton8.Tag = ""
        SUButtonBarButton8.Text = "Gera Movimento por Alíquota"
        SUButtonBarButton8.Visible = True
        '
        'frmEmissaoRelatorioPrevidencia_ICES
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(443, 94)
        Me.HelpContextID = 929000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(520, 364)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmEmissaoRelatorioPrevidencia_ICES"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Tag = "menuRelatoriosEF"
        Me.Text = "Demonstrativo de Informações Previdenciárias"
        Me.Controls.Add(Me.mskDtCompetencia)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskDtCompetencia As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
