Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmTipoProcesso
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        objectIsInitializing = True
        InitializeComponent()
        objectIsInitializing = False
    End Sub


    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    'Pode ser modificado com o Windows Form Designer.  
    'Não o modifique com o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoProcesso))
        Dim SUButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.lstTipoProcesso = New SUControls.SUListBox()
        Me.lstProcesso = New SUControls.SUListBox()
        Me.Frame3D5 = New SUControls.SUFrame()
        Me.optAlf = New SUControls.SUOptionButton()
        Me.optNum = New SUControls.SUOptionButton()
        Me.cmdR = New SUControls.SUCommandButton()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.cmdN = New SUControls.SUCommandButton()
        Me.cmdP = New SUControls.SUCommandButton()
        Me.cmdD = New SUControls.SUCommandButton()
        Me.cmdProximoTipoProcesso = New SUControls.SUFocusButton()
        Me.cmdTipoProcessoAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroTipoProcesso = New SUControls.SUFocusButton()
        Me.cmdUltimoTipoProcesso = New SUControls.SUFocusButton()
        Me.mskCdTipoProcesso = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label14 = New SUControls.SULabel()
        Me.Label13 = New SUControls.SULabel()
        Me.lbldsTipoProcesso = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.Frame3D5.SuspendLayout()
        CType(Me.mskCdTipoProcesso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstTipoProcesso
        '
        Me.lstTipoProcesso.DragIcon = CType(resources.GetObject("lstTipoProcesso.DragIcon"), System.Drawing.Bitmap)
        Me.lstTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTipoProcesso.HelpContextID = 151026
        Me.lstTipoProcesso.Location = New System.Drawing.Point(336, 149)
        Me.lstTipoProcesso.MultiSelect = VBRUN.MultiSelectConstants.vbMultiSelectExtended
        Me.lstTipoProcesso.Name = "lstTipoProcesso"
        Me.lstTipoProcesso.Size = New System.Drawing.Size(238, 134)
        Me.lstTipoProcesso.TabIndex = 17
        '
        'lstProcesso
        '
        Me.lstProcesso.DragIcon = CType(resources.GetObject("lstProcesso.DragIcon"), System.Drawing.Bitmap)
        Me.lstProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstProcesso.HelpContextID = 151026
        Me.lstProcesso.Location = New System.Drawing.Point(66, 149)
        Me.lstProcesso.MultiSelect = VBRUN.MultiSelectConstants.vbMultiSelectExtended
        Me.lstProcesso.Name = "lstProcesso"
        Me.lstProcesso.Size = New System.Drawing.Size(238, 134)
        Me.lstProcesso.TabIndex = 16
        '
        'Frame3D5
        '
        Me.Frame3D5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D5.Location = New System.Drawing.Point(69, 83)
        Me.Frame3D5.Name = "Frame3D5"
        Me.Frame3D5.Size = New System.Drawing.Size(212, 34)
        Me.Frame3D5.TabIndex = 11
        Me.Frame3D5.Text = "Classificação das Verbas"
        '
        'optAlf
        '
        Me.optAlf.BackColor = System.Drawing.SystemColors.Control
        Me.optAlf.Caption = "Alfa&bética"
        Me.optAlf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAlf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAlf.HelpContextID = 151013
        Me.optAlf.Location = New System.Drawing.Point(128, 16)
        Me.optAlf.Name = "optAlf"
        Me.optAlf.Size = New System.Drawing.Size(91, 18)
        Me.optAlf.TabIndex = 10
        Me.optAlf.TabStop = False
        '
        'optNum
        '
        Me.optNum.BackColor = System.Drawing.SystemColors.Control
        Me.optNum.Caption = "N&umérica"
        Me.optNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNum.HelpContextID = 151013
        Me.optNum.Location = New System.Drawing.Point(32, 16)
        Me.optNum.Name = "optNum"
        Me.optNum.Size = New System.Drawing.Size(94, 18)
        Me.optNum.TabIndex = 11
        Me.optNum.TabStop = True
        Me.optNum.Value = True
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
        '
        'pnlAviso
        '
        Me.pnlAviso.BackColor = VB6Support.FromOleColor6(8454143)
        Me.pnlAviso.BevelOuter = Threed.Constants_Bevel.vb3DNone
        Me.pnlAviso.Caption = "Aguarde... Verificação da Sequência de Cálculo."
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(451, 86)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.Size = New System.Drawing.Size(343, 21)
        Me.pnlAviso.TabIndex = 12
        Me.pnlAviso.Visible = False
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
        '
        'cmdProximoTipoProcesso
        '
        Me.cmdProximoTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoTipoProcesso.HelpContextID = 151034
        Me.cmdProximoTipoProcesso.Location = New System.Drawing.Point(161, 38)
        Me.cmdProximoTipoProcesso.Name = "cmdProximoTipoProcesso"
        Me.cmdProximoTipoProcesso.Picture = CType(resources.GetObject("cmdProximoTipoProcesso.Picture"), System.Drawing.Image)
        Me.cmdProximoTipoProcesso.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoTipoProcesso.TabIndex = 4
        Me.cmdProximoTipoProcesso.TabStop = False
        '
        'cmdTipoProcessoAnterior
        '
        Me.cmdTipoProcessoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTipoProcessoAnterior.HelpContextID = 151035
        Me.cmdTipoProcessoAnterior.Location = New System.Drawing.Point(144, 38)
        Me.cmdTipoProcessoAnterior.Name = "cmdTipoProcessoAnterior"
        Me.cmdTipoProcessoAnterior.Picture = CType(resources.GetObject("cmdTipoProcessoAnterior.Picture"), System.Drawing.Image)
        Me.cmdTipoProcessoAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdTipoProcessoAnterior.TabIndex = 3
        Me.cmdTipoProcessoAnterior.TabStop = False
        '
        'cmdPrimeiroTipoProcesso
        '
        Me.cmdPrimeiroTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroTipoProcesso.HelpContextID = 151036
        Me.cmdPrimeiroTipoProcesso.Location = New System.Drawing.Point(127, 38)
        Me.cmdPrimeiroTipoProcesso.Name = "cmdPrimeiroTipoProcesso"
        Me.cmdPrimeiroTipoProcesso.Picture = CType(resources.GetObject("cmdPrimeiroTipoProcesso.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroTipoProcesso.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroTipoProcesso.TabIndex = 2
        Me.cmdPrimeiroTipoProcesso.TabStop = False
        '
        'cmdUltimoTipoProcesso
        '
        Me.cmdUltimoTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoTipoProcesso.HelpContextID = 151037
        Me.cmdUltimoTipoProcesso.Location = New System.Drawing.Point(178, 38)
        Me.cmdUltimoTipoProcesso.Name = "cmdUltimoTipoProcesso"
        Me.cmdUltimoTipoProcesso.Picture = CType(resources.GetObject("cmdUltimoTipoProcesso.Picture"), System.Drawing.Image)
        Me.cmdUltimoTipoProcesso.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoTipoProcesso.TabIndex = 5
        Me.cmdUltimoTipoProcesso.TabStop = False
        '
        'mskCdTipoProcesso
        '
        Me.mskCdTipoProcesso.Alignment = SUControls.SUMaskAlignment.LeftJustify
        Me.mskCdTipoProcesso.Caption = "Código:"
        Me.mskCdTipoProcesso.ConsiderNullAsZero = False
        Me.mskCdTipoProcesso.DataType = SUControls.SUMaskDataType.[Integer]
        Me.mskCdTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTipoProcesso.HelpButton = True
        Me.mskCdTipoProcesso.HelpContextID = 151039
        Me.mskCdTipoProcesso.Location = New System.Drawing.Point(25, 38)
        Me.mskCdTipoProcesso.Mask = "####"
        Me.mskCdTipoProcesso.Name = "mskCdTipoProcesso"
        Me.mskCdTipoProcesso.Scrollbars = SUControls.SUMaskScrollbars.fmPrompt
        Me.mskCdTipoProcesso.Size = New System.Drawing.Size(102, 19)
        Me.mskCdTipoProcesso.TabIndex = 0
        Me.mskCdTipoProcesso.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton5.AccessKey = "G"
        SUButtonBarButton5.CausesValidation = True
        SUButtonBarButton5.[Default] = True
        SUButtonBarButton5.Enabled = True
        SUButtonBarButton5.Name = "sbbButtonBar_B01"
        SUButtonBarButton5.SeparatorAfter = False
        SUButtonBarButton5.Tag = ""
        SUButtonBarButton5.Text = "Grava"
        SUButtonBarButton5.Visible = True
        SUButtonBarButton6.AccessKey = "E"
        SUButtonBarButton6.CausesValidation = False
        SUButtonBarButton6.[Default] = True
        SUButtonBarButton6.Enabled = False
        SUButtonBarButton6.Name = "sbbButtonBar_B02"
        SUButtonBarButton6.SeparatorAfter = False
        SUButtonBarButton6.Tag = ""
        SUButtonBarButton6.Text = "Exclui"
        SUButtonBarButton6.Visible = True
        SUButtonBarButton7.AccessKey = "I"
        SUButtonBarButton7.CausesValidation = True
        SUButtonBarButton7.[Default] = True
        SUButtonBarButton7.Enabled = True
        SUButtonBarButton7.Name = "sbbButtonBar_B03"
        SUButtonBarButton7.SeparatorAfter = False
        SUButtonBarButton7.Tag = ""
        SUButtonBarButton7.Text = "Imprime"
        SUButtonBarButton7.Visible = True
        SUButtonBarButton8.AccessKey = "L"
        SUButtonBarButton8.CausesValidation = False
        SUButtonBarButton8.[Default] = True
        SUButtonBarButton8.Enabled = True
        SUButtonBarButton8.Name = "sbbButtonBar_B04"
        SUButtonBarButton8.SeparatorAfter = False
        SUButtonBarButton8.Tag = ""
        SUButtonBarButton8.Text = "Limpa"
        SUButtonBarButton8.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton6)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton8)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(643, 39)
        Me.sbbButtonBar.TabIndex = 13
        '
        'Label14
        '
        Me.Label14.AutoSize = False
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(336, 133)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(239, 17)
        Me.Label14.TabIndex = 19
        Me.Label14.Text = "Não atua no processo de:"
        '
        'Label13
        '
        Me.Label13.AutoSize = False
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(66, 133)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(177, 17)
        Me.Label13.TabIndex = 18
        Me.Label13.Text = "Atua no processo de:"
        '
        'lbldsTipoProcesso
        '
        Me.lbldsTipoProcesso.AutoSize = False
        Me.lbldsTipoProcesso.BackColor = System.Drawing.Color.White
        Me.lbldsTipoProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsTipoProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsTipoProcesso.Location = New System.Drawing.Point(69, 64)
        Me.lbldsTipoProcesso.Name = "lbldsTipoProcesso"
        Me.lbldsTipoProcesso.Size = New System.Drawing.Size(281, 17)
        Me.lbldsTipoProcesso.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.Alignment = VBRUN.AlignmentConstants.vbRightJustify
        Me.Label2.AutoSize = False
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(4, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 17)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Descrição:"
        '
        'frmTipoProcesso
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(643, 317)
        Me.HelpContextID = 151000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(430, 406)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmTipoProcesso"
        Me.StartUpPosition = VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Tag = "menuVerbaTP"
        Me.Text = "Manutenção do Tipo de Processo"
        Me.Controls.Add(Me.lstTipoProcesso)
        Me.Controls.Add(Me.lstProcesso)
        Me.Controls.Add(Me.Frame3D5)
        Me.Frame3D5.Controls.Add(Me.optAlf)
        Me.Frame3D5.Controls.Add(Me.optNum)
        Me.Controls.Add(Me.cmdR)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cmdN)
        Me.Controls.Add(Me.cmdP)
        Me.Controls.Add(Me.cmdD)
        Me.Controls.Add(Me.cmdProximoTipoProcesso)
        Me.Controls.Add(Me.cmdTipoProcessoAnterior)
        Me.Controls.Add(Me.cmdPrimeiroTipoProcesso)
        Me.Controls.Add(Me.cmdUltimoTipoProcesso)
        Me.Controls.Add(Me.mskCdTipoProcesso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lbldsTipoProcesso)
        Me.Controls.Add(Me.Label2)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame3D5.ResumeLayout(False)
        CType(Me.mskCdTipoProcesso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents lstTipoProcesso As SUControls.SUListBox
    Public WithEvents lstProcesso As SUControls.SUListBox
    Public WithEvents Frame3D5 As SUControls.SUFrame
    Public WithEvents optAlf As SUControls.SUOptionButton
    Public WithEvents optNum As SUControls.SUOptionButton
    Public WithEvents cmdR As SUControls.SUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cmdN As SUControls.SUCommandButton
    Public WithEvents cmdP As SUControls.SUCommandButton
    Public WithEvents cmdD As SUControls.SUCommandButton
    Public WithEvents cmdProximoTipoProcesso As SUControls.SUFocusButton
    Public WithEvents cmdTipoProcessoAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroTipoProcesso As SUControls.SUFocusButton
    Public WithEvents cmdUltimoTipoProcesso As SUControls.SUFocusButton
    Public WithEvents mskCdTipoProcesso As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label14 As SUControls.SULabel
    Public WithEvents Label13 As SUControls.SULabel
    Public WithEvents lbldsTipoProcesso As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
End Class
