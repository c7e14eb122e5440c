<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSolicitacaoAbonoPecuniario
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSolicitacaoAbonoPecuniario))
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskDtDe = New SUControls.SUMask()
        Me.mskDtAte = New SUControls.SUMask()
        Me.mskCdTexto = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Férias Programadas De:"
        Me.mskDtDe.ConsiderNullAsZero = false
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskDtDe.Enabled = false
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = true
        Me.mskDtDe.Location = New System.Drawing.Point(37, 51)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskDtDe.Size = New System.Drawing.Size(207, 21)
        Me.mskDtDe.TabIndex = 0
        '
        'mskDtAte
        '
        Me.mskDtAte.Caption = "Até:"
        Me.mskDtAte.ConsiderNullAsZero = false
        Me.mskDtAte.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskDtAte.Enabled = false
        Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAte.KeyPreview = true
        Me.mskDtAte.Location = New System.Drawing.Point(251, 51)
        Me.mskDtAte.Mask = "DD/MM/YYYY"
        Me.mskDtAte.Name = "mskDtAte"
        Me.mskDtAte.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskDtAte.Size = New System.Drawing.Size(111, 21)
        Me.mskDtAte.TabIndex = 1
        '
        'mskCdTexto
        '
        Me.mskCdTexto.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.mskCdTexto.Caption = "Texto:"
        Me.mskCdTexto.ConsiderNullAsZero = false
        Me.mskCdTexto.DataType = SUControls.SUMaskDataType.SUText
        Me.mskCdTexto.DescriptionLength = 23
        Me.mskCdTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTexto.HelpButton = true
        Me.mskCdTexto.KeyPreview = true
        Me.mskCdTexto.Location = New System.Drawing.Point(39, 91)
        Me.mskCdTexto.Mask = "##0"
        Me.mskCdTexto.Name = "mskCdTexto"
        Me.mskCdTexto.Scrollbars = SUControls.SUMaskScrollbars.suVertical
        Me.mskCdTexto.Size = New System.Drawing.Size(353, 20)
        Me.mskCdTexto.TabIndex = 2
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(406, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'frmSolicitacaoAbonoPecuniario
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(406, 121)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.mskDtAte)
        Me.Controls.Add(Me.mskCdTexto)
        Me.HelpContextID = 111530
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(86, 252)
        Me.MaxButton = false
        Me.MDIChild = true
        Me.Name = "frmSolicitacaoAbonoPecuniario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Solicitação de Abono Pecuniário"
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(false)

End Sub
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents mskDtAte As SUControls.SUMask
    Public WithEvents mskCdTexto As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
