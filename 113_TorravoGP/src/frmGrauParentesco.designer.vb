<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGrauParentesco
    Inherits frmBase

#Region " Código gerado pelo Windows Form Designer "

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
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
        Me.components = New System.ComponentModel.Container
        Dim UltraGridColumn1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim UltraGridColumn2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim UltraGridColumn3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.mskNmGrauParentesco = New SUControls.SUMask
        Me.mskCdGrauParentesco = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        CType(Me.mskNmGrauParentesco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdGrauParentesco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskNmGrauParentesco
        '
        Me.mskNmGrauParentesco.Caption = "Descrição:"
        Me.mskNmGrauParentesco.ConsiderNullAsZero = False
        Me.mskNmGrauParentesco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNmGrauParentesco.KeyPreview = True
        Me.mskNmGrauParentesco.Location = New System.Drawing.Point(49, 86)
        Me.mskNmGrauParentesco.MaxLength = 30
        Me.mskNmGrauParentesco.Name = "mskNmGrauParentesco"
        Me.mskNmGrauParentesco.Size = New System.Drawing.Size(502, 20)
        Me.mskNmGrauParentesco.TabIndex = 1
        '
        'mskCdGrauParentesco
        '
        Me.mskCdGrauParentesco.Alignment = SUControls.SUMaskAlignment.alRight
        Me.mskCdGrauParentesco.Caption = "Código:"
        Me.mskCdGrauParentesco.ConsiderNullAsZero = False
        Me.mskCdGrauParentesco.DataType = SUControls.SUMaskDataType.dtInteger
        Me.mskCdGrauParentesco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdGrauParentesco.HelpButton = True
        Me.mskCdGrauParentesco.KeyPreview = True
        Me.mskCdGrauParentesco.Location = New System.Drawing.Point(65, 56)
        Me.mskCdGrauParentesco.Mask = "0"
        Me.mskCdGrauParentesco.Name = "mskCdGrauParentesco"
        Me.mskCdGrauParentesco.Size = New System.Drawing.Size(109, 20)
        Me.mskCdGrauParentesco.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        UltraGridColumn1.AccessKey = "G"
        UltraGridColumn1.Default = True
        UltraGridColumn1.Text = "Grava"
        UltraGridColumn2.AccessKey = "E"
        UltraGridColumn2.CausesValidation = False
        UltraGridColumn2.Default = True
        UltraGridColumn2.Text = "Exclui"
        UltraGridColumn3.AccessKey = "L"
        UltraGridColumn3.CausesValidation = False
        UltraGridColumn3.Default = True
        UltraGridColumn3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(UltraGridColumn1)
        Me.sbbButtonBar.Buttons.Add(UltraGridColumn2)
        Me.sbbButtonBar.Buttons.Add(UltraGridColumn3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(579, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmGrauParentesco
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(579, 132)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskNmGrauParentesco)
        Me.Controls.Add(Me.mskCdGrauParentesco)
        Me.HelpContextID = 592000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(77, 57)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGrauParentesco"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Grau de Parentesco"
        CType(Me.mskNmGrauParentesco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdGrauParentesco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents mskNmGrauParentesco As SUControls.SUMask
    Public WithEvents mskCdGrauParentesco As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

#End Region

End Class
