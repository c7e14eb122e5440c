<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelMovDetDDR2014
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelMovDetDDR2014))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.FraContaContabil = New SUControls.SUFrame()
        Me.mskConta = New SUControls.SUMask()
        Me.FraFonteRecurso = New SUControls.SUFrame()
        Me.mskCodigoAplicacao = New SUControls.SUMask()
        Me.mskFonteDeRecurso = New SUControls.SUMask()
        Me.btnFonteDeRecurso = New SUControls.SUFocusButton()
        Me.btnCodigoApp = New SUControls.SUFocusButton()
        Me.lbldsFonteDeRecurso = New SUControls.SULabel()
        Me.lbldsCodigoDeApp = New SUControls.SULabel()
        Me.FraListar = New SUControls.SUFrame()
        Me.optListar_001 = New SUControls.SUOptionButton()
        Me.optListar_000 = New SUControls.SUOptionButton()
        Me.FraUG = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.FraPeriodo = New SUControls.SUFrame()
        Me.mskDataInicial = New SUControls.SUMask()
        Me.mskDataFinal = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.FraContaContabil.SuspendLayout()
        CType(Me.mskConta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraFonteRecurso.SuspendLayout()
        CType(Me.mskCodigoAplicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskFonteDeRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraListar.SuspendLayout()
        Me.FraUG.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraPeriodo.SuspendLayout()
        CType(Me.mskDataInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'FraContaContabil
        '
        Me.FraContaContabil.BackColor = System.Drawing.SystemColors.Control
        Me.FraContaContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraContaContabil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraContaContabil.Location = New System.Drawing.Point(8, 152)
        Me.FraContaContabil.Name = "FraContaContabil"
        Me.FraContaContabil.Size = New System.Drawing.Size(541, 53)
        Me.FraContaContabil.TabIndex = 3
        Me.FraContaContabil.Text = "Conta Contábil"
        '
        'mskConta
        '
        Me.mskConta.Alignment = SUControls.SUMaskAlignment.ssCenterLeft
        Me.mskConta.Caption = "Conta:"
        Me.mskConta.ConsiderNullAsZero = false
        Me.mskConta.DataType = SUControls.SUMaskDataType.ssDtString
        Me.mskConta.DescriptionLength = 37
        Me.mskConta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskConta.HelpButton = true
        Me.mskConta.Location = New System.Drawing.Point(8, 20)
        Me.mskConta.Mask = "#####"
        Me.mskConta.Name = "mskConta"
        Me.mskConta.Size = New System.Drawing.Size(526, 21)
        Me.mskConta.TabIndex = 3
        Me.mskConta.Text = ""
        '
        'FraFonteRecurso
        '
        Me.FraFonteRecurso.BackColor = System.Drawing.SystemColors.Control
        Me.FraFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraFonteRecurso.Location = New System.Drawing.Point(8, 208)
        Me.FraFonteRecurso.Name = "FraFonteRecurso"
        Me.FraFonteRecurso.Size = New System.Drawing.Size(541, 61)
        Me.FraFonteRecurso.TabIndex = 4
        Me.FraFonteRecurso.Text = "Fonte De Recurso"
        '
        'mskCodigoAplicacao
        '
        Me.mskCodigoAplicacao.Alignment = SUControls.SUMaskAlignment.ssCenterLeft
        Me.mskCodigoAplicacao.Caption = "Código de Aplicação / Grupo:"
        Me.mskCodigoAplicacao.ConsiderNullAsZero = false
        Me.mskCodigoAplicacao.DataType = SUControls.SUMaskDataType.ssDtString
        Me.mskCodigoAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigoAplicacao.HelpButton = true
        Me.mskCodigoAplicacao.Location = New System.Drawing.Point(12, 37)
        Me.mskCodigoAplicacao.Mask = "0000000"
        Me.mskCodigoAplicacao.Name = "mskCodigoAplicacao"
        Me.mskCodigoAplicacao.Size = New System.Drawing.Size(221, 21)
        Me.mskCodigoAplicacao.TabIndex = 6
        Me.mskCodigoAplicacao.Text = ""
        '
        'mskFonteDeRecurso
        '
        Me.mskFonteDeRecurso.Alignment = SUControls.SUMaskAlignment.ssCenterLeft
        Me.mskFonteDeRecurso.Caption = "Fonte de Recurso / Grupo:"
        Me.mskFonteDeRecurso.ConsiderNullAsZero = false
        Me.mskFonteDeRecurso.DataType = SUControls.SUMaskDataType.ssDtString
        Me.mskFonteDeRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskFonteDeRecurso.HelpButton = true
        Me.mskFonteDeRecurso.Location = New System.Drawing.Point(28, 13)
        Me.mskFonteDeRecurso.Mask = "0000"
        Me.mskFonteDeRecurso.Name = "mskFonteDeRecurso"
        Me.mskFonteDeRecurso.Size = New System.Drawing.Size(204, 21)
        Me.mskFonteDeRecurso.TabIndex = 4
        Me.mskFonteDeRecurso.Text = ""
        '
        'btnFonteDeRecurso
        '
        Me.ToolTip1.SetToolTip(Me.btnFonteDeRecurso, "Pesquisar Grupos")
        Me.btnFonteDeRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFonteDeRecurso.Location = New System.Drawing.Point(232, 12)
        Me.btnFonteDeRecurso.Name = "btnFonteDeRecurso"
        Me.btnFonteDeRecurso.Picture = CType(resources.GetObject("btnFonteDeRecurso.Picture"),System.Drawing.Image)
        Me.btnFonteDeRecurso.Size = New System.Drawing.Size(23, 23)
        Me.btnFonteDeRecurso.TabIndex = 5
        Me.btnFonteDeRecurso.TabStop = false
        '
        'btnCodigoApp
        '
        Me.ToolTip1.SetToolTip(Me.btnCodigoApp, "Pesquisar Grupos")
        Me.btnCodigoApp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCodigoApp.Location = New System.Drawing.Point(232, 36)
        Me.btnCodigoApp.Name = "btnCodigoApp"
        Me.btnCodigoApp.Picture = CType(resources.GetObject("btnCodigoApp.Picture"),System.Drawing.Image)
        Me.btnCodigoApp.Size = New System.Drawing.Size(23, 23)
        Me.btnCodigoApp.TabIndex = 7
        Me.btnCodigoApp.TabStop = false
        '
        'lbldsFonteDeRecurso
        '
        Me.lbldsFonteDeRecurso.AutoSize = false
        Me.lbldsFonteDeRecurso.BackColor = VBLibrary.VB6Support.FromOleColor6(12648447)
        Me.lbldsFonteDeRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsFonteDeRecurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsFonteDeRecurso.Location = New System.Drawing.Point(256, 17)
        Me.lbldsFonteDeRecurso.Name = "lbldsFonteDeRecurso"
        Me.lbldsFonteDeRecurso.Size = New System.Drawing.Size(277, 13)
        Me.lbldsFonteDeRecurso.TabIndex = 16
        '
        'lbldsCodigoDeApp
        '
        Me.lbldsCodigoDeApp.AutoSize = false
        Me.lbldsCodigoDeApp.BackColor = VBLibrary.VB6Support.FromOleColor6(12648447)
        Me.lbldsCodigoDeApp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCodigoDeApp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCodigoDeApp.Location = New System.Drawing.Point(256, 41)
        Me.lbldsCodigoDeApp.Name = "lbldsCodigoDeApp"
        Me.lbldsCodigoDeApp.Size = New System.Drawing.Size(277, 13)
        Me.lbldsCodigoDeApp.TabIndex = 15
        '
        'FraListar
        '
        Me.FraListar.BackColor = System.Drawing.SystemColors.Control
        Me.FraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraListar.Location = New System.Drawing.Point(8, 272)
        Me.FraListar.Name = "FraListar"
        Me.FraListar.Size = New System.Drawing.Size(541, 41)
        Me.FraListar.TabIndex = 8
        Me.FraListar.Text = "Listar"
        '
        'optListar_001
        '
        Me.optListar_001.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_001.Caption = "Todos os Movimentos"
        Me.optListar_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_001.Location = New System.Drawing.Point(236, 16)
        Me.optListar_001.Name = "optListar_001"
        Me.optListar_001.Size = New System.Drawing.Size(191, 18)
        Me.optListar_001.TabIndex = 9
        Me.optListar_001.TabStop = true
        '
        'optListar_000
        '
        Me.optListar_000.BackColor = System.Drawing.SystemColors.Control
        Me.optListar_000.Caption = "Somente Movimentos com Crítica"
        Me.optListar_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar_000.Location = New System.Drawing.Point(20, 16)
        Me.optListar_000.Name = "optListar_000"
        Me.optListar_000.Size = New System.Drawing.Size(191, 18)
        Me.optListar_000.TabIndex = 8
        Me.optListar_000.TabStop = true
        Me.optListar_000.Value = True
        '
        'FraUG
        '
        Me.FraUG.BackColor = System.Drawing.SystemColors.Control
        Me.FraUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraUG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraUG.Location = New System.Drawing.Point(8, 40)
        Me.FraUG.Name = "FraUG"
        Me.FraUG.Size = New System.Drawing.Size(541, 53)
        Me.FraUG.TabIndex = 0
        Me.FraUG.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.ssCenterLeft
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = false
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.ssDtString
        Me.mskcdUG.DescriptionLength = 38
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = true
        Me.mskcdUG.Location = New System.Drawing.Point(8, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.ssScrollbarHorizontal
        Me.mskcdUG.Size = New System.Drawing.Size(523, 19)
        Me.mskcdUG.TabIndex = 0
        Me.mskcdUG.Text = ""
        '
        'FraPeriodo
        '
        Me.FraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.FraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraPeriodo.Location = New System.Drawing.Point(8, 100)
        Me.FraPeriodo.Name = "FraPeriodo"
        Me.FraPeriodo.Size = New System.Drawing.Size(541, 45)
        Me.FraPeriodo.TabIndex = 1
        Me.FraPeriodo.Text = "Período"
        '
        'mskDataInicial
        '
        Me.mskDataInicial.Caption = "Data Inicial:"
        Me.mskDataInicial.ConsiderNullAsZero = false
        Me.mskDataInicial.DataType = SUControls.SUMaskDataType.ssDtDate
        Me.mskDataInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataInicial.HelpButton = true
        Me.mskDataInicial.Location = New System.Drawing.Point(12, 16)
        Me.mskDataInicial.Mask = "DD/MM/YYYY"
        Me.mskDataInicial.Name = "mskDataInicial"
        Me.mskDataInicial.Size = New System.Drawing.Size(161, 21)
        Me.mskDataInicial.TabIndex = 1
        Me.mskDataInicial.Text = ""
        Me.mskDataInicial.Version = SUControls.SUMaskButton.ssButtonXPTheme
        '
        'mskDataFinal
        '
        Me.mskDataFinal.Caption = "Data Final:"
        Me.mskDataFinal.ConsiderNullAsZero = false
        Me.mskDataFinal.DataType = SUControls.SUMaskDataType.ssDtDate
        Me.mskDataFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataFinal.HelpButton = true
        Me.mskDataFinal.Location = New System.Drawing.Point(188, 16)
        Me.mskDataFinal.Mask = "DD/MM/YYYY"
        Me.mskDataFinal.Name = "mskDataFinal"
        Me.mskDataFinal.Size = New System.Drawing.Size(157, 21)
        Me.mskDataFinal.TabIndex = 2
        Me.mskDataFinal.Text = ""
        Me.mskDataFinal.Version = SUControls.SUMaskButton.ssButtonXPTheme
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = false
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(553, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'SuButtonBarButton1
        '
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = True
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton1.Visible = True
        '
        'SuButtonBarButton2
        '
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.CausesValidation = True
        SuButtonBarButton2.Default = False
        SuButtonBarButton2.Enabled = True
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"),System.Drawing.Image)
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton2.Visible = True
        '
        'SuButtonBarButton3
        '
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = false
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = True
        SuButtonBarButton3.Name = "sbbButtonBar_B03"
        SuButtonBarButton3.SeparatorAfter = False
        SuButtonBarButton3.Tag = ""
        SuButtonBarButton3.Text = "Limpa"
        SuButtonBarButton3.Visible = True
        '
        'frmRelMovDetDDR2014
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(553, 324)
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(367, 97)
        Me.MaxButton = false
        Me.Name = "frmRelMovDetDDR2014"
        Me.ScaleHeight = 5447.904!
        Me.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.ScaleWidth = 8295!
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Relatório de Movimentos Detalhados da DDR"
        Me.Controls.Add(Me.FraContaContabil)
        Me.FraContaContabil.Controls.Add(Me.mskConta)
        Me.Controls.Add(Me.FraFonteRecurso)
        Me.FraFonteRecurso.Controls.Add(Me.mskCodigoAplicacao)
        Me.FraFonteRecurso.Controls.Add(Me.mskFonteDeRecurso)
        Me.FraFonteRecurso.Controls.Add(Me.btnFonteDeRecurso)
        Me.FraFonteRecurso.Controls.Add(Me.btnCodigoApp)
        Me.FraFonteRecurso.Controls.Add(Me.lbldsFonteDeRecurso)
        Me.FraFonteRecurso.Controls.Add(Me.lbldsCodigoDeApp)
        Me.Controls.Add(Me.FraListar)
        Me.FraListar.Controls.Add(Me.optListar_001)
        Me.FraListar.Controls.Add(Me.optListar_000)
        Me.Controls.Add(Me.FraUG)
        Me.FraUG.Controls.Add(Me.mskcdUG)
        Me.Controls.Add(Me.FraPeriodo)
        Me.FraPeriodo.Controls.Add(Me.mskDataInicial)
        Me.FraPeriodo.Controls.Add(Me.mskDataFinal)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.FraContaContabil.ResumeLayout(false)
        CType(Me.mskConta,System.ComponentModel.ISupportInitialize).EndInit
        Me.FraFonteRecurso.ResumeLayout(false)
        CType(Me.mskCodigoAplicacao,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskFonteDeRecurso,System.ComponentModel.ISupportInitialize).EndInit
        Me.FraListar.ResumeLayout(false)
        Me.FraUG.ResumeLayout(false)
        CType(Me.mskcdUG,System.ComponentModel.ISupportInitialize).EndInit
        Me.FraPeriodo.ResumeLayout(false)
        CType(Me.mskDataInicial,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskDataFinal,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
        Me.sbbButtonBar.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Public WithEvents FraContaContabil As SUControls.SUFrame
    Public WithEvents mskConta As SUControls.SUMask
    Public WithEvents FraFonteRecurso As SUControls.SUFrame
    Public WithEvents mskCodigoAplicacao As SUControls.SUMask
    Public WithEvents mskFonteDeRecurso As SUControls.SUMask
    Public WithEvents btnFonteDeRecurso As SUControls.SUFocusButton
    Public WithEvents btnCodigoApp As SUControls.SUFocusButton
    Public WithEvents lbldsFonteDeRecurso As SUControls.SULabel
    Public WithEvents lbldsCodigoDeApp As SUControls.SULabel
    Public WithEvents FraListar As SUControls.SUFrame
    Public WithEvents optListar_001 As SUControls.SUOptionButton
    Public WithEvents optListar_000 As SUControls.SUOptionButton
    Public WithEvents FraUG As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents FraPeriodo As SUControls.SUFrame
    Public WithEvents mskDataInicial As SUControls.SUMask
    Public WithEvents mskDataFinal As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
