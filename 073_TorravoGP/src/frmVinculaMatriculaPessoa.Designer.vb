<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVinculaMatriculaPessoa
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim sbbButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraOrigem = New SUControls.SUFrame()
        Me.txtCdMatricula = New SUControls.SUMask()
        Me.txtNmFuncionario = New SUControls.SUMask()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.mskSqContrato = New SUControls.SUMask()
        Me.fraDestino = New SUControls.SUFrame()
        Me.txtContratoDestino = New SUControls.SUMask()
        Me.txtnmPessoaDestino = New SUControls.SUMask()
        Me.Label2 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraOrigem.SuspendLayout()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDestino.SuspendLayout()
        CType(Me.txtContratoDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmPessoaDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraOrigem
        '
        Me.fraOrigem.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrigem.Controls.Add(Me.txtCdMatricula)
        Me.fraOrigem.Controls.Add(Me.txtNmFuncionario)
        Me.fraOrigem.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.fraOrigem.Controls.Add(Me.mskSqContrato)
        Me.fraOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrigem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrigem.Location = New System.Drawing.Point(9, 42)
        Me.fraOrigem.Name = "fraOrigem"
        Me.fraOrigem.Size = New System.Drawing.Size(684, 82)
        Me.fraOrigem.TabIndex = 0
        Me.fraOrigem.TabStop = False
        Me.fraOrigem.Text = "Origem"
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.Caption = "Matrícula:"
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 30010
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(43, 41)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
        Me.txtCdMatricula.TabIndex = 0
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.Caption = "Pessoa Origem:"
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.DescriptionLength = 10
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 10870
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(15, 18)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(593, 20)
        Me.txtNmFuncionario.TabIndex = 13
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.HelpContextID = 99290
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(285, 41)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 8
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.Caption = "Contrato:"
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.mskDataTypeNumericInteger
        Me.mskSqContrato.Enabled = False
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpContextID = 20060
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(203, 41)
        Me.mskSqContrato.Mask = "#0"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.sbHorizontal
        Me.mskSqContrato.Size = New System.Drawing.Size(76, 20)
        Me.mskSqContrato.TabIndex = 1
        '
        'fraDestino
        '
        Me.fraDestino.BackColor = System.Drawing.SystemColors.Control
        Me.fraDestino.Controls.Add(Me.txtContratoDestino)
        Me.fraDestino.Controls.Add(Me.txtnmPessoaDestino)
        Me.fraDestino.Controls.Add(Me.Label2)
        Me.fraDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDestino.Location = New System.Drawing.Point(10, 130)
        Me.fraDestino.Name = "fraDestino"
        Me.fraDestino.Size = New System.Drawing.Size(682, 158)
        Me.fraDestino.TabIndex = 2
        Me.fraDestino.TabStop = False
        Me.fraDestino.Text = "Destino"
        '
        'txtContratoDestino
        '
        Me.txtContratoDestino.ConsiderNullAsZero = False
        Me.txtContratoDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContratoDestino.KeyPreview = True
        Me.txtContratoDestino.Location = New System.Drawing.Point(107, 70)
        Me.txtContratoDestino.MaxLength = 32767
        Me.txtContratoDestino.MultiLine = True
        Me.txtContratoDestino.Name = "txtContratoDestino"
        Me.txtContratoDestino.Size = New System.Drawing.Size(386, 75)
        Me.txtContratoDestino.TabIndex = 3
        '
        'txtnmPessoaDestino
        '
        Me.txtnmPessoaDestino.Caption = "Pessoa Destino:"
        Me.txtnmPessoaDestino.ConsiderNullAsZero = False
        Me.txtnmPessoaDestino.DescriptionLength = 10
        Me.txtnmPessoaDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmPessoaDestino.HelpButton = True
        Me.txtnmPessoaDestino.HelpContextID = 10870
        Me.txtnmPessoaDestino.KeyPreview = True
        Me.txtnmPessoaDestino.Location = New System.Drawing.Point(22, 23)
        Me.txtnmPessoaDestino.MaxLength = 50
        Me.txtnmPessoaDestino.Name = "txtnmPessoaDestino"
        Me.txtnmPessoaDestino.Size = New System.Drawing.Size(602, 20)
        Me.txtnmPessoaDestino.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(26, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(183, 15)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Contratos vinculados à esta pessoa:"
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbButtonBarButton1.AccessKey = "G"
        sbbButtonBarButton1.Default = True
        sbbButtonBarButton1.Enabled = False
        sbbButtonBarButton1.Text = "Grava"
        sbbButtonBarButton2.AccessKey = "L"
        sbbButtonBarButton2.CausesValidation = False
        sbbButtonBarButton2.Default = True
        sbbButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(703, 39)
        Me.sbbButtonBar.TabIndex = 21
        '
        'frmVinculaMatriculaPessoa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(703, 300)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraOrigem)
        Me.Controls.Add(Me.fraDestino)
        Me.HelpContextID = 3
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(61, 157)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmVinculaMatriculaPessoa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Vincula Matrícula Pessoa"
        Me.fraOrigem.ResumeLayout(False)
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDestino.ResumeLayout(False)
        CType(Me.txtContratoDestino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmPessoaDestino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraOrigem As SUControls.SUFrame
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents fraDestino As SUControls.SUFrame
    Public WithEvents txtContratoDestino As SUControls.SUMask
    Public WithEvents txtnmPessoaDestino As SUControls.SUMask
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
