<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCSPNaturezaDocumentoLegal
    Inherits frmBase

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdNaturezaFixacao = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdNaturezaConcessao = New SUControls.SUMask()
        CType(Me.mskcdNaturezaFixacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdNaturezaConcessao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdNaturezaFixacao
        '
        Me.mskcdNaturezaFixacao.Caption = "Tipo de Ato Legal de Fixação:"
        Me.mskcdNaturezaFixacao.ConsiderNullAsZero = False
        Me.mskcdNaturezaFixacao.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskcdNaturezaFixacao.DescriptionLength = 30
        Me.mskcdNaturezaFixacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNaturezaFixacao.HelpButton = True
        Me.mskcdNaturezaFixacao.HelpContextID = 531010
        Me.mskcdNaturezaFixacao.KeyPreview = True
        Me.mskcdNaturezaFixacao.Location = New System.Drawing.Point(32, 48)
        Me.mskcdNaturezaFixacao.Mask = "###"
        Me.mskcdNaturezaFixacao.Name = "mskcdNaturezaFixacao"
        Me.mskcdNaturezaFixacao.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskcdNaturezaFixacao.Size = New System.Drawing.Size(557, 20)
        Me.mskcdNaturezaFixacao.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Grava"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(612, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'mskcdNaturezaConcessao
        '
        Me.mskcdNaturezaConcessao.Caption = "Tipo de Ato Legal de Concessão:"
        Me.mskcdNaturezaConcessao.ConsiderNullAsZero = False
        Me.mskcdNaturezaConcessao.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskcdNaturezaConcessao.DescriptionLength = 30
        Me.mskcdNaturezaConcessao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNaturezaConcessao.HelpButton = True
        Me.mskcdNaturezaConcessao.HelpContextID = 531010
        Me.mskcdNaturezaConcessao.KeyPreview = True
        Me.mskcdNaturezaConcessao.Location = New System.Drawing.Point(16, 72)
        Me.mskcdNaturezaConcessao.Mask = "###"
        Me.mskcdNaturezaConcessao.Name = "mskcdNaturezaConcessao"
        Me.mskcdNaturezaConcessao.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskcdNaturezaConcessao.Size = New System.Drawing.Size(573, 20)
        Me.mskcdNaturezaConcessao.TabIndex = 1
        '
        'frmTCSPNaturezaDocumentoLegal
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(612, 114)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdNaturezaFixacao)
        Me.Controls.Add(Me.mskcdNaturezaConcessao)
        Me.HelpContextID = 531000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(171, 164)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCSPNaturezaDocumentoLegal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo do Ato Legal"
        CType(Me.mskcdNaturezaFixacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdNaturezaConcessao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents mskcdNaturezaFixacao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdNaturezaConcessao As SUControls.SUMask
#End Region
End Class
