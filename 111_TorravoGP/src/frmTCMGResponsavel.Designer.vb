Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCMGResponsavel
    Inherits frmBase

#Region " Código gerado pelo Windows Form Designer "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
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
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTCMGResponsavel))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraDocIdentificacao = New SUControls.SUFrame()
        Me.mskOrgao = New SUControls.SUMask()
        Me.mskCPF = New SUControls.SUMask()
        Me.mskcdNumIdentidade = New SUControls.SUMask()
        Me.cmdProximaPessoa = New SUControls.SUFocusButton()
        Me.cmdPessoaAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiraPessoa = New SUControls.SUFocusButton()
        Me.cmdUltimaPessoa = New SUControls.SUFocusButton()
        Me.txtnmPessoa = New SUControls.SUMask()
        Me.trgVigencia = New SUControls.SUGrid()
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton()
        Me.lblNome = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDocIdentificacao.SuspendLayout()
        CType(Me.mskOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCPF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdNumIdentidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmPessoa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgVigencia, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(665, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'fraDocIdentificacao
        '
        Me.fraDocIdentificacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraDocIdentificacao.Controls.Add(Me.mskOrgao)
        Me.fraDocIdentificacao.Controls.Add(Me.mskCPF)
        Me.fraDocIdentificacao.Controls.Add(Me.mskcdNumIdentidade)
        Me.fraDocIdentificacao.Enabled = False
        Me.fraDocIdentificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDocIdentificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDocIdentificacao.Location = New System.Drawing.Point(8, 72)
        Me.fraDocIdentificacao.Name = "fraDocIdentificacao"
        Me.fraDocIdentificacao.Size = New System.Drawing.Size(649, 97)
        Me.fraDocIdentificacao.TabIndex = 6
        Me.fraDocIdentificacao.TabStop = False
        Me.fraDocIdentificacao.Text = "Documentos de Identificação"
        '
        'mskOrgao
        '
        Me.mskOrgao.Caption = "Órgão:"
        Me.mskOrgao.ConsiderNullAsZero = False
        Me.mskOrgao.Enabled = False
        Me.mskOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskOrgao.KeyPreview = True
        Me.mskOrgao.Location = New System.Drawing.Point(120, 48)
        Me.mskOrgao.MaxLength = 10
        Me.mskOrgao.Name = "mskOrgao"
        Me.mskOrgao.Scrollbars = SUControls.SUMaskScrollbars.suSb_Vertical
        Me.mskOrgao.Size = New System.Drawing.Size(110, 20)
        Me.mskOrgao.TabIndex = 7
        '
        'mskCPF
        '
        Me.mskCPF.Alignment = SUControls.SUMaskAlignment.suAlign_Left
        Me.mskCPF.Caption = "CPF:"
        Me.mskCPF.ConsiderNullAsZero = False
        Me.mskCPF.DataType = SUControls.SUMaskDataType.suCPF
        Me.mskCPF.Enabled = False
        Me.mskCPF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCPF.KeyPreview = True
        Me.mskCPF.Location = New System.Drawing.Point(128, 72)
        Me.mskCPF.Mask = "0##.###.###-##"
        Me.mskCPF.Name = "mskCPF"
        Me.mskCPF.Scrollbars = SUControls.SUMaskScrollbars.suSb_Vertical
        Me.mskCPF.Size = New System.Drawing.Size(134, 20)
        Me.mskCPF.TabIndex = 8
        '
        'mskcdNumIdentidade
        '
        Me.mskcdNumIdentidade.Caption = "Número de Identidade:"
        Me.mskcdNumIdentidade.ConsiderNullAsZero = False
        Me.mskcdNumIdentidade.Enabled = False
        Me.mskcdNumIdentidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNumIdentidade.KeyPreview = True
        Me.mskcdNumIdentidade.Location = New System.Drawing.Point(44, 24)
        Me.mskcdNumIdentidade.MaxLength = 14
        Me.mskcdNumIdentidade.Name = "mskcdNumIdentidade"
        Me.mskcdNumIdentidade.Scrollbars = SUControls.SUMaskScrollbars.suSb_Vertical
        Me.mskcdNumIdentidade.Size = New System.Drawing.Size(250, 20)
        Me.mskcdNumIdentidade.TabIndex = 12
        '
        'cmdProximaPessoa
        '
        Me.cmdProximaPessoa.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximaPessoa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximaPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximaPessoa.Image = CType(resources.GetObject("cmdProximaPessoa.Image"), System.Drawing.Image)
        Me.cmdProximaPessoa.Location = New System.Drawing.Point(593, 40)
        Me.cmdProximaPessoa.Name = "cmdProximaPessoa"
        Me.cmdProximaPessoa.Picture = CType(resources.GetObject("cmdProximaPessoa.Picture"), System.Drawing.Image)
        Me.cmdProximaPessoa.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximaPessoa.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximaPessoa.TabIndex = 3
        Me.cmdProximaPessoa.TabStop = False
        Me.cmdProximaPessoa.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximaPessoa.UseVisualStyleBackColor = False
        '
        'cmdPessoaAnterior
        '
        Me.cmdPessoaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaAnterior.Image = CType(resources.GetObject("cmdPessoaAnterior.Image"), System.Drawing.Image)
        Me.cmdPessoaAnterior.Location = New System.Drawing.Point(577, 40)
        Me.cmdPessoaAnterior.Name = "cmdPessoaAnterior"
        Me.cmdPessoaAnterior.Picture = CType(resources.GetObject("cmdPessoaAnterior.Picture"), System.Drawing.Image)
        Me.cmdPessoaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaAnterior.TabIndex = 2
        Me.cmdPessoaAnterior.TabStop = False
        Me.cmdPessoaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiraPessoa
        '
        Me.cmdPrimeiraPessoa.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiraPessoa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiraPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiraPessoa.Image = CType(resources.GetObject("cmdPrimeiraPessoa.Image"), System.Drawing.Image)
        Me.cmdPrimeiraPessoa.Location = New System.Drawing.Point(561, 40)
        Me.cmdPrimeiraPessoa.Name = "cmdPrimeiraPessoa"
        Me.cmdPrimeiraPessoa.Picture = CType(resources.GetObject("cmdPrimeiraPessoa.Picture"), System.Drawing.Image)
        Me.cmdPrimeiraPessoa.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiraPessoa.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiraPessoa.TabIndex = 1
        Me.cmdPrimeiraPessoa.TabStop = False
        Me.cmdPrimeiraPessoa.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiraPessoa.UseVisualStyleBackColor = False
        '
        'cmdUltimaPessoa
        '
        Me.cmdUltimaPessoa.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimaPessoa.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimaPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimaPessoa.Image = CType(resources.GetObject("cmdUltimaPessoa.Image"), System.Drawing.Image)
        Me.cmdUltimaPessoa.Location = New System.Drawing.Point(610, 40)
        Me.cmdUltimaPessoa.Name = "cmdUltimaPessoa"
        Me.cmdUltimaPessoa.Picture = CType(resources.GetObject("cmdUltimaPessoa.Picture"), System.Drawing.Image)
        Me.cmdUltimaPessoa.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimaPessoa.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimaPessoa.TabIndex = 4
        Me.cmdUltimaPessoa.TabStop = False
        Me.cmdUltimaPessoa.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimaPessoa.UseVisualStyleBackColor = False
        '
        'txtnmPessoa
        '
        Me.txtnmPessoa.ConsiderNullAsZero = False
        Me.txtnmPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmPessoa.HelpButton = True
        Me.txtnmPessoa.KeyPreview = True
        Me.txtnmPessoa.Location = New System.Drawing.Point(47, 40)
        Me.txtnmPessoa.MaxLength = 50
        Me.txtnmPessoa.Name = "txtnmPessoa"
        Me.txtnmPessoa.Size = New System.Drawing.Size(515, 20)
        Me.txtnmPessoa.TabIndex = 0
        '
        'trgVigencia
        '
        Me.trgVigencia.AutoRedraw = True
        Me.trgVigencia.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVigencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVigencia.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.suAlignMaskDefault
        SUGridColumn1.Field = "dsVerba"
        SUGridColumn1.Length = 0
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suSB_Vertical
        SUGridVListItem1.Data = "A"
        SUGridVListItem1.Text = "A"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = SUControls.SUGridVListStyle.suVList_NoEdit
        SUGridColumn1.Width = 40
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgVigencia.Layouts.Add(SUGridLayout1)
        Me.trgVigencia.LineInsertType = SUControls.SUGridLineInsertType.suAddItemAtEnd
        Me.trgVigencia.Location = New System.Drawing.Point(8, 176)
        Me.trgVigencia.Name = "trgVigencia"
        Me.trgVigencia.RemoveEmptyRowOnExit = True
        Me.trgVigencia.Size = New System.Drawing.Size(647, 178)
        Me.trgVigencia.TabIndex = 9
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.HelpContextID = 99290
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(632, 40)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 5
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'lblNome
        '
        Me.lblNome.BackColor = System.Drawing.SystemColors.Control
        Me.lblNome.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNome.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNome.Location = New System.Drawing.Point(6, 44)
        Me.lblNome.Name = "lblNome"
        Me.lblNome.Size = New System.Drawing.Size(39, 17)
        Me.lblNome.TabIndex = 11
        Me.lblNome.Text = "Nome:"
        '
        'frmTCMGResponsavel
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(665, 360)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraDocIdentificacao)
        Me.Controls.Add(Me.cmdProximaPessoa)
        Me.Controls.Add(Me.cmdPessoaAnterior)
        Me.Controls.Add(Me.cmdPrimeiraPessoa)
        Me.Controls.Add(Me.cmdUltimaPessoa)
        Me.Controls.Add(Me.txtnmPessoa)
        Me.Controls.Add(Me.trgVigencia)
        Me.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.Controls.Add(Me.lblNome)
        Me.HelpContextID = 900000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(130, 138)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCMGResponsavel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Responsável"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDocIdentificacao.ResumeLayout(False)
        CType(Me.mskOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCPF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdNumIdentidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmPessoa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgVigencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraDocIdentificacao As SUControls.SUFrame
    Public WithEvents mskOrgao As SUControls.SUMask
    Public WithEvents mskCPF As SUControls.SUMask
    Public WithEvents mskcdNumIdentidade As SUControls.SUMask
    Public WithEvents cmdProximaPessoa As SUControls.SUFocusButton
    Public WithEvents cmdPessoaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiraPessoa As SUControls.SUFocusButton
    Public WithEvents cmdUltimaPessoa As SUControls.SUFocusButton
    Public WithEvents txtnmPessoa As SUControls.SUMask
    Public WithEvents trgVigencia As SUControls.SUGrid
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents lblNome As SUControls.SULabel
End Class
