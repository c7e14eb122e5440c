Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBairro
    Inherits SUControls.SUForm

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
    'Pode ser modificado usando o criador de alterações do Windows Form.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.txtnmBairro = New SUControls.SUMask()
        Me.mskcdBairro = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskCodigoMunicipio = New SUControls.SUMask()
        CType(Me.txtnmBairro,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskcdBairro,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskCodigoMunicipio,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'txtnmBairro
        '
        Me.txtnmBairro.Caption = "Descrição:"
        Me.txtnmBairro.ConsiderNullAsZero = false
        Me.txtnmBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtnmBairro.KeyPreview = true
        Me.txtnmBairro.Location = New System.Drawing.Point(24, 72)
        Me.txtnmBairro.MaxLength = 30
        Me.txtnmBairro.Name = "txtnmBairro"
        Me.txtnmBairro.Size = New System.Drawing.Size(309, 20)
        Me.txtnmBairro.TabIndex = 2
        '
        'mskcdBairro
        '
        Me.mskcdBairro.Caption = "Bairro:"
        Me.mskcdBairro.ConsiderNullAsZero = false
        Me.mskcdBairro.DataType = SUControls.SUMaskDataType.Int
        Me.mskcdBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskcdBairro.HelpButton = true
        Me.mskcdBairro.KeyPreview = true
        Me.mskcdBairro.Location = New System.Drawing.Point(44, 47)
        Me.mskcdBairro.Mask = "#####"
        Me.mskcdBairro.Name = "mskcdBairro"
        Me.mskcdBairro.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdBairro.Size = New System.Drawing.Size(104, 20)
        Me.mskcdBairro.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton5.AccessKey = "G"
        SUButtonBarButton5.Default = true
        SUButtonBarButton5.Enabled = false
        SUButtonBarButton5.Text = "Grava"
        SUButtonBarButton6.AccessKey = "E"
        SUButtonBarButton6.Default = true
        SUButtonBarButton6.Enabled = false
        SUButtonBarButton6.Text = "Exclui"
        SUButtonBarButton7.AccessKey = "L"
        SUButtonBarButton7.CausesValidation = false
        SUButtonBarButton7.Default = true
        SUButtonBarButton7.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton7)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.sbbButtonBar.KeyPreview = true
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(473, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'mskCodigoMunicipio
        '
        Me.mskCodigoMunicipio.Caption = "Município:"
        Me.mskCodigoMunicipio.ConsiderNullAsZero = false
        Me.mskCodigoMunicipio.DataType = SUControls.SUMaskDataType.Int
        Me.mskCodigoMunicipio.DescriptionLength = 25
        Me.mskCodigoMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskCodigoMunicipio.HelpButton = true
        Me.mskCodigoMunicipio.KeyPreview = true
        Me.mskCodigoMunicipio.Location = New System.Drawing.Point(24, 97)
        Me.mskCodigoMunicipio.Mask = "########"
        Me.mskCodigoMunicipio.Name = "mskCodigoMunicipio"
        Me.mskCodigoMunicipio.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCodigoMunicipio.Size = New System.Drawing.Size(427, 20)
        Me.mskCodigoMunicipio.TabIndex = 3
        '
        'frmBairro
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(473, 177)
        Me.Controls.Add(Me.mskCodigoMunicipio)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtnmBairro)
        Me.Controls.Add(Me.mskcdBairro)
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(57, 144)
        Me.MaxButton = false
        Me.Name = "frmBairro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Bairro"
        CType(Me.txtnmBairro,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskcdBairro,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskCodigoMunicipio,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub

    Public WithEvents txtnmBairro As SUControls.SUMask
    Public WithEvents mskcdBairro As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCodigoMunicipio As SUControls.SUMask
End Class
