<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelacaoMolestiaGrave
    Inherits Torravo.GP.frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelacaoMolestiaGrave))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDataDe = New SUControls.SUMask()
        Me.mskDataAte = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskDataDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(298, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'SuButtonBarButton1
        '
        SuButtonBarButton1.AccessKey = "S"
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = False
        SuButtonBarButton1.Enabled = True
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Seleciona"
        SuButtonBarButton1.Visible = True
        '
        'SuButtonBarButton2
        '
        SuButtonBarButton2.AccessKey = "I"
        SuButtonBarButton2.CausesValidation = True
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = True
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Imprime"
        SuButtonBarButton2.Visible = True
        '
        'SuButtonBarButton3
        '
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = True
        SuButtonBarButton3.Name = "sbbButtonBar_B03"
        SuButtonBarButton3.SeparatorAfter = False
        SuButtonBarButton3.Tag = ""
        SuButtonBarButton3.Text = "Limpa"
        SuButtonBarButton3.Visible = True
        '
        'mskDataDe
        '
        Me.mskDataDe.Caption = "Período:"
        Me.mskDataDe.ConsiderNullAsZero = False
        Me.mskDataDe.DataType = SUControls.SUMaskDataType.Date
        Me.mskDataDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataDe.HelpContextID = 699000
        Me.mskDataDe.Location = New System.Drawing.Point(32, 48)
        Me.mskDataDe.Mask = "DD/MM/YYYY"
        Me.mskDataDe.Name = "mskDataDe"
        Me.mskDataDe.Size = New System.Drawing.Size(121, 19)
        Me.mskDataDe.TabIndex = 1
        Me.mskDataDe.Text = ""
        '
        'mskDataAte
        '
        Me.mskDataAte.Caption = "à:"
        Me.mskDataAte.ConsiderNullAsZero = False
        Me.mskDataAte.DataType = SUControls.SUMaskDataType.Date
        Me.mskDataAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataAte.HelpContextID = 699000
        Me.mskDataAte.Location = New System.Drawing.Point(160, 48)
        Me.mskDataAte.Mask = "DD/MM/YYYY"
        Me.mskDataAte.Name = "mskDataAte"
        Me.mskDataAte.Size = New System.Drawing.Size(89, 19)
        Me.mskDataAte.TabIndex = 2
        Me.mskDataAte.Text = ""
        '
        'frmRelacaoMolestiaGrave
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(298, 89)
        Me.HelpContextID = 99170
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(395, 213)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmRelacaoMolestiaGrave"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Relação de Moléstia Grave"
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDataDe)
        Me.Controls.Add(Me.mskDataAte)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskDataDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDataDe As SUControls.SUMask
    Public WithEvents mskDataAte As SUControls.SUMask
End Class
