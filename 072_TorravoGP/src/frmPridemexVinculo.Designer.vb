<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPridemexVinculo
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public lbldsTopico As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPridemexVinculo))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdUltimo = New SUControls.SUFocusButton()
        Me.cmdPrimeiro = New SUControls.SUFocusButton()
        Me.cmdAnterior = New SUControls.SUFocusButton()
        Me.cmdProximo = New SUControls.SUFocusButton()
        mskcd = New SUControls.SUMask
        txtDs = New SUControls.SUMask
        sbbButtonBar = New SUControls.SUButtonBar
        lbldsTopico_039 = New SUControls.SULabel()
        lbldsTopico_000 = New SUControls.SULabel()
        CType(mskcd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(txtDs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdUltimo
        '
        Me.cmdUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimo.Image = CType(resources.GetObject("cmdUltimo.Image"), System.Drawing.Image)
        Me.cmdUltimo.Location = New System.Drawing.Point(194, 56)
        Me.cmdUltimo.Name = "cmdUltimo"
        Me.cmdUltimo.Picture = CType(resources.GetObject("cmdUltimo.Picture"), System.Drawing.Image)
        Me.cmdUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimo.TabIndex = 2
        Me.cmdUltimo.TabStop = False
        Me.cmdUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimo.UseVisualStyleBackColor = False
        '
        'cmdPrimeiro
        '
        Me.cmdPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiro.Image = CType(resources.GetObject("cmdPrimeiro.Image"), System.Drawing.Image)
        Me.cmdPrimeiro.Location = New System.Drawing.Point(141, 56)
        Me.cmdPrimeiro.Name = "cmdPrimeiro"
        Me.cmdPrimeiro.Picture = CType(resources.GetObject("cmdPrimeiro.Picture"), System.Drawing.Image)
        Me.cmdPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiro.TabIndex = 3
        Me.cmdPrimeiro.TabStop = False
        Me.cmdPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiro.UseVisualStyleBackColor = False
        '
        'cmdAnterior
        '
        Me.cmdAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnterior.Image = CType(resources.GetObject("cmdAnterior.Image"), System.Drawing.Image)
        Me.cmdAnterior.Location = New System.Drawing.Point(159, 56)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Picture = CType(resources.GetObject("cmdAnterior.Picture"), System.Drawing.Image)
        Me.cmdAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAnterior.TabIndex = 4
        Me.cmdAnterior.TabStop = False
        Me.cmdAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximo
        '
        Me.cmdProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximo.Image = CType(resources.GetObject("cmdProximo.Image"), System.Drawing.Image)
        Me.cmdProximo.Location = New System.Drawing.Point(176, 56)
        Me.cmdProximo.Name = "cmdProximo"
        Me.cmdProximo.Picture = CType(resources.GetObject("cmdProximo.Picture"), System.Drawing.Image)
        Me.cmdProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximo.TabIndex = 5
        Me.cmdProximo.TabStop = False
        Me.cmdProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximo.UseVisualStyleBackColor = False
        '
        'mskcd
        '
        Me.mskcd.ConsiderNullAsZero = False
        Me.mskcd.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcd.HelpButton = True
        Me.mskcd.HelpContextID = 315010
        Me.mskcd.KeyPreview = True
        Me.mskcd.Location = New System.Drawing.Point(92, 56)
        Me.mskcd.Mask = "###"
        Me.mskcd.Name = "mskcd"
        Me.mskcd.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcd.Size = New System.Drawing.Size(49, 20)
        Me.mskcd.TabIndex = 0
        '
        'txtDs
        '
        Me.txtDs.ConsiderNullAsZero = False
        Me.txtDs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDs.HelpContextID = 313020
        Me.txtDs.KeyPreview = True
        Me.txtDs.Location = New System.Drawing.Point(92, 79)
        Me.txtDs.MaxLength = 50
        Me.txtDs.Name = "txtDs"
        Me.txtDs.Size = New System.Drawing.Size(353, 20)
        Me.txtDs.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(470, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'lbldsTopico_039
        '
        Me.lbldsTopico_039.AutoSize = True
        Me.lbldsTopico_039.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsTopico_039.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbldsTopico_039.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTopico_039.Location = New System.Drawing.Point(40, 60)
        Me.lbldsTopico_039.Name = "lbldsTopico_039"
        Me.lbldsTopico_039.Size = New System.Drawing.Size(43, 13)
        Me.lbldsTopico_039.TabIndex = 8
        Me.lbldsTopico_039.Text = "Código:"
        Me.lbldsTopico_039.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTopico_039.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsTopico_000
        '
        Me.lbldsTopico_000.AutoSize = True
        Me.lbldsTopico_000.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsTopico_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lbldsTopico_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTopico_000.Location = New System.Drawing.Point(25, 82)
        Me.lbldsTopico_000.Name = "lbldsTopico_000"
        Me.lbldsTopico_000.Size = New System.Drawing.Size(58, 13)
        Me.lbldsTopico_000.TabIndex = 7
        Me.lbldsTopico_000.Text = "Descrição:"
        Me.lbldsTopico_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTopico_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmPridemexVinculo
        '
        Me.AutoRedraw = True
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(470, 114)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdUltimo)
        Me.Controls.Add(Me.cmdPrimeiro)
        Me.Controls.Add(Me.cmdAnterior)
        Me.Controls.Add(Me.cmdProximo)
        Me.Controls.Add(Me.mskcd)
        Me.Controls.Add(Me.txtDs)
        Me.Controls.Add(Me.lbldsTopico_039)
        Me.Controls.Add(Me.lbldsTopico_000)
        Me.HelpContextID = 315000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(170, 204)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmPridemexVinculo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Vínculo Empregatício PRIDEMEX"
        CType(mskcd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(txtDs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdUltimo As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiro As SUControls.SUFocusButton
    Public WithEvents cmdAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximo As SUControls.SUFocusButton
    Public WithEvents mskcd As SUControls.SUMask
    Public WithEvents txtDs As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lbldsTopico_039 As SUControls.SULabel
    Public WithEvents lbldsTopico_000 As SUControls.SULabel
#End Region
End Class
