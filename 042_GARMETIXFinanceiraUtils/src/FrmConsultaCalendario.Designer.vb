<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmConsultaCalendario
    Inherits SUControls.SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public Fig As VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        ''NOTE: The following procedure is required by the Windows Form Designer
        ''It can be modified using the Windows Form Designer.  
        ''Do not modify it using the code editor.
        Me.InitializeComponent()
        Me.Fig = New VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)(New SUControls.SUPictureBox() {Me.Fig_000})
        Me.ObjectIsInitializing = False
    End Sub

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Panel3D1 = New SUControls.SUPictureBox()
        Me.cmdAnterior = New SUControls.SUFocusButton()
        Me.cmdProximo = New SUControls.SUFocusButton()
        Me.Fig_000 = New SUControls.SUPictureBox()
        Me.cmdConfigura = New SUControls.SUCommandButton()
        Me.lblMesAno = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        CType(Me.Panel3D1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3D1.SuspendLayout()
        CType(Me.Fig_000, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Fig_000.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3D1
        '
        Me.Panel3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3D1.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6None
        Me.Panel3D1.Controls.Add(Me.cmdAnterior)
        Me.Panel3D1.Controls.Add(Me.cmdProximo)
        Me.Panel3D1.Controls.Add(Me.Fig_000)
        Me.Panel3D1.Controls.Add(Me.lblMesAno)
        Me.Panel3D1.Controls.Add(Me.Label2)
        Me.Panel3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel3D1.ForeColor = System.Drawing.SystemColors.Control
        Me.Panel3D1.Location = New System.Drawing.Point(0, 0)
        Me.Panel3D1.Name = "Panel3D1"
        Me.Panel3D1.Size = New System.Drawing.Size(153, 148)
        Me.Panel3D1.TabIndex = 2
        '
        'cmdAnterior
        '
        Me.cmdAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnterior.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.cmdAnterior.Location = New System.Drawing.Point(5, 5)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Size = New System.Drawing.Size(16, 24)
        Me.cmdAnterior.Style = VBLibrary.VBRUN.ButtonConstants.VbButtonGraphical
        Me.cmdAnterior.TabIndex = 5
        Me.cmdAnterior.Text = "<"
        Me.cmdAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximo
        '
        Me.cmdProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximo.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.cmdProximo.Location = New System.Drawing.Point(131, 5)
        Me.cmdProximo.MaskColor = System.Drawing.Color.Black
        Me.cmdProximo.Name = "cmdProximo"
        Me.cmdProximo.Size = New System.Drawing.Size(16, 24)
        Me.cmdProximo.Style = VBLibrary.VBRUN.ButtonConstants.VbButtonGraphical
        Me.cmdProximo.TabIndex = 4
        Me.cmdProximo.Text = ">"
        Me.cmdProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximo.UseVisualStyleBackColor = False
        '
        'Fig_000
        '
        Me.Fig_000.AutoRedraw = True
        Me.Fig_000.BackColor = System.Drawing.SystemColors.Window
        Me.Fig_000.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.Fig_000.Controls.Add(Me.cmdConfigura)
        Me.Fig_000.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Fig_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Fig_000.Location = New System.Drawing.Point(5, 46)
        Me.Fig_000.Name = "Fig_000"
        Me.Fig_000.ScaleHeight = 1427.477!
        Me.Fig_000.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.VbUser
        Me.Fig_000.ScaleWidth = 2011.28!
        Me.Fig_000.Size = New System.Drawing.Size(142, 104)
        Me.Fig_000.TabIndex = 3
        '
        'cmdConfigura
        '
        Me.cmdConfigura.BackColor = System.Drawing.SystemColors.Control
        Me.cmdConfigura.Enabled = False
        Me.cmdConfigura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConfigura.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdConfigura.Location = New System.Drawing.Point(0, 0)
        Me.cmdConfigura.Name = "cmdConfigura"
        Me.cmdConfigura.Size = New System.Drawing.Size(81, 21)
        Me.cmdConfigura.TabIndex = 6
        Me.cmdConfigura.TabStop = False
        Me.cmdConfigura.Text = "&Configura"
        Me.cmdConfigura.UseVisualStyleBackColor = False
        Me.cmdConfigura.Visible = False
        '
        'lblMesAno
        '
        Me.lblMesAno.BackColor = System.Drawing.SystemColors.Control
        Me.lblMesAno.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.lblMesAno.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.lblMesAno.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesAno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMesAno.Location = New System.Drawing.Point(20, 5)
        Me.lblMesAno.Name = "lblMesAno"
        Me.lblMesAno.Size = New System.Drawing.Size(111, 23)
        Me.lblMesAno.TabIndex = 0
        Me.lblMesAno.Text = "Janeiro"
        Me.lblMesAno.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(5, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(142, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "   D    S    T    Q    Q    S    S"
        '
        'frmCalendario
        '
        Me.AutoRedraw = True
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedDialog
        Me.ClientSize = New System.Drawing.Size(154, 157)
        Me.Controls.Add(Me.Panel3D1)
        Me.LinkMode = CShort(1)
        Me.LinkTopic = "Form1"
        Me.Location = New System.Drawing.Point(182, 181)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmCalendario"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Calendário"
        CType(Me.Panel3D1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3D1.ResumeLayout(False)
        CType(Me.Fig_000, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Fig_000.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents Panel3D1 As SUControls.SUPictureBox
    Public WithEvents cmdAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximo As SUControls.SUFocusButton
    Public WithEvents Fig_000 As SUControls.SUPictureBox
    Public WithEvents cmdConfigura As SUControls.SUCommandButton
    Public WithEvents lblMesAno As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
End Class
