<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoRegimePrevidencia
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
        Dim SuButtonBarButton1 As SuControls.SuButtonBarButton = New SuControls.SuButtonBarButton()
        Dim SuButtonBarButton2 As SuControls.SuButtonBarButton = New SuControls.SuButtonBarButton()
        Dim SuButtonBarButton3 As SuControls.SuButtonBarButton = New SuControls.SuButtonBarButton()
        Me.mskNmTpRegimePrevidencia = New SuControls.SuMask()
        Me.mskCdTpRegimePrev = New SuControls.SuMask()
        Me.sbbButtonBar = New SuControls.SuButtonBar()
        CType(Me.mskNmTpRegimePrevidencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdTpRegimePrev, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskNmTpRegimePrevidencia
        '
        Me.mskNmTpRegimePrevidencia.Caption = "Descrição:"
        Me.mskNmTpRegimePrevidencia.ConsiderNullAsZero = False
        Me.mskNmTpRegimePrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNmTpRegimePrevidencia.KeyPreview = True
        Me.mskNmTpRegimePrevidencia.Location = New System.Drawing.Point(49, 86)
        Me.mskNmTpRegimePrevidencia.MaxLength = 20
        Me.mskNmTpRegimePrevidencia.Name = "mskNmTpRegimePrevidencia"
        Me.mskNmTpRegimePrevidencia.Size = New System.Drawing.Size(295, 20)
        Me.mskNmTpRegimePrevidencia.TabIndex = 1
        '
        'mskCdTpRegimePrev
        '
        Me.mskCdTpRegimePrev.Alignment = SuControls.SuMaskAlignment.suRightAlignment
        Me.mskCdTpRegimePrev.Caption = "Código:"
        Me.mskCdTpRegimePrev.ConsiderNullAsZero = False
        Me.mskCdTpRegimePrev.DataType = SuControls.SuMaskDataType.suNumber
        Me.mskCdTpRegimePrev.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTpRegimePrev.HelpButton = True
        Me.mskCdTpRegimePrev.KeyPreview = True
        Me.mskCdTpRegimePrev.Location = New System.Drawing.Point(65, 56)
        Me.mskCdTpRegimePrev.Mask = "0"
        Me.mskCdTpRegimePrev.Name = "mskCdTpRegimePrev"
        Me.mskCdTpRegimePrev.Size = New System.Drawing.Size(109, 20)
        Me.mskCdTpRegimePrev.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(418, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frmTipoRegimePrevidencia
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(418, 132)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskNmTpRegimePrevidencia)
        Me.Controls.Add(Me.mskCdTpRegimePrev)
        Me.HelpContextID = 786000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(386, 286)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoRegimePrevidencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tipo de Regime de Previdência"
        CType(Me.mskNmTpRegimePrevidencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdTpRegimePrev, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskNmTpRegimePrevidencia As SuControls.SuMask
    Public WithEvents mskCdTpRegimePrev As SuControls.SuMask
    Public WithEvents sbbButtonBar As SuControls.SuButtonBar
End Class
