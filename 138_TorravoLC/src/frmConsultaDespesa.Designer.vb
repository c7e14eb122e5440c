<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaDespesa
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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskDestino = New SUControls.SUMask()
        Me.mskcdOrgao = New SUControls.SUMask()
        Me.txtcdCategoriaEconomica = New SUControls.SUMask()
        Me.mskCdProjAtiv = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblDestino = New SUControls.SULabel()
        Me.lblDsProjetoAtividade = New SUControls.SULabel()
        Me.lblDsCatEconomica = New SUControls.SULabel()
        Me.lblDsOrgao = New SUControls.SULabel()
        CType(Me.mskDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtcdCategoriaEconomica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdProjAtiv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskDestino
        '
        Me.mskDestino.Alignment = SUControls.SUMaskAlignment.smaLeftJustify
        Me.mskDestino.Caption = "Destino:"
        Me.mskDestino.ConsiderNullAsZero = False
        Me.mskDestino.DataType = SUControls.SUMaskDataType.stInteger
        Me.mskDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDestino.HelpContextID = 2
        Me.mskDestino.KeyPreview = True
        Me.mskDestino.Location = New System.Drawing.Point(21, 71)
        Me.mskDestino.Mask = "#"
        Me.mskDestino.Name = "mskDestino"
        Me.mskDestino.Scrollbars = SUControls.SUMaskScrollbars.smsNone
        Me.mskDestino.Size = New System.Drawing.Size(65, 20)
        Me.mskDestino.TabIndex = 1
        '
        'mskcdOrgao
        '
        Me.mskcdOrgao.Alignment = SUControls.SUMaskAlignment.smaLeftJustify
        Me.mskcdOrgao.Caption = "Órgão:"
        Me.mskcdOrgao.DataType = SUControls.SUMaskDataType.stInteger
        Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrgao.HelpButton = True
        Me.mskcdOrgao.HelpContextID = 1
        Me.mskcdOrgao.KeyPreview = True
        Me.mskcdOrgao.Location = New System.Drawing.Point(29, 47)
        Me.mskcdOrgao.Mask = "######"
        Me.mskcdOrgao.Name = "mskcdOrgao"
        Me.mskcdOrgao.Scrollbars = SUControls.SUMaskScrollbars.smsNone
        Me.mskcdOrgao.Size = New System.Drawing.Size(108, 20)
        Me.mskcdOrgao.TabIndex = 0
        '
        'txtcdCategoriaEconomica
        '
        Me.txtcdCategoriaEconomica.Caption = "Natureza:"
        Me.txtcdCategoriaEconomica.ConsiderNullAsZero = False
        Me.txtcdCategoriaEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtcdCategoriaEconomica.HelpButton = True
        Me.txtcdCategoriaEconomica.HelpContextID = 4
        Me.txtcdCategoriaEconomica.KeyPreview = True
        Me.txtcdCategoriaEconomica.Location = New System.Drawing.Point(13, 118)
        Me.txtcdCategoriaEconomica.MaxLength = 32767
        Me.txtcdCategoriaEconomica.Name = "txtcdCategoriaEconomica"
        Me.txtcdCategoriaEconomica.Size = New System.Drawing.Size(192, 20)
        Me.txtcdCategoriaEconomica.TabIndex = 3
        '
        'mskCdProjAtiv
        '
        Me.mskCdProjAtiv.Alignment = SUControls.SUMaskAlignment.smaLeftJustify
        Me.mskCdProjAtiv.Caption = "Proj./Ativ.:"
        Me.mskCdProjAtiv.ConsiderNullAsZero = False
        Me.mskCdProjAtiv.DataType = SUControls.SUMaskDataType.stInteger
        Me.mskCdProjAtiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdProjAtiv.HelpButton = True
        Me.mskCdProjAtiv.HelpContextID = 3
        Me.mskCdProjAtiv.KeyPreview = True
        Me.mskCdProjAtiv.Location = New System.Drawing.Point(9, 95)
        Me.mskCdProjAtiv.Mask = "###"
        Me.mskCdProjAtiv.Name = "mskCdProjAtiv"
        Me.mskCdProjAtiv.Scrollbars = SUControls.SUMaskScrollbars.smsNone
        Me.mskCdProjAtiv.Size = New System.Drawing.Size(107, 20)
        Me.mskCdProjAtiv.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "C"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Consulta"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(457, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'lblDestino
        '
        Me.lblDestino.BackColor = System.Drawing.Color.Blue
        Me.lblDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDestino.Location = New System.Drawing.Point(91, 75)
        Me.lblDestino.Name = "lblDestino"
        Me.lblDestino.Size = New System.Drawing.Size(357, 13)
        Me.lblDestino.TabIndex = 4
        '
        'lblDsProjetoAtividade
        '
        Me.lblDsProjetoAtividade.BackColor = System.Drawing.Color.Blue
        Me.lblDsProjetoAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsProjetoAtividade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsProjetoAtividade.Location = New System.Drawing.Point(120, 98)
        Me.lblDsProjetoAtividade.Name = "lblDsProjetoAtividade"
        Me.lblDsProjetoAtividade.Size = New System.Drawing.Size(329, 13)
        Me.lblDsProjetoAtividade.TabIndex = 5
        '
        'lblDsCatEconomica
        '
        Me.lblDsCatEconomica.BackColor = System.Drawing.Color.Blue
        Me.lblDsCatEconomica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsCatEconomica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsCatEconomica.Location = New System.Drawing.Point(209, 122)
        Me.lblDsCatEconomica.Name = "lblDsCatEconomica"
        Me.lblDsCatEconomica.Size = New System.Drawing.Size(240, 13)
        Me.lblDsCatEconomica.TabIndex = 7
        '
        'lblDsOrgao
        '
        Me.lblDsOrgao.BackColor = System.Drawing.Color.Blue
        Me.lblDsOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsOrgao.Location = New System.Drawing.Point(140, 52)
        Me.lblDsOrgao.Name = "lblDsOrgao"
        Me.lblDsOrgao.Size = New System.Drawing.Size(309, 13)
        Me.lblDsOrgao.TabIndex = 6
        '
        'frmConsultaDespesa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDialog
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(457, 155)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDestino)
        Me.Controls.Add(Me.mskcdOrgao)
        Me.Controls.Add(Me.txtcdCategoriaEconomica)
        Me.Controls.Add(Me.mskCdProjAtiv)
        Me.Controls.Add(Me.lblDestino)
        Me.Controls.Add(Me.lblDsProjetoAtividade)
        Me.Controls.Add(Me.lblDsCatEconomica)
        Me.Controls.Add(Me.lblDsOrgao)
        Me.HelpContextID = 405990000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(244, 179)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmConsultaDespesa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Argumentos para Pesquisa da Despesa"
        CType(Me.mskDestino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtcdCategoriaEconomica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdProjAtiv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskDestino As SUControls.SUMask
    Public WithEvents mskcdOrgao As SUControls.SUMask
    Public WithEvents txtcdCategoriaEconomica As SUControls.SUMask
    Public WithEvents mskCdProjAtiv As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblDestino As SUControls.SULabel
    Public WithEvents lblDsProjetoAtividade As SUControls.SULabel
    Public WithEvents lblDsCatEconomica As SUControls.SULabel
    Public WithEvents lblDsOrgao As SUControls.SULabel
End Class
