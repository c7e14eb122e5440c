<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametroRPA
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        'This call is required by the New Form Factory
        Me.ObjectIsInitializing = True

        InitializeComponent()

        Me.ObjectIsInitializing = False


    End Sub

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmParametroRPA))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.FraNumeraoEntidade = New SUControls.SUFrame()
        Me.OptNumEntidade = New SUControls.SUOptionButton()
        Me.OptNumGeral = New SUControls.SUOptionButton()
        Me.fraControleNum = New SUControls.SUFrame()
        Me.optNumAutomatica = New SUControls.SUOptionButton()
        Me.optNumManual = New SUControls.SUOptionButton()
        Me.cmdUltimo = New SUControls.SUFocusButton()
        Me.cmdPrimeiro = New SUControls.SUFocusButton()
        Me.cmdAnterior = New SUControls.SUFocusButton()
        Me.cmdProximo = New SUControls.SUFocusButton()
        Me.mskcd = New SUControls.SUMask()
        Me.txtDs = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.FraNumeraoEntidade.SuspendLayout()
        Me.fraControleNum.SuspendLayout()
        CType(Me.mskcd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'FraNumeraoEntidade
        '
        Me.FraNumeraoEntidade.BackColor = System.Drawing.SystemColors.Control
        Me.FraNumeraoEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraNumeraoEntidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraNumeraoEntidade.Location = New System.Drawing.Point(232, 136)
        Me.FraNumeraoEntidade.Name = "FraNumeraoEntidade"
        Me.FraNumeraoEntidade.Size = New System.Drawing.Size(285, 45)
        Me.FraNumeraoEntidade.TabIndex = 10
        '
        'OptNumEntidade
        '
        Me.OptNumEntidade.BackColor = System.Drawing.SystemColors.Control
        Me.OptNumEntidade.Caption = "N&umeração por Entidade"
        Me.OptNumEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptNumEntidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptNumEntidade.Location = New System.Drawing.Point(132, 20)
        Me.OptNumEntidade.Name = "OptNumEntidade"
        Me.OptNumEntidade.Size = New System.Drawing.Size(151, 18)
        Me.OptNumEntidade.TabIndex = 12
        Me.OptNumEntidade.TabStop = True
        '
        'OptNumGeral
        '
        Me.OptNumGeral.BackColor = System.Drawing.SystemColors.Control
        Me.OptNumGeral.Caption = "&Numeração Geral"
        Me.OptNumGeral.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptNumGeral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptNumGeral.Location = New System.Drawing.Point(12, 20)
        Me.OptNumGeral.Name = "OptNumGeral"
        Me.OptNumGeral.Size = New System.Drawing.Size(123, 18)
        Me.OptNumGeral.TabIndex = 11
        Me.OptNumGeral.TabStop = True
        '
        'fraControleNum
        '
        Me.fraControleNum.BackColor = System.Drawing.SystemColors.Control
        Me.fraControleNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraControleNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraControleNum.Location = New System.Drawing.Point(139, 93)
        Me.fraControleNum.Name = "fraControleNum"
        Me.fraControleNum.Size = New System.Drawing.Size(415, 97)
        Me.fraControleNum.TabIndex = 7
        Me.fraControleNum.Text = "Controle da Numeração"
        '
        'optNumAutomatica
        '
        Me.optNumAutomatica.BackColor = System.Drawing.SystemColors.Control
        Me.optNumAutomatica.Caption = "&Automática"
        Me.optNumAutomatica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNumAutomatica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNumAutomatica.Location = New System.Drawing.Point(12, 24)
        Me.optNumAutomatica.Name = "optNumAutomatica"
        Me.optNumAutomatica.Size = New System.Drawing.Size(91, 18)
        Me.optNumAutomatica.TabIndex = 9
        Me.optNumAutomatica.TabStop = True
        '
        'optNumManual
        '
        Me.optNumManual.BackColor = System.Drawing.SystemColors.Control
        Me.optNumManual.Caption = "&Manual"
        Me.optNumManual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optNumManual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNumManual.Location = New System.Drawing.Point(105, 24)
        Me.optNumManual.Name = "optNumManual"
        Me.optNumManual.Size = New System.Drawing.Size(79, 18)
        Me.optNumManual.TabIndex = 8
        Me.optNumManual.TabStop = True
        '
        'cmdUltimo
        '
        Me.cmdUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimo.Location = New System.Drawing.Point(238, 45)
        Me.cmdUltimo.Name = "cmdUltimo"
        Me.cmdUltimo.Picture = CType(resources.GetObject("cmdUltimo.Picture"), System.Drawing.Image)
        Me.cmdUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimo.TabIndex = 2
        Me.cmdUltimo.TabStop = False
        '
        'cmdPrimeiro
        '
        Me.cmdPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiro.Location = New System.Drawing.Point(191, 45)
        Me.cmdPrimeiro.Name = "cmdPrimeiro"
        Me.cmdPrimeiro.Picture = CType(resources.GetObject("cmdPrimeiro.Picture"), System.Drawing.Image)
        Me.cmdPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiro.TabIndex = 3
        Me.cmdPrimeiro.TabStop = False
        '
        'cmdAnterior
        '
        Me.cmdAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnterior.Location = New System.Drawing.Point(206, 45)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Picture = CType(resources.GetObject("cmdAnterior.Picture"), System.Drawing.Image)
        Me.cmdAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdAnterior.TabIndex = 4
        Me.cmdAnterior.TabStop = False
        '
        'cmdProximo
        '
        Me.cmdProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximo.Location = New System.Drawing.Point(222, 45)
        Me.cmdProximo.Name = "cmdProximo"
        Me.cmdProximo.Picture = CType(resources.GetObject("cmdProximo.Picture"), System.Drawing.Image)
        Me.cmdProximo.Size = New System.Drawing.Size(18, 19)
        Me.cmdProximo.TabIndex = 5
        Me.cmdProximo.TabStop = False
        '
        'mskcd
        '
        Me.mskcd.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcd.Caption = "Código:"
        Me.mskcd.ConsiderNullAsZero = False
        Me.mskcd.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskcd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcd.HelpButton = True
        Me.mskcd.Location = New System.Drawing.Point(95, 45)
        Me.mskcd.Mask = "##0"
        Me.mskcd.Name = "mskcd"
        Me.mskcd.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskcd.Size = New System.Drawing.Size(93, 19)
        Me.mskcd.TabIndex = 0
        Me.mskcd.Text = ""
        '
        'txtDs
        '
        Me.txtDs.Caption = "Descrição da Mensagem:"
        Me.txtDs.ConsiderNullAsZero = False
        Me.txtDs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDs.Location = New System.Drawing.Point(7, 68)
        Me.txtDs.MaxLength = 64
        Me.txtDs.Name = "txtDs"
        Me.txtDs.Size = New System.Drawing.Size(546, 20)
        Me.txtDs.StringCase = SUControls.SUMaskStringCase.suTitleCase
        Me.txtDs.TabIndex = 1
        Me.txtDs.Text = ""
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(565, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'frmParametroRPA
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(565, 196)
        Me.HelpContextID = 315000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(188, 292)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmParametroRPA"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Texto do RPA"
        Me.Controls.Add(Me.FraNumeraoEntidade)
        Me.FraNumeraoEntidade.Controls.Add(Me.OptNumEntidade)
        Me.FraNumeraoEntidade.Controls.Add(Me.OptNumGeral)
        Me.Controls.Add(Me.fraControleNum)
        Me.fraControleNum.Controls.Add(Me.optNumAutomatica)
        Me.fraControleNum.Controls.Add(Me.optNumManual)
        Me.Controls.Add(Me.cmdUltimo)
        Me.Controls.Add(Me.cmdPrimeiro)
        Me.Controls.Add(Me.cmdAnterior)
        Me.Controls.Add(Me.cmdProximo)
        Me.Controls.Add(Me.mskcd)
        Me.Controls.Add(Me.txtDs)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.FraNumeraoEntidade.ResumeLayout(False)
        Me.fraControleNum.ResumeLayout(False)
        CType(Me.mskcd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents FraNumeraoEntidade As SUControls.SUFrame
    Public WithEvents OptNumEntidade As SUControls.SUOptionButton
    Public WithEvents OptNumGeral As SUControls.SUOptionButton
    Public WithEvents fraControleNum As SUControls.SUFrame
    Public WithEvents optNumAutomatica As SUControls.SUOptionButton
    Public WithEvents optNumManual As SUControls.SUOptionButton
    Public WithEvents cmdUltimo As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiro As SUControls.SUFocusButton
    Public WithEvents cmdAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximo As SUControls.SUFocusButton
    Public WithEvents mskcd As SUControls.SUMask
    Public WithEvents txtDs As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
