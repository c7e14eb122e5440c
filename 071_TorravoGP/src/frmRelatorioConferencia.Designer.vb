<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelatorioConferencia
    Inherits Torravo.GP.frmBase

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
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelatorioConferencia))
        Dim sbbButtonBar_B01 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_B02 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_B03 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskdtAte = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.CancelButton = Me.sbbButtonBar
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B01)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B02)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B03)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(541, 39)
        Me.sbbButtonBar.TabIndex = 0
        sbbButtonBar_B01.AccessKey = "I"
        sbbButtonBar_B01.CausesValidation = True
        sbbButtonBar_B01.Default = True
        sbbButtonBar_B01.Enabled = True
        sbbButtonBar_B01.Name = "sbbButtonBar_B01"
        sbbButtonBar_B01.SeparatorAfter = False
        sbbButtonBar_B01.Tag = ""
        sbbButtonBar_B01.Text = "Imprime"
        sbbButtonBar_B01.Visible = True
        sbbButtonBar_B02.AccessKey = "S"
        sbbButtonBar_B02.CausesValidation = True
        sbbButtonBar_B02.Default = False
        sbbButtonBar_B02.Enabled = True
        sbbButtonBar_B02.Name = "sbbButtonBar_B02"
        sbbButtonBar_B02.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        sbbButtonBar_B02.SeparatorAfter = False
        sbbButtonBar_B02.Tag = ""
        sbbButtonBar_B02.Text = "Seleciona"
        sbbButtonBar_B02.Visible = True
        sbbButtonBar_B03.AccessKey = "L"
        sbbButtonBar_B03.CausesValidation = False
        sbbButtonBar_B03.Default = True
        sbbButtonBar_B03.Enabled = True
        sbbButtonBar_B03.Name = "sbbButtonBar_B03"
        sbbButtonBar_B03.SeparatorAfter = False
        sbbButtonBar_B03.Tag = ""
        sbbButtonBar_B03.Text = "Limpa"
        sbbButtonBar_B03.Visible = True
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "Até:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = SUControls.SUMaskDataType.muData
        Me.mskdtAte.Enabled = False
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.Location = New System.Drawing.Point(173, 45)
        Me.mskdtAte.Mask = "DD/MM/YYYY"
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Scrollbars = SUControls.SUMaskScrollbars.muNetNone
        Me.mskdtAte.Size = New System.Drawing.Size(108, 19)
        Me.mskdtAte.TabIndex = 1
        Me.mskdtAte.Text = ""
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.muData
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.Location = New System.Drawing.Point(23, 44)
        Me.mskDtDe.Locked6 = True
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.muNetNone
        Me.mskDtDe.Size = New System.Drawing.Size(134, 19)
        Me.mskDtDe.TabIndex = 2
        Me.mskDtDe.Text = ""
        '
        'frmRelatorioConferencia
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(541, 77)
        Me.HelpContextID = 432000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(134, 204)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmRelatorioConferencia"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Conferência"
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
