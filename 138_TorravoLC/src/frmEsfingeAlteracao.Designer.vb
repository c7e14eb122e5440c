<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEsfingeAlteracao
    Inherits SUControls.SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEsfingeAlteracao))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblMensagem = New SUControls.SULabel()
        Me.SuFrameNoBorder1 = New SUControls.SUFrameNoBorder()
        Me.ucTextoExp = New Torravo.LC.ucTextoExpansivel()
        Me.lblDias = New SUControls.SULabel()
        Me.SuLabel1 = New SUControls.SULabel()
        Me.trgAssuntos = New Torravo.AS.asGrid(Me.components)
        Me.trgAcoes = New Torravo.AS.asGrid(Me.components)
        Me.trgDif = New Torravo.AS.asGrid(Me.components)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuFrameNoBorder1.SuspendLayout()
        CType(Me.trgAssuntos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgAcoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDif, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "O"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Confirma"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Confirma sem prestar contas"
        SuButtonBarButton3.AccessKey = "X"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Cancela"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(982, 34)
        Me.sbbButtonBar.TabIndex = 2
        '
        'lblMensagem
        '
        Me.lblMensagem.Location = New System.Drawing.Point(12, 37)
        Me.lblMensagem.Name = "lblMensagem"
        Me.lblMensagem.Size = New System.Drawing.Size(688, 39)
        Me.lblMensagem.TabIndex = 4
        '
        'SuFrameNoBorder1
        '
        Me.SuFrameNoBorder1.Controls.Add(Me.ucTextoExp)
        Me.SuFrameNoBorder1.Controls.Add(Me.lblDias)
        Me.SuFrameNoBorder1.Controls.Add(Me.SuLabel1)
        Me.SuFrameNoBorder1.Dock = System.Windows.Forms.DockStyle.Top
        Me.SuFrameNoBorder1.Location = New System.Drawing.Point(0, 34)
        Me.SuFrameNoBorder1.Name = "SuFrameNoBorder1"
        Me.SuFrameNoBorder1.Size = New System.Drawing.Size(982, 77)
        Me.SuFrameNoBorder1.TabIndex = 23
        '
        'ucTextoExp
        '
        Me.ucTextoExp.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ucTextoExp.HabilitaEdicao = True
        Me.ucTextoExp.Location = New System.Drawing.Point(0, 18)
        Me.ucTextoExp.Name = "ucTextoExp"
        Me.ucTextoExp.Size = New System.Drawing.Size(982, 59)
        Me.ucTextoExp.TabIndex = 24
        '
        'lblDias
        '
        Me.lblDias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDias.Location = New System.Drawing.Point(599, 3)
        Me.lblDias.Name = "lblDias"
        Me.lblDias.Size = New System.Drawing.Size(376, 14)
        Me.lblDias.TabIndex = 23
        Me.lblDias.Text = "A transmissão ocorreu há XX dias."
        Me.lblDias.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SuLabel1
        '
        Me.SuLabel1.Location = New System.Drawing.Point(3, 3)
        Me.SuLabel1.Name = "SuLabel1"
        Me.SuLabel1.Size = New System.Drawing.Size(688, 14)
        Me.SuLabel1.TabIndex = 6
        Me.SuLabel1.Text = "Os dados alterados já foram transmitidos ao TCE. Verifique abaixo os dados alterad" & _
    "os e indique a ação que deseja realizar." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'trgAssuntos
        '
        Me.trgAssuntos.Align = VBLibrary.VBRUN.AlignConstants.vbAlignBottom
        Me.trgAssuntos.AutoRedraw = True
        Me.trgAssuntos.BackColor = System.Drawing.SystemColors.Control
        Me.trgAssuntos.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.trgAssuntos.Editavel = False
        Me.trgAssuntos.ExibeFiltro = False
        Me.trgAssuntos.ExibeFiltroAoIniciar = False
        Me.trgAssuntos.ExibeNavegacao = False
        Me.trgAssuntos.ExitMode = SUControls.SUGridSelectionExitMode.ExitOnLeftRightKey
        Me.trgAssuntos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgAssuntos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAssuntos.HelpContextID = 350070401
        Me.trgAssuntos.KeyPreview = True
        Me.trgAssuntos.Location = New System.Drawing.Point(0, 306)
        Me.trgAssuntos.Name = "trgAssuntos"
        Me.trgAssuntos.Size = New System.Drawing.Size(982, 158)
        Me.trgAssuntos.TabIndex = 21
        '
        'trgAcoes
        '
        Me.trgAcoes.Align = VBLibrary.VBRUN.AlignConstants.vbAlignBottom
        Me.trgAcoes.AutoRedraw = True
        Me.trgAcoes.BackColor = System.Drawing.SystemColors.Control
        Me.trgAcoes.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.trgAcoes.Editavel = False
        Me.trgAcoes.ExibeFiltro = False
        Me.trgAcoes.ExibeFiltroAoIniciar = False
        Me.trgAcoes.ExibeNavegacao = False
        Me.trgAcoes.ExitMode = SUControls.SUGridSelectionExitMode.ExitOnRightKey
        Me.trgAcoes.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgAcoes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAcoes.HelpContextID = 350070401
        Me.trgAcoes.KeyPreview = True
        Me.trgAcoes.Location = New System.Drawing.Point(0, 464)
        Me.trgAcoes.Name = "trgAcoes"
        Me.trgAcoes.Size = New System.Drawing.Size(982, 72)
        Me.trgAcoes.TabIndex = 28
        '
        'trgDif
        '
        Me.trgDif.AutoRedraw = True
        Me.trgDif.BackColor = System.Drawing.SystemColors.Control
        Me.trgDif.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trgDif.Editavel = False
        Me.trgDif.ExibeFiltro = False
        Me.trgDif.ExibeFiltroAoIniciar = False
        Me.trgDif.ExibeNavegacao = False
        Me.trgDif.ExitMode = SUControls.SUGridSelectionExitMode.ExitOnLeftRightKey
        Me.trgDif.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDif.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDif.HelpContextID = 350070401
        Me.trgDif.KeyPreview = True
        Me.trgDif.Location = New System.Drawing.Point(0, 111)
        Me.trgDif.Name = "trgDif"
        Me.trgDif.Size = New System.Drawing.Size(982, 195)
        Me.trgDif.TabIndex = 30
        '
        'frmEsfingeAlteracao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDouble
        Me.ClientSize = New System.Drawing.Size(982, 536)
        Me.Controls.Add(Me.trgDif)
        Me.Controls.Add(Me.trgAssuntos)
        Me.Controls.Add(Me.trgAcoes)
        Me.Controls.Add(Me.SuFrameNoBorder1)
        Me.Controls.Add(Me.lblMensagem)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.HelpContextID = 990632800
        Me.MinimizeBox = False
        Me.Name = "frmEsfingeAlteracao"
        Me.Text = "Alteração de Dados - e-Sfinge"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SuFrameNoBorder1.ResumeLayout(False)
        CType(Me.trgAssuntos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgAcoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDif, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents lblMensagem As SUControls.SULabel
    Friend WithEvents SuFrameNoBorder1 As SUControls.SUFrameNoBorder
    Friend WithEvents lblDias As SUControls.SULabel
    Friend WithEvents SuLabel1 As SUControls.SULabel
    Public WithEvents trgAssuntos As Torravo.AS.asGrid
    Friend WithEvents ucTextoExp As ucTextoExpansivel
    Public WithEvents trgAcoes As Torravo.AS.asGrid
    Public WithEvents trgDif As Torravo.AS.asGrid
End Class
