<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMatriculaDePara
    Inherits frmBase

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

    'Required by the Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Visual Basic Form Designer
    'It can be modified using the Visual Basic Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMatriculaDePara))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame2 = New SUControls.SUFrame()
        Me.mskCdMatriculaDestino = New SUControls.SUMask()
        Me.mskSqContratoDestino = New SUControls.SUMask()
        Me.Frame1 = New SUControls.SUFrame()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.mskSqContratoOrigem = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.Frame2.SuspendLayout()
        CType(Me.mskCdMatriculaDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContratoDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContratoOrigem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.mskCdMatriculaDestino)
        Me.Frame2.Controls.Add(Me.mskSqContratoDestino)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(24, 120)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(352, 63)
        Me.Frame2.TabIndex = 5
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Destino:"
        '
        'mskCdMatriculaDestino
        '
        Me.mskCdMatriculaDestino.Alignment = SUControls.SUMaskAlignment.esqEsquerda
        Me.mskCdMatriculaDestino.Caption = "Matrícula:"
        Me.mskCdMatriculaDestino.ConsiderNullAsZero = False
        Me.mskCdMatriculaDestino.DataType = SUControls.SUMaskDataType.sudtNumerico
        Me.mskCdMatriculaDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdMatriculaDestino.HelpButton = True
        Me.mskCdMatriculaDestino.HelpContextID = 20050
        Me.mskCdMatriculaDestino.KeyPreview = True
        Me.mskCdMatriculaDestino.Location = New System.Drawing.Point(32, 22)
        Me.mskCdMatriculaDestino.Mask = "#######"
        Me.mskCdMatriculaDestino.Name = "mskCdMatriculaDestino"
        Me.mskCdMatriculaDestino.Scrollbars = SUControls.SUMaskScrollbars.sutxtNone
        Me.mskCdMatriculaDestino.Size = New System.Drawing.Size(152, 20)
        Me.mskCdMatriculaDestino.TabIndex = 6
        '
        'mskSqContratoDestino
        '
        Me.mskSqContratoDestino.Alignment = SUControls.SUMaskAlignment.esqEsquerda
        Me.mskSqContratoDestino.Caption = "Contrato:"
        Me.mskSqContratoDestino.ConsiderNullAsZero = False
        Me.mskSqContratoDestino.DataType = SUControls.SUMaskDataType.sudtNumerico
        Me.mskSqContratoDestino.Enabled = False
        Me.mskSqContratoDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContratoDestino.HelpButton = True
        Me.mskSqContratoDestino.KeyPreview = True
        Me.mskSqContratoDestino.Location = New System.Drawing.Point(208, 22)
        Me.mskSqContratoDestino.Mask = "##"
        Me.mskSqContratoDestino.Name = "mskSqContratoDestino"
        Me.mskSqContratoDestino.Scrollbars = SUControls.SUMaskScrollbars.sutxtNone
        Me.mskSqContratoDestino.Size = New System.Drawing.Size(92, 20)
        Me.mskSqContratoDestino.TabIndex = 7
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Frame1.Controls.Add(Me.txtCdMatricula)
        Me.Frame1.Controls.Add(Me.mskSqContratoOrigem)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(21, 51)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(604, 57)
        Me.Frame1.TabIndex = 3
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Origem:"
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.HelpContextID = 99290
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(187, 24)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 2
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.esqEsquerda
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.DataType = SUControls.SUMaskDataType.sudtNumerico
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 20050
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(32, 23)
        Me.txtCdMatricula.Mask = "##########"
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Scrollbars = SUControls.SUMaskScrollbars.sutxtNone
        Me.txtCdMatricula.Size = New System.Drawing.Size(152, 20)
        Me.txtCdMatricula.TabIndex = 3
        '
        'mskSqContratoOrigem
        '
        Me.mskSqContratoOrigem.Alignment = SUControls.SUMaskAlignment.esqEsquerda
        Me.mskSqContratoOrigem.Caption = "Contrato:"
        Me.mskSqContratoOrigem.ConsiderNullAsZero = False
        Me.mskSqContratoOrigem.DataType = SUControls.SUMaskDataType.sudtNumerico
        Me.mskSqContratoOrigem.DescriptionLength = 25
        Me.mskSqContratoOrigem.Enabled = False
        Me.mskSqContratoOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContratoOrigem.HelpButton = True
        Me.mskSqContratoOrigem.KeyPreview = True
        Me.mskSqContratoOrigem.Location = New System.Drawing.Point(212, 24)
        Me.mskSqContratoOrigem.Mask = "##"
        Me.mskSqContratoOrigem.Name = "mskSqContratoOrigem"
        Me.mskSqContratoOrigem.Scrollbars = SUControls.SUMaskScrollbars.sutxtNone
        Me.mskSqContratoOrigem.Size = New System.Drawing.Size(386, 20)
        Me.mskSqContratoOrigem.TabIndex = 4
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "P"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Processa"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(647, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.vbAlignmentCenterCenter
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.vbflNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.26!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(24, 189)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vbPictureBackgroundTiled
        Me.pnlAviso.Size = New System.Drawing.Size(601, 21)
        Me.pnlAviso.TabIndex = 7
        Me.pnlAviso.Text = "Aguarde... Processando Matrícula"
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'frmMatriculaDePara
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(647, 217)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.HelpContextID = 183000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(124, 285)
        Me.MDIChild = True
        Me.Name = "frmMatriculaDePara"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuEspecifico1"
        Me.Text = "Matrícula De/Para"
        Me.Frame2.ResumeLayout(False)
        CType(Me.mskCdMatriculaDestino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContratoDestino, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContratoOrigem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents mskCdMatriculaDestino As SUControls.SUMask
    Public WithEvents mskSqContratoDestino As SUControls.SUMask
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents mskSqContratoOrigem As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents pnlAviso As SUControls.SUSSPanel

End Class
