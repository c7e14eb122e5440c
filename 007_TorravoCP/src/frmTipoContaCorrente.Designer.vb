<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTipoContaCorrente
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoContaCorrente))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskcdTipoContaCorrente = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsTipoContaCorrente = New SUControls.SUMask()
        Me.mskcdBanco = New SUControls.SUMask()
        CType(Me.mskcdTipoContaCorrente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtdsTipoContaCorrente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdTipoContaCorrente
        '
        Me.mskcdTipoContaCorrente.Alignment = SUControls.SUMaskAlignment.suRight
        Me.mskcdTipoContaCorrente.Caption = "Tipo:"
        Me.mskcdTipoContaCorrente.ConsiderNullAsZero = False
        Me.mskcdTipoContaCorrente.DataType = SUControls.SUMaskDataType.suVar50
        Me.mskcdTipoContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoContaCorrente.HelpButton = True
        Me.mskcdTipoContaCorrente.Location = New System.Drawing.Point(64, 72)
        Me.mskcdTipoContaCorrente.Mask = "####"
        Me.mskcdTipoContaCorrente.Name = "mskcdTipoContaCorrente"
        Me.mskcdTipoContaCorrente.Size = New System.Drawing.Size(89, 19)
        Me.mskcdTipoContaCorrente.TabIndex = 1
        Me.mskcdTipoContaCorrente.Text = ""
        '
        'frmTipoContaCorrente
        '
        Me.CancelButton = Me.sbbButtonBar
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(494, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'txtdsTipoContaCorrente
        '
        Me.txtdsTipoContaCorrente.Caption = "Descrição:"
        Me.txtdsTipoContaCorrente.ConsiderNullAsZero = False
        Me.txtdsTipoContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsTipoContaCorrente.Location = New System.Drawing.Point(36, 96)
        Me.txtdsTipoContaCorrente.MaxLength = 30
        Me.txtdsTipoContaCorrente.Name = "txtdsTipoContaCorrente"
        Me.txtdsTipoContaCorrente.Size = New System.Drawing.Size(441, 19)
        Me.txtdsTipoContaCorrente.TabIndex = 3
        Me.txtdsTipoContaCorrente.Text = ""
        '
        'mskcdBanco
        '
        Me.mskcdBanco.Alignment = SUControls.SUMaskAlignment.suRight
        Me.mskcdBanco.Caption = "Banco:"
        Me.mskcdBanco.ConsiderNullAsZero = False
        Me.mskcdBanco.ConsiderNumberAsString = True
        Me.mskcdBanco.DataType = SUControls.SUMaskDataType.suVar50
        Me.mskcdBanco.DescriptionLength = 29
        Me.mskcdBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdBanco.HelpButton = True
        Me.mskcdBanco.Location = New System.Drawing.Point(52, 48)
        Me.mskcdBanco.Mask = "####"
        Me.mskcdBanco.Name = "mskcdBanco"
        Me.mskcdBanco.Scrollbars = SUControls.SUMaskScrollbars.suHorizontal
        Me.mskcdBanco.Size = New System.Drawing.Size(429, 19)
        Me.mskcdBanco.TabIndex = 0
        Me.mskcdBanco.Text = ""
        '
        'frmTipoContaCorrente
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(494, 125)
        Me.Controls.Add(Me.mskcdTipoContaCorrente)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtdsTipoContaCorrente)
        Me.Controls.Add(Me.mskcdBanco)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(485, 338)
        Me.MaxButton = False
        Me.Name = "frmTipoContaCorrente"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Tipo de Conta Corrente"
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdTipoContaCorrente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtdsTipoContaCorrente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdBanco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents mskcdTipoContaCorrente As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsTipoContaCorrente As SUControls.SUMask
    Public WithEvents mskcdBanco As SUControls.SUMask
End Class
