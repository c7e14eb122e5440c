Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArgumentoPesquisaMunicipio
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
        Me.mskCdMunicipio = New SUControls.SUMask
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.sbbButtonBar.TabIndex = 2
        '
        'mskCdMunicipio
        '
        Me.mskCdMunicipio.Alignment = SUControls.SUMaskAlignment.suMaskLeft
        Me.mskCdMunicipio.Caption = "Município:"
        Me.mskCdMunicipio.ConsiderNullAsZero = False
        Me.mskCdMunicipio.DataType = SUControls.SUMaskDataType.suMaskInteger
        Me.mskCdMunicipio.DescriptionLength = 25
        Me.mskCdMunicipio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdMunicipio.HelpButton = True
        Me.mskCdMunicipio.KeyPreview = True
        Me.mskCdMunicipio.Location = New System.Drawing.Point(31, 45)
        Me.mskCdMunicipio.Mask = "#######"
        Me.mskCdMunicipio.Name = "mskCdMunicipio"
        Me.mskCdMunicipio.Size = New System.Drawing.Size(431, 20)
        Me.mskCdMunicipio.TabIndex = 0
        '
        'frmArgumentoPesquisaMunicipio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbThinBorder
        Me.ClientSize = New System.Drawing.Size(502, 124)
        Me.Controls.Add(Me.mskCdMunicipio)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.Name = "frmArgumentoPesquisaMunicipio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Argumentos de Pesquisa"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCdMunicipio As SUControls.SUMask
End Class
