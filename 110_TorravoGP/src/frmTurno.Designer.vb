<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTurno
    Inherits Torravo.GP.frmBase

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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Construtor do Windows Form.
    'Pode ser modificado no Construtor do Windows Form.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTurno))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdProximoTurno = New SUControls.SUFocusButton()
        Me.cmdTurnoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroTurno = New SUControls.SUFocusButton()
        Me.cmdUltimoTurno = New SUControls.SUFocusButton()
        Me.mskcdTurno = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsTurno = New SUControls.SUMask()
        Me.chkHorNoturno = New SUControls.SUCheckBox()
        CType(Me.mskcdTurno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsTurno, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdProximoTurno
        '
        Me.cmdProximoTurno.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoTurno.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoTurno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoTurno.Image = CType(resources.GetObject("cmdProximoTurno.Image"), System.Drawing.Image)
        Me.cmdProximoTurno.Location = New System.Drawing.Point(147, 59)
        Me.cmdProximoTurno.Name = "cmdProximoTurno"
        Me.cmdProximoTurno.Picture = CType(resources.GetObject("cmdProximoTurno.Picture"), System.Drawing.Image)
        Me.cmdProximoTurno.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoTurno.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoTurno.TabIndex = 2
        Me.cmdProximoTurno.TabStop = False
        Me.cmdProximoTurno.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoTurno.UseVisualStyleBackColor = False
        '
        'cmdTurnoAnterior
        '
        Me.cmdTurnoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdTurnoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTurnoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTurnoAnterior.Image = CType(resources.GetObject("cmdTurnoAnterior.Image"), System.Drawing.Image)
        Me.cmdTurnoAnterior.Location = New System.Drawing.Point(132, 59)
        Me.cmdTurnoAnterior.Name = "cmdTurnoAnterior"
        Me.cmdTurnoAnterior.Picture = CType(resources.GetObject("cmdTurnoAnterior.Picture"), System.Drawing.Image)
        Me.cmdTurnoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdTurnoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdTurnoAnterior.TabIndex = 3
        Me.cmdTurnoAnterior.TabStop = False
        Me.cmdTurnoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdTurnoAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroTurno
        '
        Me.cmdPrimeiroTurno.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroTurno.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroTurno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroTurno.Image = CType(resources.GetObject("cmdPrimeiroTurno.Image"), System.Drawing.Image)
        Me.cmdPrimeiroTurno.Location = New System.Drawing.Point(116, 59)
        Me.cmdPrimeiroTurno.Name = "cmdPrimeiroTurno"
        Me.cmdPrimeiroTurno.Picture = CType(resources.GetObject("cmdPrimeiroTurno.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroTurno.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroTurno.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroTurno.TabIndex = 4
        Me.cmdPrimeiroTurno.TabStop = False
        Me.cmdPrimeiroTurno.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroTurno.UseVisualStyleBackColor = False
        '
        'cmdUltimoTurno
        '
        Me.cmdUltimoTurno.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoTurno.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoTurno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoTurno.Image = CType(resources.GetObject("cmdUltimoTurno.Image"), System.Drawing.Image)
        Me.cmdUltimoTurno.Location = New System.Drawing.Point(163, 59)
        Me.cmdUltimoTurno.Name = "cmdUltimoTurno"
        Me.cmdUltimoTurno.Picture = CType(resources.GetObject("cmdUltimoTurno.Picture"), System.Drawing.Image)
        Me.cmdUltimoTurno.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoTurno.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoTurno.TabIndex = 5
        Me.cmdUltimoTurno.TabStop = False
        Me.cmdUltimoTurno.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoTurno.UseVisualStyleBackColor = False
        '
        'mskcdTurno
        '
        Me.mskcdTurno.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdTurno.Caption = "Código:"
        Me.mskcdTurno.ConsiderNullAsZero = False
        Me.mskcdTurno.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdTurno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTurno.HelpButton = True
        Me.mskcdTurno.KeyPreview = True
        Me.mskcdTurno.Location = New System.Drawing.Point(29, 59)
        Me.mskcdTurno.Mask = "##"
        Me.mskcdTurno.Name = "mskcdTurno"
        Me.mskcdTurno.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTurno.Size = New System.Drawing.Size(86, 20)
        Me.mskcdTurno.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
        SUButtonBarButton3.CausesValidation = False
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
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(349, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'txtdsTurno
        '
        Me.txtdsTurno.Caption = "Descrição:"
        Me.txtdsTurno.ConsiderNullAsZero = False
        Me.txtdsTurno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsTurno.KeyPreview = True
        Me.txtdsTurno.Location = New System.Drawing.Point(13, 88)
        Me.txtdsTurno.MaxLength = 15
        Me.txtdsTurno.Name = "txtdsTurno"
        Me.txtdsTurno.Size = New System.Drawing.Size(311, 20)
        Me.txtdsTurno.TabIndex = 1
        '
        'chkHorNoturno
        '
        Me.chkHorNoturno.BackColor = System.Drawing.SystemColors.Control
        Me.chkHorNoturno.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkHorNoturno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHorNoturno.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHorNoturno.Location = New System.Drawing.Point(19, 117)
        Me.chkHorNoturno.Name = "chkHorNoturno"
        Me.chkHorNoturno.Size = New System.Drawing.Size(71, 18)
        Me.chkHorNoturno.TabIndex = 13
        Me.chkHorNoturno.Text = "&Noturno:"
        Me.chkHorNoturno.UseVisualStyleBackColor = False
        '
        'frmTurno
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(349, 148)
        Me.Controls.Add(Me.chkHorNoturno)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdProximoTurno)
        Me.Controls.Add(Me.cmdTurnoAnterior)
        Me.Controls.Add(Me.cmdPrimeiroTurno)
        Me.Controls.Add(Me.cmdUltimoTurno)
        Me.Controls.Add(Me.mskcdTurno)
        Me.Controls.Add(Me.txtdsTurno)
        Me.HelpContextID = 34000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(246, 480)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTurno"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Turno"
        CType(Me.mskcdTurno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsTurno, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdProximoTurno As SUControls.SUFocusButton
    Public WithEvents cmdTurnoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroTurno As SUControls.SUFocusButton
    Public WithEvents cmdUltimoTurno As SUControls.SUFocusButton
    Public WithEvents mskcdTurno As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsTurno As SUControls.SUMask
    Public WithEvents chkHorNoturno As SUControls.SUCheckBox
End Class
