<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmGrupoSalarioFaixa
    Inherits frmBase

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
        Dim SUButtonBarButton1 As Global.SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As Global.SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As Global.SUControls.SUButtonBarButton = New Global.SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As Global.SUControls.SUGridLayout = New Global.SUControls.SUGridLayout()
        Dim SUGridColumn1 As Global.SUControls.SUGridColumn = New Global.SUControls.SUGridColumn()
        Dim SUGridColumn2 As Global.SUControls.SUGridColumn = New Global.SUControls.SUGridColumn()
        Dim SUGridColumn3 As Global.SUControls.SUGridColumn = New Global.SUControls.SUGridColumn()
        Dim SUGridColumn4 As Global.SUControls.SUGridColumn = New Global.SUControls.SUGridColumn()
        Dim SUGridColumn5 As Global.SUControls.SUGridColumn = New Global.SUControls.SUGridColumn()
        Dim SUGridColumn6 As Global.SUControls.SUGridColumn = New Global.SUControls.SUGridColumn()
        Dim SUGridColumn7 As Global.SUControls.SUGridColumn = New Global.SUControls.SUGridColumn()
        Dim SUGridColumn8 As Global.SUControls.SUGridColumn = New Global.SUControls.SUGridColumn()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGrupoSalarioFaixa))
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.msknrNivelCargo = New SUControls.SUMask()
        Me.trgFaixa = New SUControls.SUGrid()
        Me.cmdU = New SUControls.SUCommandButton()
        Me.cmdX = New SUControls.SUCommandButton()
        Me.cmdD = New SUControls.SUCommandButton()
        Me.mskCdCargo = New SUControls.SUMask()
        Me.cmdUltimoCargo = New SUControls.SUFocusButton()
        Me.cmdPrimeiroCargo = New SUControls.SUFocusButton()
        Me.cmdCargoAnterior = New SUControls.SUFocusButton()
        Me.cmdProximoCargo = New SUControls.SUFocusButton()
        Me.lblDsCargo = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrNivelCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgFaixa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(643, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'msknrNivelCargo
        '
        Me.msknrNivelCargo.Alignment = SUControls.SUMaskAlignment.Right
        Me.msknrNivelCargo.Caption = "Nível Salarial do Cargo:"
        Me.msknrNivelCargo.ConsiderNullAsZero = False
        Me.msknrNivelCargo.DataType = SUControls.SUMaskDataType.Numeric
        Me.msknrNivelCargo.DescriptionLength = 37
        Me.msknrNivelCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrNivelCargo.HelpButton = True
        Me.msknrNivelCargo.KeyPreview = True
        Me.msknrNivelCargo.Location = New System.Drawing.Point(6, 83)
        Me.msknrNivelCargo.Mask = "###0"
        Me.msknrNivelCargo.Name = "msknrNivelCargo"
        Me.msknrNivelCargo.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.msknrNivelCargo.Size = New System.Drawing.Size(594, 20)
        Me.msknrNivelCargo.TabIndex = 1
        '
        'trgFaixa
        '
        Me.trgFaixa.AutoRedraw = True
        Me.trgFaixa.Editable = True
        Me.trgFaixa.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFaixa.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Estrutura"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "###"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 14
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 20
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Grupo"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "####"
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 10
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Seq."
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn4.Mask = "#0"
        SUGridColumn4.Required = True
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 9
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn5.Header = "Faixa"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn5.Length = 0
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 34
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn6.Header = "Valor"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn6.Length = 0
        SUGridColumn6.Mask = "##########0.00"
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 10
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn7.Editable = True
        SUGridColumn7.Mask = "&&&&&"
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn8.DataType = SUControls.SUGridColumnDataType.Numeric
        SUGridColumn8.Header = "nrID"
        SUGridColumn8.Mask = "#0"
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 9
        SUGridColumn8.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn5)
        SUGridLayout1.Columns.Add(SUGridColumn6)
        SUGridLayout1.Columns.Add(SUGridColumn7)
        SUGridLayout1.Columns.Add(SUGridColumn8)
        Me.trgFaixa.Layouts.Add(SUGridLayout1)
        Me.trgFaixa.LineInsertType = SUControls.SUGridLineInsertType.Normal
        Me.trgFaixa.Location = New System.Drawing.Point(6, 111)
        Me.trgFaixa.Name = "trgFaixa"
        Me.trgFaixa.RemoveEmptyRowOnExit = True
        Me.trgFaixa.Size = New System.Drawing.Size(630, 160)
        Me.trgFaixa.TabIndex = 3
        '
        'cmdU
        '
        Me.cmdU.BackColor = System.Drawing.SystemColors.Control
        Me.cmdU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdU.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdU.Location = New System.Drawing.Point(512, 411)
        Me.cmdU.Name = "cmdU"
        Me.cmdU.Size = New System.Drawing.Size(59, 19)
        Me.cmdU.TabIndex = 8
        Me.cmdU.Text = "&U"
        Me.cmdU.UseVisualStyleBackColor = False
        Me.cmdU.Visible = False
        '
        'cmdX
        '
        Me.cmdX.BackColor = System.Drawing.SystemColors.Control
        Me.cmdX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdX.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdX.Location = New System.Drawing.Point(472, 411)
        Me.cmdX.Name = "cmdX"
        Me.cmdX.Size = New System.Drawing.Size(59, 19)
        Me.cmdX.TabIndex = 9
        Me.cmdX.Text = "&X"
        Me.cmdX.UseVisualStyleBackColor = False
        Me.cmdX.Visible = False
        '
        'cmdD
        '
        Me.cmdD.BackColor = System.Drawing.SystemColors.Control
        Me.cmdD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdD.Location = New System.Drawing.Point(548, 411)
        Me.cmdD.Name = "cmdD"
        Me.cmdD.Size = New System.Drawing.Size(59, 19)
        Me.cmdD.TabIndex = 10
        Me.cmdD.Text = "&D"
        Me.cmdD.UseVisualStyleBackColor = False
        Me.cmdD.Visible = False
        '
        'mskCdCargo
        '
        Me.mskCdCargo.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdCargo.Caption = "Cargo:"
        Me.mskCdCargo.ConsiderNullAsZero = False
        Me.mskCdCargo.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCargo.HelpButton = True
        Me.mskCdCargo.KeyPreview = True
        Me.mskCdCargo.Location = New System.Drawing.Point(86, 55)
        Me.mskCdCargo.Mask = "####"
        Me.mskCdCargo.Name = "mskCdCargo"
        Me.mskCdCargo.Scrollbars = SUControls.SUMaskScrollbars.Automatic
        Me.mskCdCargo.Size = New System.Drawing.Size(99, 20)
        Me.mskCdCargo.TabIndex = 0
        '
        'cmdUltimoCargo
        '
        Me.cmdUltimoCargo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoCargo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoCargo.Image = CType(resources.GetObject("cmdUltimoCargo.Image"), System.Drawing.Image)
        Me.cmdUltimoCargo.Location = New System.Drawing.Point(236, 55)
        Me.cmdUltimoCargo.Name = "cmdUltimoCargo"
        Me.cmdUltimoCargo.Picture = CType(resources.GetObject("cmdUltimoCargo.Picture"), System.Drawing.Image)
        Me.cmdUltimoCargo.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoCargo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoCargo.TabIndex = 7
        Me.cmdUltimoCargo.TabStop = False
        Me.cmdUltimoCargo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoCargo.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroCargo
        '
        Me.cmdPrimeiroCargo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroCargo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroCargo.Image = CType(resources.GetObject("cmdPrimeiroCargo.Image"), System.Drawing.Image)
        Me.cmdPrimeiroCargo.Location = New System.Drawing.Point(185, 55)
        Me.cmdPrimeiroCargo.Name = "cmdPrimeiroCargo"
        Me.cmdPrimeiroCargo.Picture = CType(resources.GetObject("cmdPrimeiroCargo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroCargo.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroCargo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroCargo.TabIndex = 11
        Me.cmdPrimeiroCargo.TabStop = False
        Me.cmdPrimeiroCargo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroCargo.UseVisualStyleBackColor = False
        '
        'cmdCargoAnterior
        '
        Me.cmdCargoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdCargoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdCargoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCargoAnterior.Image = CType(resources.GetObject("cmdCargoAnterior.Image"), System.Drawing.Image)
        Me.cmdCargoAnterior.Location = New System.Drawing.Point(202, 55)
        Me.cmdCargoAnterior.Name = "cmdCargoAnterior"
        Me.cmdCargoAnterior.Picture = CType(resources.GetObject("cmdCargoAnterior.Picture"), System.Drawing.Image)
        Me.cmdCargoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdCargoAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdCargoAnterior.TabIndex = 4
        Me.cmdCargoAnterior.TabStop = False
        Me.cmdCargoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCargoAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximoCargo
        '
        Me.cmdProximoCargo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoCargo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoCargo.Image = CType(resources.GetObject("cmdProximoCargo.Image"), System.Drawing.Image)
        Me.cmdProximoCargo.Location = New System.Drawing.Point(219, 55)
        Me.cmdProximoCargo.Name = "cmdProximoCargo"
        Me.cmdProximoCargo.Picture = CType(resources.GetObject("cmdProximoCargo.Picture"), System.Drawing.Image)
        Me.cmdProximoCargo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoCargo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoCargo.TabIndex = 5
        Me.cmdProximoCargo.TabStop = False
        Me.cmdProximoCargo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoCargo.UseVisualStyleBackColor = False
        '
        'lblDsCargo
        '
        Me.lblDsCargo.BackColor = System.Drawing.Color.White
        Me.lblDsCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsCargo.Location = New System.Drawing.Point(260, 55)
        Me.lblDsCargo.Name = "lblDsCargo"
        Me.lblDsCargo.Size = New System.Drawing.Size(323, 21)
        Me.lblDsCargo.TabIndex = 6
        '
        'frmGrupoSalarioFaixa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(643, 276)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.msknrNivelCargo)
        Me.Controls.Add(Me.trgFaixa)
        Me.Controls.Add(Me.cmdU)
        Me.Controls.Add(Me.cmdX)
        Me.Controls.Add(Me.cmdD)
        Me.Controls.Add(Me.mskCdCargo)
        Me.Controls.Add(Me.cmdUltimoCargo)
        Me.Controls.Add(Me.cmdPrimeiroCargo)
        Me.Controls.Add(Me.cmdCargoAnterior)
        Me.Controls.Add(Me.cmdProximoCargo)
        Me.Controls.Add(Me.lblDsCargo)
        Me.HelpContextID = 14000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(306, 119)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGrupoSalarioFaixa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Nível Salarial do Cargo"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrNivelCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgFaixa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCargo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents msknrNivelCargo As SUControls.SUMask
    Public WithEvents trgFaixa As SUControls.SUGrid
    Public WithEvents cmdU As SUControls.SUCommandButton
    Public WithEvents cmdX As SUControls.SUCommandButton
    Public WithEvents cmdD As SUControls.SUCommandButton
    Public WithEvents mskCdCargo As SUControls.SUMask
    Public WithEvents cmdUltimoCargo As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroCargo As SUControls.SUFocusButton
    Public WithEvents cmdCargoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoCargo As SUControls.SUFocusButton
    Public WithEvents lblDsCargo As SUControls.SULabel
End Class
