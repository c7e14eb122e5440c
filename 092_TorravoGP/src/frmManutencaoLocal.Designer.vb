<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmManutencaoLocal
#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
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
        components = New System.ComponentModel.Container()
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(frmManutencaoLocal))
        Dim SbbButtonBar_B01 As New SUControls.SUButtonBarButton()
        Dim SbbButtonBar_B02 As New SUControls.SUButtonBarButton()
        Me.chkAlteraFuncionario = New SUControls.SUCheckBox()
        Me.chkHistoricosFuncionario = New SUControls.SUCheckBox()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.chkDesativar = New SUControls.SUCheckBox()
        Me.mskcdLocalDestino = New SUControls.SUMask()
        Me.optDesativado = New SUControls.SUOptionButton()
        Me.optDePara = New SUControls.SUOptionButton()
        Me.cmdProximoLocal = New SUControls.SUFocusButton()
        Me.cmdLocalAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroLocal = New SUControls.SUFocusButton()
        Me.cmdUltimoLocal = New SUControls.SUFocusButton()
        Me.mskcdLocal = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblFuncionarios = New SUControls.SULabel()
        Me.lblnmLocalDestino = New SUControls.SULabel()
        Me.lblnmLocal = New SUControls.SULabel()
        CType(Me.mskcdLocalDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdLocal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkAlteraFuncionario
        '
        Me.chkAlteraFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.chkAlteraFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAlteraFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAlteraFuncionario.Location = New System.Drawing.Point(104, 96)
        Me.chkAlteraFuncionario.Name = "chkAlteraFuncionario"
        Me.chkAlteraFuncionario.Size = New System.Drawing.Size(339, 18)
        Me.chkAlteraFuncionario.TabIndex = 1
        Me.chkAlteraFuncionario.Text = "De-Para no Registro de &Contrato"
        Me.chkAlteraFuncionario.Visible = False
        '
        'chkHistoricosFuncionario
        '
        Me.chkHistoricosFuncionario.BackColor = System.Drawing.SystemColors.Control
        Me.chkHistoricosFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHistoricosFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHistoricosFuncionario.Location = New System.Drawing.Point(104, 136)
        Me.chkHistoricosFuncionario.Name = "chkHistoricosFuncionario"
        Me.chkHistoricosFuncionario.Size = New System.Drawing.Size(371, 18)
        Me.chkHistoricosFuncionario.TabIndex = 3
        Me.chkHistoricosFuncionario.Text = "De-Para no &Histórico de Lotação com exclusão do Local de Origem"
        Me.chkHistoricosFuncionario.Visible = False
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.Caption = "?"
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(233, 52)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.TabIndex = 15
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        '
        'chkDesativar
        '
        Me.chkDesativar.BackColor = System.Drawing.SystemColors.Control
        Me.chkDesativar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDesativar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDesativar.Location = New System.Drawing.Point(104, 116)
        Me.chkDesativar.Name = "chkDesativar"
        Me.chkDesativar.Size = New System.Drawing.Size(395, 18)
        Me.chkDesativar.TabIndex = 2
        Me.chkDesativar.Text = "Desati&var local de origem para Registro de Contrato e manter nos Históricos"
        Me.chkDesativar.Visible = False
        '
        'mskcdLocalDestino
        '
        Me.mskcdLocalDestino.Alignment = SUControls.SUMaskAlignment.saLeftJustify
        Me.mskcdLocalDestino.Caption = "Local de Destino:"
        Me.mskcdLocalDestino.ConsiderNullAsZero = False
        Me.mskcdLocalDestino.DataType = SUControls.SUMaskDataType.dtNumeric
        Me.mskcdLocalDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdLocalDestino.HelpButton = True
        Me.mskcdLocalDestino.Location = New System.Drawing.Point(12, 160)
        Me.mskcdLocalDestino.Mask = "###0"
        Me.mskcdLocalDestino.Name = "mskcdLocalDestino"
        Me.mskcdLocalDestino.Scrollbars = SUControls.SUMaskScrollbars.ssNone
        Me.mskcdLocalDestino.Size = New System.Drawing.Size(152, 19)
        Me.mskcdLocalDestino.TabIndex = 4
        Me.mskcdLocalDestino.Text = ""
        '
        'optDesativado
        '
        Me.optDesativado.BackColor = System.Drawing.SystemColors.Control
        Me.optDesativado.Caption = "Desativar"
        Me.optDesativado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDesativado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDesativado.Location = New System.Drawing.Point(567, 164)
        Me.optDesativado.Name = "optDesativado"
        Me.optDesativado.Size = New System.Drawing.Size(93, 18)
        Me.optDesativado.TabIndex = 6
        Me.optDesativado.TabStop = True
        Me.optDesativado.Value = True
        '
        'optDePara
        '
        Me.optDePara.BackColor = System.Drawing.SystemColors.Control
        Me.optDePara.Caption = "De/Para"
        Me.optDePara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDePara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDePara.Location = New System.Drawing.Point(567, 192)
        Me.optDePara.Name = "optDePara"
        Me.optDePara.Size = New System.Drawing.Size(86, 19)
        Me.optDePara.TabIndex = 5
        Me.optDePara.TabStop = False
        '
        'cmdProximoLocal
        '
        Me.cmdProximoLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoLocal.Location = New System.Drawing.Point(199, 52)
        Me.cmdProximoLocal.Name = "cmdProximoLocal"
        Me.cmdProximoLocal.Picture = CType(resources.GetObject("cmdProximoLocal.Picture"), System.Drawing.Image)
        Me.cmdProximoLocal.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoLocal.TabIndex = 13
        Me.cmdProximoLocal.TabStop = False
        '
        'cmdLocalAnterior
        '
        Me.cmdLocalAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLocalAnterior.Location = New System.Drawing.Point(183, 52)
        Me.cmdLocalAnterior.Name = "cmdLocalAnterior"
        Me.cmdLocalAnterior.Picture = CType(resources.GetObject("cmdLocalAnterior.Picture"), System.Drawing.Image)
        Me.cmdLocalAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdLocalAnterior.TabIndex = 12
        Me.cmdLocalAnterior.TabStop = False
        '
        'cmdPrimeiroLocal
        '
        Me.cmdPrimeiroLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroLocal.Location = New System.Drawing.Point(166, 52)
        Me.cmdPrimeiroLocal.Name = "cmdPrimeiroLocal"
        Me.cmdPrimeiroLocal.Picture = CType(resources.GetObject("cmdPrimeiroLocal.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroLocal.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroLocal.TabIndex = 11
        Me.cmdPrimeiroLocal.TabStop = False
        '
        'cmdUltimoLocal
        '
        Me.cmdUltimoLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoLocal.Location = New System.Drawing.Point(216, 52)
        Me.cmdUltimoLocal.Name = "cmdUltimoLocal"
        Me.cmdUltimoLocal.Picture = CType(resources.GetObject("cmdUltimoLocal.Picture"), System.Drawing.Image)
        Me.cmdUltimoLocal.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoLocal.TabIndex = 14
        Me.cmdUltimoLocal.TabStop = False
        '
        'mskcdLocal
        '
        Me.mskcdLocal.Alignment = SUControls.SUMaskAlignment.saLeftJustify
        Me.mskcdLocal.Caption = "Local de Origem:"
        Me.mskcdLocal.ConsiderNullAsZero = False
        Me.mskcdLocal.DataType = SUControls.SUMaskDataType.dtNumeric
        Me.mskcdLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdLocal.HelpButton = True
        Me.mskcdLocal.Location = New System.Drawing.Point(18, 52)
        Me.mskcdLocal.Mask = "###0"
        Me.mskcdLocal.Name = "mskcdLocal"
        Me.mskcdLocal.Scrollbars = SUControls.SUMaskScrollbars.ssNone
        Me.mskcdLocal.Size = New System.Drawing.Size(148, 19)
        Me.mskcdLocal.TabIndex = 0
        Me.mskcdLocal.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SbbButtonBar_B01)
        Me.sbbButtonBar.Buttons.Add(SbbButtonBar_B02)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(507, 39)
        Me.sbbButtonBar.TabIndex = 7
        SbbButtonBar_B01.AccessKey = "G"
        SbbButtonBar_B01.CausesValidation = True
        SbbButtonBar_B01.Default = True
        SbbButtonBar_B01.Enabled = False
        SbbButtonBar_B01.Name = "sbbButtonBar_B01"
        SbbButtonBar_B01.SeparatorAfter = False
        SbbButtonBar_B01.Tag = ""
        SbbButtonBar_B01.Text = "Grava"
        SbbButtonBar_B01.Visible = True
        SbbButtonBar_B02.AccessKey = "L"
        SbbButtonBar_B02.CausesValidation = False
        SbbButtonBar_B02.Default = True
        SbbButtonBar_B02.Enabled = True
        SbbButtonBar_B02.Name = "sbbButtonBar_B02"
        SbbButtonBar_B02.SeparatorAfter = False
        SbbButtonBar_B02.Tag = ""
        SbbButtonBar_B02.Text = "Limpa"
        SbbButtonBar_B02.Visible = True
        '
        'lblFuncionarios
        '
        Me.lblFuncionarios.AutoSize = False
        Me.lblFuncionarios.BackColor = VBLibrary.VB6Support.FromOleColor6(&HFFFF)
        Me.lblFuncionarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFuncionarios.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFuncionarios.Location = New System.Drawing.Point(106, 75)
        Me.lblFuncionarios.Name = "lblFuncionarios"
        Me.lblFuncionarios.Size = New System.Drawing.Size(345, 15)
        Me.lblFuncionarios.TabIndex = 8
        '
        'lblnmLocalDestino
        '
        Me.lblnmLocalDestino.AutoSize = False
        Me.lblnmLocalDestino.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmLocalDestino.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblnmLocalDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmLocalDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmLocalDestino.Location = New System.Drawing.Point(168, 160)
        Me.lblnmLocalDestino.Name = "lblnmLocalDestino"
        Me.lblnmLocalDestino.Size = New System.Drawing.Size(381, 19)
        Me.lblnmLocalDestino.TabIndex = 9
        '
        'lblnmLocal
        '
        Me.lblnmLocal.AutoSize = False
        Me.lblnmLocal.BackColor = System.Drawing.SystemColors.Control
        Me.lblnmLocal.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblnmLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblnmLocal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblnmLocal.Location = New System.Drawing.Point(258, 54)
        Me.lblnmLocal.Name = "lblnmLocal"
        Me.lblnmLocal.Size = New System.Drawing.Size(267, 17)
        Me.lblnmLocal.TabIndex = 10
        '
        'frmManutencaoLocal
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(507, 183)
        Me.HelpContextID = 99490
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(384, 250)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmManutencaoLocal"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Manutenção de Local"
        Me.Controls.Add(Me.chkAlteraFuncionario)
        Me.Controls.Add(Me.chkHistoricosFuncionario)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.chkDesativar)
        Me.Controls.Add(Me.mskcdLocalDestino)
        Me.Controls.Add(Me.optDesativado)
        Me.Controls.Add(Me.optDePara)
        Me.Controls.Add(Me.cmdProximoLocal)
        Me.Controls.Add(Me.cmdLocalAnterior)
        Me.Controls.Add(Me.cmdPrimeiroLocal)
        Me.Controls.Add(Me.cmdUltimoLocal)
        Me.Controls.Add(Me.mskcdLocal)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.lblFuncionarios)
        Me.Controls.Add(Me.lblnmLocalDestino)
        Me.Controls.Add(Me.lblnmLocal)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdLocalDestino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdLocal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkAlteraFuncionario As SUControls.SUCheckBox
    Public WithEvents chkHistoricosFuncionario As SUControls.SUCheckBox
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents chkDesativar As SUControls.SUCheckBox
    Public WithEvents mskcdLocalDestino As SUControls.SUMask
    Public WithEvents optDesativado As SUControls.SUOptionButton
    Public WithEvents optDePara As SUControls.SUOptionButton
    Public WithEvents cmdProximoLocal As SUControls.SUFocusButton
    Public WithEvents cmdLocalAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroLocal As SUControls.SUFocusButton
    Public WithEvents cmdUltimoLocal As SUControls.SUFocusButton
    Public WithEvents mskcdLocal As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblFuncionarios As SUControls.SULabel
#End Region
    Public WithEvents lblnmLocalDestino As SUControls.SULabel
    Public WithEvents lblnmLocal As SUControls.SULabel

End Class
