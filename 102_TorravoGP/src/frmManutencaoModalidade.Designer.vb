<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManutencaoModalidade
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
    <Diagnostics.DebuggerNonUserCode()> _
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
    <Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmManutencaoModalidade))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdTodosIni = New SUControls.SUCommandButton()
        Me.cmdEspecificoIni = New SUControls.SUCommandButton()
        Me.cmdEspecificoFim = New SUControls.SUCommandButton()
        Me.cmdtodosFim = New SUControls.SUCommandButton()
        Me.chkCompetencia13 = New SUControls.SUCheckBox()
        Me.cboModalidadeFim = New SUControls.SUComboBox()
        Me.cboModalidadeIni = New SUControls.SUComboBox()
        Me.lstModalidadeFim = New SUControls.SUListBox()
        Me.lstModalidadeini = New SUControls.SUListBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.Label3 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdTodosIni
        '
        Me.cmdTodosIni.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodosIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodosIni.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodosIni.Location = New System.Drawing.Point(387, 284)
        Me.cmdTodosIni.Name = "cmdTodosIni"
        Me.cmdTodosIni.Size = New System.Drawing.Size(38, 29)
        Me.cmdTodosIni.TabIndex = 10
        Me.cmdTodosIni.Text = "<<"
        '
        'cmdEspecificoIni
        '
        Me.cmdEspecificoIni.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEspecificoIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEspecificoIni.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEspecificoIni.Location = New System.Drawing.Point(387, 246)
        Me.cmdEspecificoIni.Name = "cmdEspecificoIni"
        Me.cmdEspecificoIni.Size = New System.Drawing.Size(38, 29)
        Me.cmdEspecificoIni.TabIndex = 9
        Me.cmdEspecificoIni.Text = "<"
        '
        'cmdEspecificoFim
        '
        Me.cmdEspecificoFim.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEspecificoFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEspecificoFim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEspecificoFim.Location = New System.Drawing.Point(387, 208)
        Me.cmdEspecificoFim.Name = "cmdEspecificoFim"
        Me.cmdEspecificoFim.Size = New System.Drawing.Size(38, 29)
        Me.cmdEspecificoFim.TabIndex = 8
        Me.cmdEspecificoFim.Text = ">"
        '
        'cmdtodosFim
        '
        Me.cmdtodosFim.BackColor = System.Drawing.SystemColors.Control
        Me.cmdtodosFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdtodosFim.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdtodosFim.Location = New System.Drawing.Point(387, 168)
        Me.cmdtodosFim.Name = "cmdtodosFim"
        Me.cmdtodosFim.Size = New System.Drawing.Size(38, 29)
        Me.cmdtodosFim.TabIndex = 7
        Me.cmdtodosFim.Text = ">>"
        '
        'chkCompetencia13
        '
        Me.chkCompetencia13.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.chkCompetencia13.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompetencia13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompetencia13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompetencia13.Location = New System.Drawing.Point(212, 48)
        Me.chkCompetencia13.Name = "chkCompetencia13"
        Me.chkCompetencia13.Size = New System.Drawing.Size(110, 19)
        Me.chkCompetencia13.TabIndex = 1
        Me.chkCompetencia13.Text = "Competência 1&3:"
        '
        'cboModalidadeFim
        '
        Me.cboModalidadeFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboModalidadeFim.Location = New System.Drawing.Point(442, 118)
        Me.cboModalidadeFim.Name = "cboModalidadeFim"
        Me.cboModalidadeFim.Size = New System.Drawing.Size(363, 21)
        Me.cboModalidadeFim.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboModalidadeFim.TabIndex = 5
        '
        'cboModalidadeIni
        '
        Me.cboModalidadeIni.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboModalidadeIni.Location = New System.Drawing.Point(10, 118)
        Me.cboModalidadeIni.Name = "cboModalidadeIni"
        Me.cboModalidadeIni.Size = New System.Drawing.Size(363, 21)
        Me.cboModalidadeIni.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboModalidadeIni.TabIndex = 3
        '
        'lstModalidadeFim
        '
        Me.lstModalidadeFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstModalidadeFim.Location = New System.Drawing.Point(442, 151)
        Me.lstModalidadeFim.MultiSelect = VBLibrary.VBRUN.MultiSelectConstants.vbMultiSelectExtended
        Me.lstModalidadeFim.Name = "lstModalidadeFim"
        Me.lstModalidadeFim.Size = New System.Drawing.Size(360, 199)
        Me.lstModalidadeFim.Sorted = True
        Me.lstModalidadeFim.TabIndex = 6
        '
        'lstModalidadeini
        '
        Me.lstModalidadeini.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstModalidadeini.Location = New System.Drawing.Point(9, 150)
        Me.lstModalidadeini.MultiSelect = VBLibrary.VBRUN.MultiSelectConstants.vbMultiSelectExtended
        Me.lstModalidadeini.Name = "lstModalidadeini"
        Me.lstModalidadeini.Size = New System.Drawing.Size(363, 199)
        Me.lstModalidadeini.Sorted = True
        Me.lstModalidadeini.TabIndex = 4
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(813, 39)
        Me.sbbButtonBar.TabIndex = 2
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton2.Visible = True
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Competência:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.HelpButton = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(9, 48)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.Spin
        Me.mskdtCompetencia.Size = New System.Drawing.Size(161, 19)
        Me.mskdtCompetencia.TabIndex = 0
        Me.mskdtCompetencia.Text = ""
        Me.mskdtCompetencia.Version = SUControls.SUMaskButton.Calendario
        '
        'Label3
        '
        Me.Label3.AutoSize = False
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(442, 97)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(237, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Modalidade de Destino:"
        '
        'Label2
        '
        Me.Label2.AutoSize = False
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(10, 97)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(199, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Modalidade de Origem:"
        '
        'frmManutencaoModalidade
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(813, 359)
        Me.HelpContextID = 128000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(257, 121)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmManutencaoModalidade"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Manutenção da Modalidade"
        Me.Controls.Add(Me.cmdTodosIni)
        Me.Controls.Add(Me.cmdEspecificoIni)
        Me.Controls.Add(Me.cmdEspecificoFim)
        Me.Controls.Add(Me.cmdtodosFim)
        Me.Controls.Add(Me.chkCompetencia13)
        Me.Controls.Add(Me.cboModalidadeFim)
        Me.Controls.Add(Me.cboModalidadeIni)
        Me.Controls.Add(Me.lstModalidadeFim)
        Me.Controls.Add(Me.lstModalidadeini)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskdtCompetencia)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdTodosIni As SUControls.SUCommandButton
    Public WithEvents cmdEspecificoIni As SUControls.SUCommandButton
    Public WithEvents cmdEspecificoFim As SUControls.SUCommandButton
    Public WithEvents cmdtodosFim As SUControls.SUCommandButton
    Public WithEvents chkCompetencia13 As SUControls.SUCheckBox
    Public WithEvents cboModalidadeFim As SUControls.SUComboBox
    Public WithEvents cboModalidadeIni As SUControls.SUComboBox
    Public WithEvents lstModalidadeFim As SUControls.SUListBox
    Public WithEvents lstModalidadeini As SUControls.SUListBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
End Class
