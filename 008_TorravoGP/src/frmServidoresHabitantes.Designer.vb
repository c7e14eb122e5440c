<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServidoresHabitantes
    Inherits Torravo.GP.frmBase

    'Descricao: Form overrides dispose to clean up the component list.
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

    'Descricao: Required by the Form Designer
    Private components As System.ComponentModel.IContainer

    'Descricao: NOTE: The following procedure is required by the Windows Form Designer
    'Descricao: It can be modified using the Windows Form Designer.  
    'Descricao: Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServidoresHabitantes))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label5 = New SUControls.SULabel()
        Me.lblResultado = New SUControls.SULabel()
        Me.lblEmpresa = New SUControls.SULabel()
        Me.lblServidoresHabitantes = New SUControls.SULabel()
        Me.LblNrServidores = New SUControls.SULabel()
        Me.LblNrHabitantes = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(328, 39)
        Me.sbbButtonBar.TabIndex = 0
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Empresa"
        SUButtonBarButton2.Visible = True
        '
        'Label5
        '
        Me.Label5.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label5.AutoSize = False
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(100, 123)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 17)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Resultado:"
        '
        'lblResultado
        '
        Me.lblResultado.AutoSize = False
        Me.lblResultado.BackColor = System.Drawing.Color.Magenta
        Me.lblResultado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblResultado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblResultado.Location = New System.Drawing.Point(204, 123)
        Me.lblResultado.Name = "lblResultado"
        Me.lblResultado.Size = New System.Drawing.Size(107, 17)
        Me.lblResultado.TabIndex = 2
        '
        'lblEmpresa
        '
        Me.lblEmpresa.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbCenter
        Me.lblEmpresa.AutoSize = False
        Me.lblEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.lblEmpresa.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEmpresa.Location = New System.Drawing.Point(2, 39)
        Me.lblEmpresa.Name = "lblEmpresa"
        Me.lblEmpresa.Size = New System.Drawing.Size(305, 19)
        Me.lblEmpresa.TabIndex = 4
        Me.lblEmpresa.Text = "Empresa"
        '
        'lblServidoresHabitantes
        '
        Me.lblServidoresHabitantes.AutoSize = False
        Me.lblServidoresHabitantes.BackColor = System.Drawing.Color.Magenta
        Me.lblServidoresHabitantes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServidoresHabitantes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblServidoresHabitantes.Location = New System.Drawing.Point(204, 149)
        Me.lblServidoresHabitantes.Name = "lblServidoresHabitantes"
        Me.lblServidoresHabitantes.Size = New System.Drawing.Size(107, 17)
        Me.lblServidoresHabitantes.TabIndex = 9
        '
        'LblNrServidores
        '
        Me.LblNrServidores.AutoSize = False
        Me.LblNrServidores.BackColor = System.Drawing.Color.Magenta
        Me.LblNrServidores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNrServidores.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNrServidores.Location = New System.Drawing.Point(205, 67)
        Me.LblNrServidores.Name = "LblNrServidores"
        Me.LblNrServidores.Size = New System.Drawing.Size(89, 17)
        Me.LblNrServidores.TabIndex = 8
        '
        'LblNrHabitantes
        '
        Me.LblNrHabitantes.AutoSize = False
        Me.LblNrHabitantes.BackColor = System.Drawing.Color.Magenta
        Me.LblNrHabitantes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNrHabitantes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNrHabitantes.Location = New System.Drawing.Point(205, 95)
        Me.LblNrHabitantes.Name = "LblNrHabitantes"
        Me.LblNrHabitantes.Size = New System.Drawing.Size(89, 17)
        Me.LblNrHabitantes.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label3.AutoSize = False
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(138, 149)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 17)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Índice:"
        '
        'Label2
        '
        Me.Label2.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label2.AutoSize = False
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(13, 95)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(167, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Número Habitantes do Município:"
        '
        'Label1
        '
        Me.Label1.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.Label1.AutoSize = False
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(75, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 17)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Número Servidores:"
        '
        'frmServidoresHabitantes
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(328, 187)
        Me.HelpContextID = 144000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(193, 162)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmServidoresHabitantes"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Servidores/Habitantes"
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblResultado)
        Me.Controls.Add(Me.lblEmpresa)
        Me.Controls.Add(Me.lblServidoresHabitantes)
        Me.Controls.Add(Me.LblNrServidores)
        Me.Controls.Add(Me.LblNrHabitantes)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents lblResultado As SUControls.SULabel
    Public WithEvents lblEmpresa As SUControls.SULabel
    Public WithEvents lblServidoresHabitantes As SUControls.SULabel
    Public WithEvents LblNrServidores As SUControls.SULabel
    Public WithEvents LblNrHabitantes As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
End Class
