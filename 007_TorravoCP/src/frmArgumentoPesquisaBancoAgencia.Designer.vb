Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArgumentoPesquisaBancoAgencia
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
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskCdBanco = New SUControls.SUMask
        Me.mskCdAgencia = New SUControls.SUMask
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdBanco, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdAgencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "C"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Consulta"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(502, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'mskCdBanco
        '
        Me.mskCdBanco.Alignment = SUControls.SUMaskAlignment.suMaskLeft
        Me.mskCdBanco.Caption = "Banco:"
        Me.mskCdBanco.ConsiderNullAsZero = False
        Me.mskCdBanco.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskCdBanco.DescriptionLength = 25
        Me.mskCdBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdBanco.HelpButton = True
        Me.mskCdBanco.KeyPreview = True
        Me.mskCdBanco.Location = New System.Drawing.Point(47, 45)
        Me.mskCdBanco.Mask = "####"
        Me.mskCdBanco.Name = "mskCdBanco"
        Me.mskCdBanco.Size = New System.Drawing.Size(390, 20)
        Me.mskCdBanco.TabIndex = 0
        '
        'mskCdAgencia
        '
        Me.mskCdAgencia.Alignment = SUControls.SUMaskAlignment.suMaskLeft
        Me.mskCdAgencia.Caption = "Agência:"
        Me.mskCdAgencia.ConsiderNullAsZero = False
        Me.mskCdAgencia.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskCdAgencia.DescriptionLength = 25
        Me.mskCdAgencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdAgencia.HelpButton = True
        Me.mskCdAgencia.KeyPreview = True
        Me.mskCdAgencia.Location = New System.Drawing.Point(39, 71)
        Me.mskCdAgencia.Mask = "####"
        Me.mskCdAgencia.Name = "mskCdAgencia"
        Me.mskCdAgencia.Size = New System.Drawing.Size(398, 20)
        Me.mskCdAgencia.TabIndex = 4
        '
        'frmArgumentoPesquisaBancoAgencia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbThinBorder
        Me.ClientSize = New System.Drawing.Size(502, 124)
        Me.Controls.Add(Me.mskCdAgencia)
        Me.Controls.Add(Me.mskCdBanco)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.Name = "frmArgumentoPesquisaBancoAgencia"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Argumentos de Pesquisa"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdBanco, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdAgencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCdBanco As SUControls.SUMask
    Public WithEvents mskCdAgencia As SUControls.SUMask
End Class
