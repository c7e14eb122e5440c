Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVerbasBloqueio
    Inherits frmBase

#Region "Não Alterar… Declaração dos Objetos Geridos na Tela"

    Public WithEvents lstTipoProcesso As SUControls.SUListBox
    Public WithEvents lstProcesso As SUControls.SUListBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label14 As SUControls.SULabel
    Public WithEvents Label13 As SUControls.SULabel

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVerbasBloqueio))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.lstTipoProcesso = New SUControls.SUListBox
        Me.lstProcesso = New SUControls.SUListBox
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Label14 = New SUControls.SULabel
        Me.Label13 = New SUControls.SULabel
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstTipoProcesso
        '
        Me.lstTipoProcesso.DragIcon = CType(resources.GetObject("lstTipoProcesso.DragIcon"), System.Drawing.Bitmap)
        Me.lstTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTipoProcesso.Location = New System.Drawing.Point(284, 60)
        Me.lstTipoProcesso.Name = "lstTipoProcesso"
        Me.lstTipoProcesso.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstTipoProcesso.Size = New System.Drawing.Size(238, 134)
        Me.lstTipoProcesso.Sorted = True
        Me.lstTipoProcesso.TabIndex = 3
        '
        'lstProcesso
        '
        Me.lstProcesso.DragIcon = CType(resources.GetObject("lstProcesso.DragIcon"), System.Drawing.Bitmap)
        Me.lstProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstProcesso.Location = New System.Drawing.Point(14, 61)
        Me.lstProcesso.Name = "lstProcesso"
        Me.lstProcesso.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstProcesso.Size = New System.Drawing.Size(238, 134)
        Me.lstProcesso.Sorted = True
        Me.lstProcesso.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.ClosingMessage = False
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(528, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(288, 45)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(239, 17)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "&Não atua no processo bloqueio:"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(18, 45)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(177, 17)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "&Atua no processo bloqueio:"
        '
        'frmVerbasBloqueio
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(528, 201)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lstTipoProcesso)
        Me.Controls.Add(Me.lstProcesso)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.HelpContextID = 975000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(256, 410)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmVerbasBloqueio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuVerbaTP"
        Me.Text = "Parametrização Verbas Bloqueio"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
