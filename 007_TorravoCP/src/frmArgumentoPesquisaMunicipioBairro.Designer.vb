<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmArgumentoPesquisaMunicipioBairro
    Inherits SUControls.SUForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskCdMunicipio = New SUControls.SUMask()
        Me.mskCdBairro = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdMunicipio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdBairro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "C"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Consulta"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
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
        Me.mskCdMunicipio.Alignment = SUControls.SUMaskAlignment.susaLeftJustify
        Me.mskCdMunicipio.Caption = "Município:"
        Me.mskCdMunicipio.ConsiderNullAsZero = False
        Me.mskCdMunicipio.DataType = SUControls.SUMaskDataType.sudtNumeric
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
        'mskCdBairro
        '
        Me.mskCdBairro.Alignment = SUControls.SUMaskAlignment.susaLeftJustify
        Me.mskCdBairro.Caption = "Bairro:"
        Me.mskCdBairro.ConsiderNullAsZero = False
        Me.mskCdBairro.DataType = SUControls.SUMaskDataType.sudtNumeric
        Me.mskCdBairro.DescriptionLength = 25
        Me.mskCdBairro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdBairro.HelpButton = True
        Me.mskCdBairro.KeyPreview = True
        Me.mskCdBairro.Location = New System.Drawing.Point(51, 71)
        Me.mskCdBairro.Mask = "#######"
        Me.mskCdBairro.Name = "mskCdBairro"
        Me.mskCdBairro.Size = New System.Drawing.Size(411, 20)
        Me.mskCdBairro.TabIndex = 1
        '
        'frmArgumentoPesquisaMunicipioBairro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(502, 124)
        Me.Controls.Add(Me.mskCdBairro)
        Me.Controls.Add(Me.mskCdMunicipio)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.Name = "frmArgumentoPesquisaMunicipioBairro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Argumentos de Pesquisa"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdMunicipio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdBairro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCdMunicipio As SUControls.SUMask
    Public WithEvents mskCdBairro As SUControls.SUMask
End Class
