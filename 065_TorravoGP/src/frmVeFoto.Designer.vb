<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVeFoto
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVeFoto))
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.opt5 = New SUControls.SUOptionButton()
        Me.opt4 = New SUControls.SUOptionButton()
        Me.Panel3D1 = New SUControls.SUPictureBox()
        Me.ImgFoto = New SUControls.SUImage()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.File1 = New SUControls.SUFileListBox()
        Me.Unidade1 = New SUControls.SUDriveListBox()
        Me.Checa1 = New SUControls.SUCheckBox()
        Me.opt3 = New SUControls.SUOptionButton()
        Me.opt2 = New SUControls.SUOptionButton()
        Me.opt1 = New SUControls.SUOptionButton()
        Me.Dir1 = New SUControls.SUDirListBox()
        CType(Me.Panel3D1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3D1.SuspendLayout()
        CType(Me.ImgFoto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.File1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Unidade1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dir1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'opt5
        '
        Me.opt5.BackColor = System.Drawing.SystemColors.Control
        Me.opt5.Caption = "GI&F"
        Me.opt5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opt5.HelpContextID = 179040
        Me.opt5.Location = New System.Drawing.Point(181, 112)
        Me.opt5.Name = "opt5"
        Me.opt5.Size = New System.Drawing.Size(157, 18)
        Me.opt5.TabIndex = 5
        Me.opt5.TabStop = True
        '
        'opt4
        '
        Me.opt4.BackColor = System.Drawing.SystemColors.Control
        Me.opt4.Caption = "&JPG e JPEG"
        Me.opt4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opt4.HelpContextID = 179040
        Me.opt4.Location = New System.Drawing.Point(181, 93)
        Me.opt4.Name = "opt4"
        Me.opt4.Size = New System.Drawing.Size(157, 18)
        Me.opt4.TabIndex = 4
        Me.opt4.TabStop = True
        '
        'Panel3D1
        '
        Me.Panel3D1.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Panel3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3D1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel3D1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.Panel3D1.Controls.Add(Me.ImgFoto)
        Me.Panel3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel3D1.Location = New System.Drawing.Point(420, 61)
        Me.Panel3D1.Name = "Panel3D1"
        Me.Panel3D1.Size = New System.Drawing.Size(107, 111)
        Me.Panel3D1.TabIndex = 9
        '
        'ImgFoto
        '
        Me.ImgFoto.Appearance = CType(0, VBLibrary.VB6AppearanceConstants)
        Me.ImgFoto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImgFoto.Location = New System.Drawing.Point(2, 2)
        Me.ImgFoto.Name = "ImgFoto"
        Me.ImgFoto.Size = New System.Drawing.Size(103, 107)
        Me.ImgFoto.Stretch = True
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton5.AccessKey = Global.Microsoft.VisualBasic.ChrW(71)
        SUButtonBarButton5.CausesValidation = True
        SUButtonBarButton5.Default = True
        SUButtonBarButton5.Enabled = False
        SUButtonBarButton5.Name = "sbbButtonBar_B01"
        SUButtonBarButton5.SeparatorAfter = False
        SUButtonBarButton5.Tag = ""
        SUButtonBarButton5.Text = "Grava"
        SUButtonBarButton5.Visible = True
        SUButtonBarButton6.AccessKey = Global.Microsoft.VisualBasic.ChrW(69)
        SUButtonBarButton6.CausesValidation = False
        SUButtonBarButton6.Default = True
        SUButtonBarButton6.Enabled = True
        SUButtonBarButton6.Name = "sbbButtonBar_B02"
        SUButtonBarButton6.SeparatorAfter = False
        SUButtonBarButton6.Tag = ""
        SUButtonBarButton6.Text = "Exclui"
        SUButtonBarButton6.Visible = True
        SUButtonBarButton7.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
        SUButtonBarButton7.CausesValidation = False
        SUButtonBarButton7.Default = True
        SUButtonBarButton7.Enabled = True
        SUButtonBarButton7.Name = "sbbButtonBar_B03"
        SUButtonBarButton7.SeparatorAfter = False
        SUButtonBarButton7.Tag = ""
        SUButtonBarButton7.Text = "Limpa"
        SUButtonBarButton7.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton7)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(572, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'File1
        '
        Me.File1.Appearance = CType(0, VBLibrary.VB6AppearanceConstants)
        Me.File1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.File1.HelpContextID = 179020
        Me.File1.Location = New System.Drawing.Point(18, 149)
        Me.File1.Name = "File1"
        Me.File1.Size = New System.Drawing.Size(145, 93)
        Me.File1.TabIndex = 7
        '
        'Unidade1
        '
        Me.Unidade1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Unidade1.HelpContextID = 179050
        Me.Unidade1.Location = New System.Drawing.Point(181, 135)
        Me.Unidade1.Name = "Unidade1"
        Me.Unidade1.Size = New System.Drawing.Size(149, 21)
        Me.Unidade1.TabIndex = 6
        '
        'Checa1
        '
        Me.Checa1.BackColor = System.Drawing.SystemColors.Control
        Me.Checa1.Enabled = False
        Me.Checa1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Checa1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Checa1.HelpContextID = 179070
        Me.Checa1.Location = New System.Drawing.Point(420, 195)
        Me.Checa1.Name = "Checa1"
        Me.Checa1.Size = New System.Drawing.Size(155, 18)
        Me.Checa1.TabIndex = 8
        Me.Checa1.TabStop = False
        Me.Checa1.Text = "&Ajusta imagem ao campo"
        Me.Checa1.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
        Me.Checa1.Visible = False
        '
        'opt3
        '
        Me.opt3.BackColor = System.Drawing.SystemColors.Control
        Me.opt3.Caption = "Ícones (&ICO)"
        Me.opt3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opt3.HelpContextID = 179040
        Me.opt3.Location = New System.Drawing.Point(181, 75)
        Me.opt3.Name = "opt3"
        Me.opt3.Size = New System.Drawing.Size(157, 18)
        Me.opt3.TabIndex = 3
        Me.opt3.TabStop = True
        '
        'opt2
        '
        Me.opt2.BackColor = System.Drawing.SystemColors.Control
        Me.opt2.Caption = "&Metarquivos (WMF)"
        Me.opt2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opt2.HelpContextID = 179040
        Me.opt2.Location = New System.Drawing.Point(181, 57)
        Me.opt2.Name = "opt2"
        Me.opt2.Size = New System.Drawing.Size(157, 18)
        Me.opt2.TabIndex = 2
        Me.opt2.TabStop = True
        '
        'opt1
        '
        Me.opt1.BackColor = System.Drawing.SystemColors.Control
        Me.opt1.Caption = "Mapas de &Bits (BMP)"
        Me.opt1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.opt1.HelpContextID = 179030
        Me.opt1.Location = New System.Drawing.Point(180, 41)
        Me.opt1.Name = "opt1"
        Me.opt1.Size = New System.Drawing.Size(157, 18)
        Me.opt1.TabIndex = 1
        Me.opt1.TabStop = True
        Me.opt1.Value = True
        '
        'Dir1
        '
        Me.Dir1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dir1.HelpContextID = 179010
        Me.Dir1.Location = New System.Drawing.Point(18, 43)
        Me.Dir1.Name = "Dir1"
        Me.Dir1.Size = New System.Drawing.Size(145, 81)
        Me.Dir1.TabIndex = 0
        '
        'frmVeFoto
        '
        Me.AutoRedraw = True
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(572, 276)
        Me.Controls.Add(Me.opt5)
        Me.Controls.Add(Me.opt4)
        Me.Controls.Add(Me.Panel3D1)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.File1)
        Me.Controls.Add(Me.Unidade1)
        Me.Controls.Add(Me.Checa1)
        Me.Controls.Add(Me.opt3)
        Me.Controls.Add(Me.opt2)
        Me.Controls.Add(Me.opt1)
        Me.Controls.Add(Me.Dir1)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.HelpContextID = 48000
        Me.KeyPreview = True
        Me.LinkMode = CType(1, Short)
        Me.LinkTopic = "Form1"
        Me.Location = New System.Drawing.Point(100, 131)
        Me.Name = "frmVeFoto"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Visualizador de Fotos"
        Me.Panel3D1.ResumeLayout(False)
        CType(Me.Panel3D1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImgFoto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.File1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Unidade1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dir1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents opt5 As SUControls.SUOptionButton
    Public WithEvents opt4 As SUControls.SUOptionButton
    Public WithEvents Panel3D1 As SUControls.SUPictureBox
    Public WithEvents ImgFoto As SUControls.SUImage
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents File1 As SUControls.SUFileListBox
    Public WithEvents Unidade1 As SUControls.SUDriveListBox
    Public WithEvents Checa1 As SUControls.SUCheckBox
    Public WithEvents opt3 As SUControls.SUOptionButton
    Public WithEvents opt2 As SUControls.SUOptionButton
    Public WithEvents opt1 As SUControls.SUOptionButton
    Public WithEvents Dir1 As SUControls.SUDirListBox


End Class
