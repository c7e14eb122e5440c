Partial Class frmAtualizaRotinas
    Inherits Torravo.GP.frmBase

    Private components As System.ComponentModel.IContainer

    'Observação: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.FraRotina = New SUControls.SUFrame()
        Me.OpRais = New SUControls.SUOptionButton()
        Me.OpDirf = New SUControls.SUOptionButton()
        Me.chkDirf = New SUControls.SUCheckBox()
        Me.chkRAIS = New SUControls.SUCheckBox()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.fraSelecao = New SUControls.SUFrame()
        Me.chkAnterior = New SUControls.SUCheckBox()
        Me.chkUltima = New SUControls.SUCheckBox()
        Me.mskAno = New SUControls.SUMask()
        Me.mskAnoCopia = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.FraRotina.SuspendLayout()
        Me.fraSelecao.SuspendLayout()
        CType(Me.mskAno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAnoCopia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FraRotina
        '
        Me.FraRotina.BackColor = System.Drawing.SystemColors.Control
        Me.FraRotina.Controls.Add(Me.OpRais)
        Me.FraRotina.Controls.Add(Me.OpDirf)
        Me.FraRotina.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraRotina.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraRotina.Location = New System.Drawing.Point(12, 47)
        Me.FraRotina.Name = "FraRotina"
        Me.FraRotina.Size = New System.Drawing.Size(130, 81)
        Me.FraRotina.TabIndex = 0
        Me.FraRotina.TabStop = False
        '
        'OpRais
        '
        Me.OpRais.BackColor = System.Drawing.SystemColors.Control
        Me.OpRais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpRais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OpRais.Location = New System.Drawing.Point(15, 47)
        Me.OpRais.Name = "OpRais"
        Me.OpRais.Size = New System.Drawing.Size(104, 18)
        Me.OpRais.TabIndex = 1
        Me.OpRais.TabStop = True
        Me.OpRais.Text = "&RAIS"
        Me.OpRais.UseVisualStyleBackColor = False
        '
        'OpDirf
        '
        Me.OpDirf.BackColor = System.Drawing.SystemColors.Control
        Me.OpDirf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpDirf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OpDirf.Location = New System.Drawing.Point(15, 20)
        Me.OpDirf.Name = "OpDirf"
        Me.OpDirf.Size = New System.Drawing.Size(98, 18)
        Me.OpDirf.TabIndex = 0
        Me.OpDirf.TabStop = True
        Me.OpDirf.Text = "&DIRF"
        Me.OpDirf.UseVisualStyleBackColor = False
        '
        'chkDirf
        '
        Me.chkDirf.BackColor = System.Drawing.SystemColors.Control
        Me.chkDirf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDirf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDirf.HelpContextID = 231006
        Me.chkDirf.Location = New System.Drawing.Point(35, 214)
        Me.chkDirf.Name = "chkDirf"
        Me.chkDirf.Size = New System.Drawing.Size(56, 19)
        Me.chkDirf.TabIndex = 7
        Me.chkDirf.Text = "DIRF"
        Me.chkDirf.UseVisualStyleBackColor = False
        '
        'chkRAIS
        '
        Me.chkRAIS.BackColor = System.Drawing.SystemColors.Control
        Me.chkRAIS.Enabled = False
        Me.chkRAIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRAIS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRAIS.HelpContextID = 231006
        Me.chkRAIS.Location = New System.Drawing.Point(35, 238)
        Me.chkRAIS.Name = "chkRAIS"
        Me.chkRAIS.Size = New System.Drawing.Size(64, 19)
        Me.chkRAIS.TabIndex = 8
        Me.chkRAIS.Text = "RAIS"
        Me.chkRAIS.UseVisualStyleBackColor = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.HelpContextID = 195007
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(372, 136)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 15)
        Me.cmdCancelaProcesso.TabIndex = 10
        Me.cmdCancelaProcesso.TabStop = False
        Me.cmdCancelaProcesso.Text = "&Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'fraSelecao
        '
        Me.fraSelecao.BackColor = System.Drawing.SystemColors.Control
        Me.fraSelecao.Controls.Add(Me.chkAnterior)
        Me.fraSelecao.Controls.Add(Me.chkUltima)
        Me.fraSelecao.Controls.Add(Me.mskAno)
        Me.fraSelecao.Controls.Add(Me.mskAnoCopia)
        Me.fraSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSelecao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSelecao.Location = New System.Drawing.Point(144, 48)
        Me.fraSelecao.Name = "fraSelecao"
        Me.fraSelecao.Size = New System.Drawing.Size(269, 81)
        Me.fraSelecao.TabIndex = 2
        Me.fraSelecao.TabStop = False
        Me.fraSelecao.Text = "Instalação do Ano Base"
        '
        'chkAnterior
        '
        Me.chkAnterior.BackColor = System.Drawing.SystemColors.Control
        Me.chkAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAnterior.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAnterior.HelpContextID = 231006
        Me.chkAnterior.Location = New System.Drawing.Point(8, 56)
        Me.chkAnterior.Name = "chkAnterior"
        Me.chkAnterior.Size = New System.Drawing.Size(143, 19)
        Me.chkAnterior.TabIndex = 3
        Me.chkAnterior.Text = "&Copia Instalação do Ano "
        Me.chkAnterior.UseVisualStyleBackColor = False
        '
        'chkUltima
        '
        Me.chkUltima.BackColor = System.Drawing.SystemColors.Control
        Me.chkUltima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUltima.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUltima.HelpContextID = 231006
        Me.chkUltima.Location = New System.Drawing.Point(8, 24)
        Me.chkUltima.Name = "chkUltima"
        Me.chkUltima.Size = New System.Drawing.Size(192, 19)
        Me.chkUltima.TabIndex = 2
        Me.chkUltima.Text = "&Instalação Padrão Atual (2021)"
        Me.chkUltima.UseVisualStyleBackColor = False
        '
        'mskAno
        '
        Me.mskAno.Caption = "Para:"
        Me.mskAno.ConsiderNullAsZero = False
        Me.mskAno.DataType = SUControls.SUMaskDataType.Valor
        Me.mskAno.Enabled = False
        Me.mskAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAno.HelpContextID = 151039
        Me.mskAno.KeyPreview = True
        Me.mskAno.Location = New System.Drawing.Point(191, 54)
        Me.mskAno.Mask = "0000"
        Me.mskAno.Name = "mskAno"
        Me.mskAno.Scrollbars = SUControls.SUMaskScrollbars.Dinamico
        Me.mskAno.Size = New System.Drawing.Size(69, 20)
        Me.mskAno.TabIndex = 5
        '
        'mskAnoCopia
        '
        Me.mskAnoCopia.ConsiderNullAsZero = False
        Me.mskAnoCopia.DataType = SUControls.SUMaskDataType.Valor
        Me.mskAnoCopia.Enabled = False
        Me.mskAnoCopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAnoCopia.HelpContextID = 151039
        Me.mskAnoCopia.KeyPreview = True
        Me.mskAnoCopia.Location = New System.Drawing.Point(155, 54)
        Me.mskAnoCopia.Mask = "0000"
        Me.mskAnoCopia.Name = "mskAnoCopia"
        Me.mskAnoCopia.Scrollbars = SUControls.SUMaskScrollbars.Dinamico
        Me.mskAnoCopia.Size = New System.Drawing.Size(33, 20)
        Me.mskAnoCopia.TabIndex = 4
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(418, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'frmAtualizaRotinas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(418, 133)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.FraRotina)
        Me.Controls.Add(Me.chkDirf)
        Me.Controls.Add(Me.chkRAIS)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.fraSelecao)
        Me.HelpContextID = 231000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(192, 316)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAtualizaRotinas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Atualiza Rotinas"
        Me.FraRotina.ResumeLayout(False)
        Me.fraSelecao.ResumeLayout(False)
        CType(Me.mskAno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAnoCopia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents FraRotina As SUControls.SUFrame
    Public WithEvents OpRais As SUControls.SUOptionButton
    Public WithEvents OpDirf As SUControls.SUOptionButton
    Public WithEvents chkDirf As SUControls.SUCheckBox
    Public WithEvents chkRAIS As SUControls.SUCheckBox
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents fraSelecao As SUControls.SUFrame
    Public WithEvents chkAnterior As SUControls.SUCheckBox
    Public WithEvents chkUltima As SUControls.SUCheckBox
    Public WithEvents mskAno As SUControls.SUMask
    Public WithEvents mskAnoCopia As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
