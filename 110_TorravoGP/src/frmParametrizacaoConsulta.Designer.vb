Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmParametrizacaoConsulta
    Inherits frmBase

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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Você pode modificá-lo usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametrizacaoConsulta))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.lstTipoProcesso = New SUControls.SUListBox()
        Me.lstProcesso = New SUControls.SUListBox()
        Me.cmdR = New SUControls.SUCommandButton()
        Me.cmdN = New SUControls.SUCommandButton()
        Me.cmdP = New SUControls.SUCommandButton()
        Me.cmdD = New SUControls.SUCommandButton()
        Me.cmdProximoTipoProcesso = New SUControls.SUFocusButton()
        Me.cmdTipoProcessoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroTipoProcesso = New SUControls.SUFocusButton()
        Me.cmdUltimoTipoProcesso = New SUControls.SUFocusButton()
        Me.mskCdTabela = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label14 = New SUControls.SULabel()
        Me.Label13 = New SUControls.SULabel()
        Me.lbldsTabela = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.pnlAviso = New SUControls.SUPictureBox()
        Me.lblPnlAviso = New SUControls.SULabel()
        CType(Me.mskCdTabela, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlAviso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAviso.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstTipoProcesso
        '
        Me.lstTipoProcesso.DragIcon = CType(resources.GetObject("lstTipoProcesso.DragIcon"), System.Drawing.Bitmap)
        Me.lstTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTipoProcesso.Location = New System.Drawing.Point(324, 82)
        Me.lstTipoProcesso.Name = "lstTipoProcesso"
        Me.lstTipoProcesso.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lstTipoProcesso.Size = New System.Drawing.Size(238, 160)
        Me.lstTipoProcesso.TabIndex = 14
        '
        'lstProcesso
        '
        Me.lstProcesso.DragIcon = CType(resources.GetObject("lstProcesso.DragIcon"), System.Drawing.Bitmap)
        Me.lstProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstProcesso.Location = New System.Drawing.Point(52, 83)
        Me.lstProcesso.Name = "lstProcesso"
        Me.lstProcesso.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstProcesso.Size = New System.Drawing.Size(238, 160)
        Me.lstProcesso.TabIndex = 13
        '
        'cmdR
        '
        Me.cmdR.BackColor = System.Drawing.SystemColors.Control
        Me.cmdR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdR.HelpContextID = 151018
        Me.cmdR.Location = New System.Drawing.Point(116, 411)
        Me.cmdR.Name = "cmdR"
        Me.cmdR.Size = New System.Drawing.Size(29, 22)
        Me.cmdR.TabIndex = 8
        Me.cmdR.Text = "&R"
        Me.cmdR.UseVisualStyleBackColor = False
        '
        'cmdN
        '
        Me.cmdN.BackColor = System.Drawing.SystemColors.Control
        Me.cmdN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdN.HelpContextID = 151030
        Me.cmdN.Location = New System.Drawing.Point(80, 409)
        Me.cmdN.Name = "cmdN"
        Me.cmdN.Size = New System.Drawing.Size(29, 22)
        Me.cmdN.TabIndex = 7
        Me.cmdN.Text = "&N"
        Me.cmdN.UseVisualStyleBackColor = False
        '
        'cmdP
        '
        Me.cmdP.BackColor = System.Drawing.SystemColors.Control
        Me.cmdP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdP.HelpContextID = 151031
        Me.cmdP.Location = New System.Drawing.Point(46, 409)
        Me.cmdP.Name = "cmdP"
        Me.cmdP.Size = New System.Drawing.Size(29, 22)
        Me.cmdP.TabIndex = 6
        Me.cmdP.Text = "&P"
        Me.cmdP.UseVisualStyleBackColor = False
        '
        'cmdD
        '
        Me.cmdD.BackColor = System.Drawing.SystemColors.Control
        Me.cmdD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdD.HelpContextID = 151032
        Me.cmdD.Location = New System.Drawing.Point(12, 409)
        Me.cmdD.Name = "cmdD"
        Me.cmdD.Size = New System.Drawing.Size(29, 22)
        Me.cmdD.TabIndex = 1
        Me.cmdD.Text = "&D"
        Me.cmdD.UseVisualStyleBackColor = False
        '
        'cmdProximoTipoProcesso
        '
        Me.cmdProximoTipoProcesso.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoTipoProcesso.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoTipoProcesso.Image = CType(resources.GetObject("cmdProximoTipoProcesso.Image"), System.Drawing.Image)
        Me.cmdProximoTipoProcesso.Location = New System.Drawing.Point(161, 38)
        Me.cmdProximoTipoProcesso.Name = "cmdProximoTipoProcesso"
        Me.cmdProximoTipoProcesso.Picture = CType(resources.GetObject("cmdProximoTipoProcesso.Picture"), System.Drawing.Image)
        Me.cmdProximoTipoProcesso.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoTipoProcesso.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoTipoProcesso.TabIndex = 4
        Me.cmdProximoTipoProcesso.TabStop = False
        Me.cmdProximoTipoProcesso.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoTipoProcesso.UseVisualStyleBackColor = False
        '
        'cmdTipoProcessoAnterior
        '
        Me.cmdTipoProcessoAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdTipoProcessoAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdTipoProcessoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTipoProcessoAnterior.Image = CType(resources.GetObject("cmdTipoProcessoAnterior.Image"), System.Drawing.Image)
        Me.cmdTipoProcessoAnterior.Location = New System.Drawing.Point(144, 38)
        Me.cmdTipoProcessoAnterior.Name = "cmdTipoProcessoAnterior"
        Me.cmdTipoProcessoAnterior.Picture = CType(resources.GetObject("cmdTipoProcessoAnterior.Picture"), System.Drawing.Image)
        Me.cmdTipoProcessoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdTipoProcessoAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdTipoProcessoAnterior.TabIndex = 3
        Me.cmdTipoProcessoAnterior.TabStop = False
        Me.cmdTipoProcessoAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdTipoProcessoAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroTipoProcesso
        '
        Me.cmdPrimeiroTipoProcesso.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroTipoProcesso.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroTipoProcesso.Image = CType(resources.GetObject("cmdPrimeiroTipoProcesso.Image"), System.Drawing.Image)
        Me.cmdPrimeiroTipoProcesso.Location = New System.Drawing.Point(127, 38)
        Me.cmdPrimeiroTipoProcesso.Name = "cmdPrimeiroTipoProcesso"
        Me.cmdPrimeiroTipoProcesso.Picture = CType(resources.GetObject("cmdPrimeiroTipoProcesso.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroTipoProcesso.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroTipoProcesso.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroTipoProcesso.TabIndex = 2
        Me.cmdPrimeiroTipoProcesso.TabStop = False
        Me.cmdPrimeiroTipoProcesso.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroTipoProcesso.UseVisualStyleBackColor = False
        '
        'cmdUltimoTipoProcesso
        '
        Me.cmdUltimoTipoProcesso.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoTipoProcesso.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoTipoProcesso.Image = CType(resources.GetObject("cmdUltimoTipoProcesso.Image"), System.Drawing.Image)
        Me.cmdUltimoTipoProcesso.Location = New System.Drawing.Point(178, 38)
        Me.cmdUltimoTipoProcesso.Name = "cmdUltimoTipoProcesso"
        Me.cmdUltimoTipoProcesso.Picture = CType(resources.GetObject("cmdUltimoTipoProcesso.Picture"), System.Drawing.Image)
        Me.cmdUltimoTipoProcesso.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoTipoProcesso.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoTipoProcesso.TabIndex = 5
        Me.cmdUltimoTipoProcesso.TabStop = False
        Me.cmdUltimoTipoProcesso.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoTipoProcesso.UseVisualStyleBackColor = False
        '
        'mskCdTabela
        '
        Me.mskCdTabela.Alignment = SUControls.SUMaskAlignment.suMaskAlignLeft
        Me.mskCdTabela.Caption = "Código:"
        Me.mskCdTabela.ConsiderNullAsZero = False
        Me.mskCdTabela.DataType = SUControls.SUMaskDataType.suMaskTypeNumeric
        Me.mskCdTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTabela.HelpButton = True
        Me.mskCdTabela.KeyPreview = True
        Me.mskCdTabela.Location = New System.Drawing.Point(25, 38)
        Me.mskCdTabela.Mask = "####"
        Me.mskCdTabela.Name = "mskCdTabela"
        Me.mskCdTabela.Scrollbars = SUControls.SUMaskScrollbars.suMaskNoScrollbar
        Me.mskCdTabela.Size = New System.Drawing.Size(102, 20)
        Me.mskCdTabela.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "I"
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Text = "Imprime"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(611, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(324, 66)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(239, 17)
        Me.Label14.TabIndex = 16
        Me.Label14.Text = "Campos não utilizados:"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(54, 66)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(177, 17)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "Campos de Consulta:"
        '
        'lbldsTabela
        '
        Me.lbldsTabela.BackColor = System.Drawing.Color.White
        Me.lbldsTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTabela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTabela.Location = New System.Drawing.Point(204, 40)
        Me.lbldsTabela.Name = "lbldsTabela"
        Me.lbldsTabela.Size = New System.Drawing.Size(281, 17)
        Me.lbldsTabela.TabIndex = 12
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(11, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 17)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Descrição:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label2.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.BackColor = System.Drawing.SystemColors.Control
        Me.pnlAviso.BorderStyle = VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.Controls.Add(Me.lblPnlAviso)
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.Control
        Me.pnlAviso.Location = New System.Drawing.Point(445, 59)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.Size = New System.Drawing.Size(340, 23)
        Me.pnlAviso.TabIndex = 17
        '
        'lblPnlAviso
        '
        Me.lblPnlAviso.Location = New System.Drawing.Point(56, 0)
        Me.lblPnlAviso.Name = "lblPnlAviso"
        Me.lblPnlAviso.Size = New System.Drawing.Size(271, 18)
        Me.lblPnlAviso.TabIndex = 0
        Me.lblPnlAviso.Text = "Aguarde... Verificação da Sequência de Cálculo."
        '
        'frmParametrizacaoConsulta
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(611, 256)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lstTipoProcesso)
        Me.Controls.Add(Me.lstProcesso)
        Me.Controls.Add(Me.cmdR)
        Me.Controls.Add(Me.cmdN)
        Me.Controls.Add(Me.cmdP)
        Me.Controls.Add(Me.cmdD)
        Me.Controls.Add(Me.cmdProximoTipoProcesso)
        Me.Controls.Add(Me.cmdTipoProcessoAnterior)
        Me.Controls.Add(Me.cmdPrimeiroTipoProcesso)
        Me.Controls.Add(Me.cmdUltimoTipoProcesso)
        Me.Controls.Add(Me.mskCdTabela)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lbldsTabela)
        Me.Controls.Add(Me.Label2)
        Me.HelpContextID = 498000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(238, 342)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmParametrizacaoConsulta"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuVerbaTP"
        Me.Text = "Campos de Consulta"
        CType(Me.mskCdTabela, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlAviso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAviso.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblPnlAviso As SUControls.SULabel
    Friend WithEvents pnlAviso As SUControls.SUPictureBox
    Public WithEvents lstTipoProcesso As SUControls.SUListBox
    Public WithEvents lstProcesso As SUControls.SUListBox
    Public WithEvents cmdR As SUControls.SUCommandButton
    Public WithEvents cmdN As SUControls.SUCommandButton
    Public WithEvents cmdP As SUControls.SUCommandButton
    Public WithEvents cmdD As SUControls.SUCommandButton
    Public WithEvents cmdProximoTipoProcesso As SUControls.SUFocusButton
    Public WithEvents cmdTipoProcessoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroTipoProcesso As SUControls.SUFocusButton
    Public WithEvents cmdUltimoTipoProcesso As SUControls.SUFocusButton
    Public WithEvents mskCdTabela As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label14 As SUControls.SULabel
    Public WithEvents Label13 As SUControls.SULabel
    Public WithEvents lbldsTabela As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
End Class
