<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataMovimento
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDataMovimento))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdConsulta = New SUControls.SUFocusButton()
        Me.cmbGrupo = New SUControls.SUComboBox()
        Me.mskdtMovimento = New SUControls.SUMask()
        Me.mskcdUG = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblGrupo = New SUControls.SULabel()
        Me.lbldsUnidadeGestora = New SUControls.SULabel()
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdConsulta
        '
        Me.cmdConsulta.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsulta.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsulta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsulta.Image = CType(resources.GetObject("cmdConsulta.Image"), System.Drawing.Image)
        Me.cmdConsulta.Location = New System.Drawing.Point(172, 44)
        Me.cmdConsulta.Name = "cmdConsulta"
        Me.cmdConsulta.Picture = CType(resources.GetObject("cmdConsulta.Picture"), System.Drawing.Image)
        Me.cmdConsulta.Size = New System.Drawing.Size(21, 21)
        Me.cmdConsulta.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConsulta.TabIndex = 6
        Me.cmdConsulta.TabStop = False
        Me.cmdConsulta.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConsulta.UseVisualStyleBackColor = False
        '
        'cmbGrupo
        '
        Me.cmbGrupo.BackColor = System.Drawing.Color.White
        Me.cmbGrupo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbGrupo.ForeColor = System.Drawing.Color.Black
        Me.cmbGrupo.Location = New System.Drawing.Point(116, 68)
        Me.cmbGrupo.Name = "cmbGrupo"
        Me.cmbGrupo.Size = New System.Drawing.Size(293, 21)
        Me.cmbGrupo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbGrupo.TabIndex = 1
        '
        'mskdtMovimento
        '
        Me.mskdtMovimento.Caption = "Data de Movimento:"
        Me.mskdtMovimento.ConsiderNullAsZero = False
        Me.mskdtMovimento.ConsiderNumberAsString = True
        Me.mskdtMovimento.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMovimento.HelpButton = True
        Me.mskdtMovimento.KeyPreview = True
        Me.mskdtMovimento.Location = New System.Drawing.Point(12, 96)
        Me.mskdtMovimento.Mask = "DD/MM/YYYY"
        Me.mskdtMovimento.Name = "mskdtMovimento"
        Me.mskdtMovimento.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtMovimento.Size = New System.Drawing.Size(208, 20)
        Me.mskdtMovimento.TabIndex = 2
        Me.mskdtMovimento.Version = SUControls.SUMaskButton.Versao1
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Unidade Gestora:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Int
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(24, 44)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdUG.Size = New System.Drawing.Size(148, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(586, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'lblGrupo
        '
        Me.lblGrupo.BackColor = System.Drawing.SystemColors.Control
        Me.lblGrupo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGrupo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGrupo.Location = New System.Drawing.Point(0, 72)
        Me.lblGrupo.Name = "lblGrupo"
        Me.lblGrupo.Size = New System.Drawing.Size(115, 13)
        Me.lblGrupo.TabIndex = 4
        Me.lblGrupo.Text = "Grupos de Movimento:"
        '
        'lbldsUnidadeGestora
        '
        Me.lbldsUnidadeGestora.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsUnidadeGestora.Location = New System.Drawing.Point(201, 48)
        Me.lbldsUnidadeGestora.Name = "lbldsUnidadeGestora"
        Me.lbldsUnidadeGestora.Size = New System.Drawing.Size(373, 13)
        Me.lbldsUnidadeGestora.TabIndex = 3
        '
        'frmDataMovimento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(586, 122)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdConsulta)
        Me.Controls.Add(Me.cmbGrupo)
        Me.Controls.Add(Me.mskdtMovimento)
        Me.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.lblGrupo)
        Me.Controls.Add(Me.lbldsUnidadeGestora)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(456, 234)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDataMovimento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Data de Movimentação"
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdConsulta As SUControls.SUFocusButton
    Public WithEvents cmbGrupo As SUControls.SUComboBox
    Public WithEvents mskdtMovimento As SUControls.SUMask
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblGrupo As SUControls.SULabel
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
End Class
