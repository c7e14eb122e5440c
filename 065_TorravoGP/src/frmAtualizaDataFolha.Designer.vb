<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAtualizaDataFolha
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDtInicio = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Grava"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.PositioningBar = False
        Me.sbbButtonBar.Size = New System.Drawing.Size(324, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'mskDtInicio
        '
        Me.mskDtInicio.Caption = "Data da Competência:"
        Me.mskDtInicio.ConsiderNullAsZero = False
        Me.mskDtInicio.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicio.HelpButton = True
        Me.mskDtInicio.KeyPreview = True
        Me.mskDtInicio.Location = New System.Drawing.Point(32, 45)
        Me.mskDtInicio.Mask = "MM/YYYY"
        Me.mskDtInicio.Name = "mskDtInicio"
        Me.mskDtInicio.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtInicio.Size = New System.Drawing.Size(197, 20)
        Me.mskDtInicio.TabIndex = 0
        Me.mskDtInicio.Version = SUControls.SUMaskButton.MonthYear
        '
        'frmAtualizaDataFolha
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(324, 81)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDtInicio)
        Me.HelpContextID = 849000
        Me.HelpFile = Torravo.GP.frmBase.HelpFiles.GP_Conversao
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(141, 159)
        Me.MaxButton = False
        Me.Name = "frmAtualizaDataFolha"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Data de Referência da Folha"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDtInicio As SUControls.SUMask
End Class
