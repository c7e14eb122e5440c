<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContribuicaoSindical
    Inherits Torravo.GP.frmBase

    'Obrigatório para o Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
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
    'Pode ser modificado com o uso do Windows Form Designer.  
    'Não o modifique com o editor de códigos.
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContribuicaoSindical))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdSindicato = New SUControls.SUMask()
        Me.mskcdFilial = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskcdSindicato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFilial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskcdSindicato
        '
        Me.mskcdSindicato.Alignment = SUControls.SUMaskAlignment.suaEsquerda
        Me.mskcdSindicato.Caption = "Sindicato:"
        Me.mskcdSindicato.ConsiderNullAsZero = False
        Me.mskcdSindicato.DataType = SUControls.SUMaskDataType.sudtInteger
        Me.mskcdSindicato.DescriptionLength = 20
        Me.mskcdSindicato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdSindicato.HelpButton = True
        Me.mskcdSindicato.Location = New System.Drawing.Point(19, 71)
        Me.mskcdSindicato.Mask = "##0"
        Me.mskcdSindicato.Name = "mskcdSindicato"
        Me.mskcdSindicato.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskcdSindicato.Size = New System.Drawing.Size(337, 19)
        Me.mskcdSindicato.TabIndex = 2
        Me.mskcdSindicato.Text = ""
        '
        'mskcdFilial
        '
        Me.mskcdFilial.Alignment = SUControls.SUMaskAlignment.suaEsquerda
        Me.mskcdFilial.Caption = "Filial:"
        Me.mskcdFilial.ConsiderNullAsZero = False
        Me.mskcdFilial.DataType = SUControls.SUMaskDataType.sudtInteger
        Me.mskcdFilial.DescriptionLength = 20
        Me.mskcdFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFilial.HelpButton = True
        Me.mskcdFilial.Location = New System.Drawing.Point(43, 47)
        Me.mskcdFilial.Mask = "##0"
        Me.mskcdFilial.Name = "mskcdFilial"
        Me.mskcdFilial.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskcdFilial.Size = New System.Drawing.Size(313, 19)
        Me.mskcdFilial.TabIndex = 0
        Me.mskcdFilial.Text = ""
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = Global.Microsoft.VisualBasic.ChrW(73)
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = Global.Microsoft.VisualBasic.ChrW(83)
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Seleciona"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(374, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmContribuicaoSindical
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(374, 97)
        Me.HelpContextID = 99460
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(307, 300)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmContribuicaoSindical"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Contribuição Sindical"
        Me.Controls.Add(Me.mskcdSindicato)
        Me.Controls.Add(Me.mskcdFilial)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdSindicato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFilial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents mskcdSindicato As SUControls.SUMask
    Public WithEvents mskcdFilial As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
