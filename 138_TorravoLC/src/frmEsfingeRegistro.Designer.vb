<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEsfingeRegistro
    Inherits SUControls.SUForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskCodRegistroInfo = New SUControls.SUMask()
        Me.fraTransmissao = New SUControls.SUFrame()
        Me.mskHora = New SUControls.SUMask()
        Me.mskData = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodRegistroInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTransmissao.SuspendLayout()
        CType(Me.mskHora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.AutoSize = True
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(585, 34)
        Me.sbbButtonBar.TabIndex = 3
        '
        'mskCodRegistroInfo
        '
        Me.mskCodRegistroInfo.Caption = "Código de Registro da Informação:"
        Me.mskCodRegistroInfo.ConsiderNullAsZero = False
        Me.mskCodRegistroInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodRegistroInfo.HelpContextID = 21
        Me.mskCodRegistroInfo.KeyPreview = True
        Me.mskCodRegistroInfo.Location = New System.Drawing.Point(4, 40)
        Me.mskCodRegistroInfo.MaxLength = 50
        Me.mskCodRegistroInfo.Name = "mskCodRegistroInfo"
        Me.mskCodRegistroInfo.SelectionMode = SUControls.SUMaskSelectionMode.suAllText
        Me.mskCodRegistroInfo.Size = New System.Drawing.Size(569, 20)
        Me.mskCodRegistroInfo.TabIndex = 5
        '
        'fraTransmissao
        '
        Me.fraTransmissao.Controls.Add(Me.mskHora)
        Me.fraTransmissao.Controls.Add(Me.mskData)
        Me.fraTransmissao.Location = New System.Drawing.Point(4, 66)
        Me.fraTransmissao.Name = "fraTransmissao"
        Me.fraTransmissao.Size = New System.Drawing.Size(569, 55)
        Me.fraTransmissao.TabIndex = 6
        Me.fraTransmissao.TabStop = False
        Me.fraTransmissao.Text = "Transmissão"
        '
        'mskHora
        '
        Me.mskHora.Caption = "Hora:"
        Me.mskHora.ConsiderNullAsZero = False
        Me.mskHora.DataType = SUControls.SUMaskDataType.suHora
        Me.mskHora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskHora.HelpContextID = 21
        Me.mskHora.KeyPreview = True
        Me.mskHora.Location = New System.Drawing.Point(136, 19)
        Me.mskHora.Mask = "HH:MM:SS"
        Me.mskHora.Name = "mskHora"
        Me.mskHora.SelectionMode = SUControls.SUMaskSelectionMode.suAllText
        Me.mskHora.Size = New System.Drawing.Size(93, 20)
        Me.mskHora.TabIndex = 7
        '
        'mskData
        '
        Me.mskData.Caption = "Data:"
        Me.mskData.ConsiderNullAsZero = False
        Me.mskData.DataType = SUControls.SUMaskDataType.suData
        Me.mskData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskData.HelpContextID = 21
        Me.mskData.KeyPreview = True
        Me.mskData.Location = New System.Drawing.Point(8, 19)
        Me.mskData.Mask = "DD/MM/YYYY"
        Me.mskData.Name = "mskData"
        Me.mskData.SelectionMode = SUControls.SUMaskSelectionMode.suAllText
        Me.mskData.Size = New System.Drawing.Size(111, 20)
        Me.mskData.TabIndex = 6
        '
        'frmEsfingeRegistro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDialog
        Me.ClientSize = New System.Drawing.Size(585, 133)
        Me.Controls.Add(Me.fraTransmissao)
        Me.Controls.Add(Me.mskCodRegistroInfo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.MinimizeBox = False
        Me.Name = "frmEsfingeRegistro"
        Me.Text = "Informações"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodRegistroInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTransmissao.ResumeLayout(False)
        CType(Me.mskHora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskCodRegistroInfo As SUControls.SUMask
    Friend WithEvents fraTransmissao As SUControls.SUFrame
    Public WithEvents mskData As SUControls.SUMask
    Public WithEvents mskHora As SUControls.SUMask
End Class
