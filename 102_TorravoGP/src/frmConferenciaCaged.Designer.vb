<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConferenciaCaged
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConferenciaCaged))
        Dim SUButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskdtMovimento = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskdtMovimento
        '
        Me.mskdtMovimento.Caption = "Mês/Ano do Movimento:"
        Me.mskdtMovimento.ConsiderNullAsZero = False
        Me.mskdtMovimento.DataType = SUControls.SUMaskDataType.Date1
        Me.mskdtMovimento.Enabled = False
        Me.mskdtMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMovimento.Location = New System.Drawing.Point(42, 116)
        Me.mskdtMovimento.Mask = "MM/YYYY"
        Me.mskdtMovimento.MaxLength = 7
        Me.mskdtMovimento.Name = "mskdtMovimento"
        Me.mskdtMovimento.Scrollbars = SUControls.SUMaskScrollbars.suMaskScrollbarVertical
        Me.mskdtMovimento.Size = New System.Drawing.Size(187, 19)
        Me.mskdtMovimento.TabIndex = 0
        Me.mskdtMovimento.Text = "  /    "
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton8)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(336, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'SUButtonBarButton7
        '
        SUButtonBarButton7.AccessKey = "I"
        SUButtonBarButton7.CausesValidation = True
        SUButtonBarButton7.Default = True
        SUButtonBarButton7.Enabled = True
        SUButtonBarButton7.Name = "sbbButtonBar_B01"
        SUButtonBarButton7.SeparatorAfter = False
        SUButtonBarButton7.Tag = ""
        SUButtonBarButton7.Text = "Imprime"
        SUButtonBarButton7.Visible = True
        '
        'SUButtonBarButton8
        '
        SUButtonBarButton8.AccessKey = "L"
        SUButtonBarButton8.CausesValidation = False
        SUButtonBarButton8.Default = True
        SUButtonBarButton8.Enabled = True
        SUButtonBarButton8.Name = "sbbButtonBar_B02"
        SUButtonBarButton8.SeparatorAfter = False
        SUButtonBarButton8.Tag = ""
        SUButtonBarButton8.Text = "Limpa"
        SUButtonBarButton8.Visible = True
        '
        'frmConferenciaCaged
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(336, 90)
        Me.HelpContextID = 784000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(124, 233)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmConferenciaCaged"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Lista Conferência do Caged"
        Me.Controls.Add(Me.mskdtMovimento)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskdtMovimento As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
