<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompacta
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompacta))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame2 = New SUControls.SUFrame()
        Me.Label3 = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.lblTamanhoCompactado = New SUControls.SULabel()
        Me.lblTamanhoZipado = New SUControls.SULabel()
        Me.Frame1 = New SUControls.SUFrame()
        Me.lblValorNaoCompactados = New SUControls.SULabel()
        Me.lblValorCompactados = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.lblValorTotal = New SUControls.SULabel()
        Me.lblTotal = New SUControls.SULabel()
        Me.PB1 = New SUControls.SUProgressBar()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblPorcentagem = New SUControls.SULabel()
        Me.Label7 = New SUControls.SULabel()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Label3)
        Me.Frame2.Controls.Add(Me.Label4)
        Me.Frame2.Controls.Add(Me.lblTamanhoCompactado)
        Me.Frame2.Controls.Add(Me.lblTamanhoZipado)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(164, 37)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(197, 81)
        Me.Frame2.TabIndex = 9
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Tamanho dos Documentos"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(11, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Não Compactados:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(34, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(75, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Compactados:"
        '
        'lblTamanhoCompactado
        '
        Me.lblTamanhoCompactado.BackColor = System.Drawing.SystemColors.Control
        Me.lblTamanhoCompactado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTamanhoCompactado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTamanhoCompactado.Location = New System.Drawing.Point(110, 26)
        Me.lblTamanhoCompactado.Name = "lblTamanhoCompactado"
        Me.lblTamanhoCompactado.Size = New System.Drawing.Size(83, 15)
        Me.lblTamanhoCompactado.TabIndex = 11
        Me.lblTamanhoCompactado.Text = "0 Kb"
        '
        'lblTamanhoZipado
        '
        Me.lblTamanhoZipado.BackColor = System.Drawing.SystemColors.Control
        Me.lblTamanhoZipado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTamanhoZipado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTamanhoZipado.Location = New System.Drawing.Point(110, 52)
        Me.lblTamanhoZipado.Name = "lblTamanhoZipado"
        Me.lblTamanhoZipado.Size = New System.Drawing.Size(83, 15)
        Me.lblTamanhoZipado.TabIndex = 10
        Me.lblTamanhoZipado.Text = "0 Kb"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.lblValorNaoCompactados)
        Me.Frame1.Controls.Add(Me.lblValorCompactados)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.Label1)
        Me.Frame1.Controls.Add(Me.lblValorTotal)
        Me.Frame1.Controls.Add(Me.lblTotal)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(2, 37)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(159, 81)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Documentos"
        '
        'lblValorNaoCompactados
        '
        Me.lblValorNaoCompactados.BackColor = System.Drawing.SystemColors.Control
        Me.lblValorNaoCompactados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorNaoCompactados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValorNaoCompactados.Location = New System.Drawing.Point(112, 58)
        Me.lblValorNaoCompactados.Name = "lblValorNaoCompactados"
        Me.lblValorNaoCompactados.Size = New System.Drawing.Size(43, 15)
        Me.lblValorNaoCompactados.TabIndex = 7
        Me.lblValorNaoCompactados.Text = "999999"
        '
        'lblValorCompactados
        '
        Me.lblValorCompactados.BackColor = System.Drawing.SystemColors.Control
        Me.lblValorCompactados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorCompactados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValorCompactados.Location = New System.Drawing.Point(112, 38)
        Me.lblValorCompactados.Name = "lblValorCompactados"
        Me.lblValorCompactados.Size = New System.Drawing.Size(43, 15)
        Me.lblValorCompactados.TabIndex = 6
        Me.lblValorCompactados.Text = "999999"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(14, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Não Compactados:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(37, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Compactados:"
        '
        'lblValorTotal
        '
        Me.lblValorTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblValorTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValorTotal.Location = New System.Drawing.Point(112, 18)
        Me.lblValorTotal.Name = "lblValorTotal"
        Me.lblValorTotal.Size = New System.Drawing.Size(43, 15)
        Me.lblValorTotal.TabIndex = 3
        Me.lblValorTotal.Text = "999999"
        '
        'lblTotal
        '
        Me.lblTotal.AutoSize = True
        Me.lblTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotal.Location = New System.Drawing.Point(78, 18)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 13)
        Me.lblTotal.TabIndex = 2
        Me.lblTotal.Text = "Total:"
        '
        'PB1
        '
        Me.PB1.Align = VBRUN.AlignConstants.vbAlignNone
        Me.PB1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PB1.Location = New System.Drawing.Point(2, 150)
        Me.PB1.Name = "PB1"
        Me.PB1.Size = New System.Drawing.Size(359, 21)
        Me.PB1.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "C"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Compacta"
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Para"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(364, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'lblPorcentagem
        '
        Me.lblPorcentagem.BackColor = System.Drawing.SystemColors.Control
        Me.lblPorcentagem.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPorcentagem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPorcentagem.Location = New System.Drawing.Point(230, 124)
        Me.lblPorcentagem.Name = "lblPorcentagem"
        Me.lblPorcentagem.Size = New System.Drawing.Size(75, 20)
        Me.lblPorcentagem.TabIndex = 15
        Me.lblPorcentagem.Text = "0%:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(60, 124)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(172, 20)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Taxa de Compactação:"
        '
        'frmCompacta
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.fsSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(364, 173)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.PB1)
        Me.Controls.Add(Me.lblPorcentagem)
        Me.Controls.Add(Me.Label7)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(137, 93)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmCompacta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Compactação de Documentos"
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents lblTamanhoCompactado As SUControls.SULabel
    Public WithEvents lblTamanhoZipado As SUControls.SULabel
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents lblValorNaoCompactados As SUControls.SULabel
    Public WithEvents lblValorCompactados As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblValorTotal As SUControls.SULabel
    Public WithEvents lblTotal As SUControls.SULabel
    Public WithEvents PB1 As SUControls.SUProgressBar
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblPorcentagem As SUControls.SULabel
    Public WithEvents Label7 As SUControls.SULabel
End Class
