<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrescricaoFerias
    Inherits frmBase

    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents MskDtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCdTexto As SUControls.SUMask
    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    Private components As System.ComponentModel.IContainer

    'O form substitui o método dispose para limpar a lista de componentes.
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
    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrescricaoFerias))
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame3D1 = New SUControls.SUFrame
        Me.MskDtAte = New SUControls.SUMask
        Me.mskDtDe = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskCdTexto = New SUControls.SUMask
        Me.Frame3D1.SuspendLayout()
        CType(Me.MskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(7, 37)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(283, 52)
        Me.Frame3D1.TabIndex = 0
        Me.Frame3D1.Text = "Intervalo de Prescrição"
        '
        'MskDtAte
        '
        Me.MskDtAte.Caption = "Até:"
        Me.MskDtAte.ConsiderNullAsZero = False
        Me.MskDtAte.DataType = SUControls.SUMaskDataType.Date
        Me.MskDtAte.Enabled = False
        Me.MskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtAte.Location = New System.Drawing.Point(154, 24)
        Me.MskDtAte.Mask = "DD/MM/YYYY"
        Me.MskDtAte.MaxLength = 10
        Me.MskDtAte.Name = "MskDtAte"
        Me.MskDtAte.Scrollbars = SUControls.SUMaskScrollbars.ssbHorizontal
        Me.MskDtAte.Size = New System.Drawing.Size(110, 19)
        Me.MskDtAte.TabIndex = 1
        Me.MskDtAte.Text = ""
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.Location = New System.Drawing.Point(14, 24)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.MaxLength = 10
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.ssbHorizontal
        Me.mskDtDe.Size = New System.Drawing.Size(110, 19)
        Me.mskDtDe.TabIndex = 0
        Me.mskDtDe.Text = ""
        Me.CancelButton = Me.sbbButtonBar
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton7)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(449, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'SUButtonBarButton5
        '
        SUButtonBarButton5.AccessKey = "I"
        SUButtonBarButton5.CausesValidation = True
        SUButtonBarButton5.Default = True
        SUButtonBarButton5.Enabled = True
        SUButtonBarButton5.Name = "sbbButtonBar_B01"
        SUButtonBarButton5.SeparatorAfter = False
        SUButtonBarButton5.Tag = ""
        SUButtonBarButton5.Text = "Imprime"
        SUButtonBarButton5.Visible = True
        '
        'SUButtonBarButton6
        '
        SUButtonBarButton6.AccessKey = "S"
        SUButtonBarButton6.CausesValidation = True
        SUButtonBarButton6.Default = False
        SUButtonBarButton6.Enabled = True
        SUButtonBarButton6.Name = "sbbButtonBar_B02"
        SUButtonBarButton6.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton6.SeparatorAfter = False
        SUButtonBarButton6.Tag = ""
        SUButtonBarButton6.Text = "Seleciona"
        SUButtonBarButton6.Visible = True
        '
        'SUButtonBarButton7
        '
        SUButtonBarButton7.AccessKey = "L"
        SUButtonBarButton7.CausesValidation = False
        SUButtonBarButton7.Default = True
        SUButtonBarButton7.Enabled = True
        SUButtonBarButton7.Name = "sbbButtonBar_B03"
        SUButtonBarButton7.SeparatorAfter = False
        SUButtonBarButton7.Tag = ""
        SUButtonBarButton7.Text = "Limpa"
        SUButtonBarButton7.Visible = True
        '
        'mskCdTexto
        '
        Me.mskCdTexto.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdTexto.Caption = "Texto:"
        Me.mskCdTexto.ConsiderNullAsZero = False
        Me.mskCdTexto.DataType = SUControls.SUMaskDataType.Number
        Me.mskCdTexto.DescriptionLength = 30
        Me.mskCdTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTexto.HelpButton = True
        Me.mskCdTexto.Location = New System.Drawing.Point(8, 98)
        Me.mskCdTexto.Mask = "###0"
        Me.mskCdTexto.Name = "mskCdTexto"
        Me.mskCdTexto.Scrollbars = SUControls.SUMaskScrollbars.ssbHorizontal
        Me.mskCdTexto.Size = New System.Drawing.Size(430, 19)
        Me.mskCdTexto.TabIndex = 4
        Me.mskCdTexto.Text = ""
        '
        'frmPrescricaoFerias
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(449, 127)
        Me.HelpContextID = 525000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(217, 247)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmPrescricaoFerias"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Prescrição de Férias"
        Me.Controls.Add(Me.Frame3D1)
        Me.Frame3D1.Controls.Add(Me.MskDtAte)
        Me.Frame3D1.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskCdTexto)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.MskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskCdTexto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
