Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelatorioHistorico
    Inherits GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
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
    'Pode ser modificado usando o Windows Form Designer.  Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelatorioHistorico))
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskdtAte = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(536, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'SUButtonBarButton4
        '
        SUButtonBarButton4.AccessKey = "I"
        SUButtonBarButton4.CausesValidation = True
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B01"
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Imprime"
        SUButtonBarButton4.Visible = True
        '
        'SUButtonBarButton5
        '
        SUButtonBarButton5.AccessKey = "S"
        SUButtonBarButton5.CausesValidation = True
        SUButtonBarButton5.Default = False
        SUButtonBarButton5.Enabled = True
        SUButtonBarButton5.Name = "sbbButtonBar_B02"
        SUButtonBarButton5.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton5.SeparatorAfter = False
        SUButtonBarButton5.Tag = ""
        SUButtonBarButton5.Text = "Seleciona"
        SUButtonBarButton5.Visible = True
        '
        'SUButtonBarButton6
        '
        SUButtonBarButton6.AccessKey = "L"
        SUButtonBarButton6.CausesValidation = False
        SUButtonBarButton6.Default = True
        SUButtonBarButton6.Enabled = True
        SUButtonBarButton6.Name = "sbbButtonBar_B03"
        SUButtonBarButton6.SeparatorAfter = False
        SUButtonBarButton6.Tag = ""
        SUButtonBarButton6.Text = "Limpa"
        SUButtonBarButton6.Visible = True
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "Até:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = SUControls.SUMaskDataType.suDate
        Me.mskdtAte.Enabled = False
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.Location = New System.Drawing.Point(160, 49)
        Me.mskdtAte.Mask = "DD/MM/YYYY"
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskdtAte.Size = New System.Drawing.Size(108, 19)
        Me.mskdtAte.TabIndex = 1
        Me.mskdtAte.Text = ""
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.Location = New System.Drawing.Point(15, 48)
        Me.mskDtDe.Locked6 = True
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskDtDe.Size = New System.Drawing.Size(134, 19)
        Me.mskDtDe.TabIndex = 2
        Me.mskDtDe.Text = ""
        '
        'frmRelatorioHistorico
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(536, 79)
        Me.HelpContextID = 434000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(107, 181)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmRelatorioHistorico"
        Me.StartUpPosition = VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Histórico"
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskdtAte)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskdtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
End Class
