<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCriticasDocumentacao
    Inherits Torravo.GP.frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCriticasDocumentacao))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkInvalidos = New SUControls.SUCheckBox()
        Me.OptTitulo = New SUControls.SUOptionButton()
        Me.OptIdentidade = New SUControls.SUOptionButton()
        Me.optCi = New SUControls.SUOptionButton()
        Me.optCTPS = New SUControls.SUOptionButton()
        Me.optPis = New SUControls.SUOptionButton()
        Me.optCpf = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkInvalidos
        '
        Me.chkInvalidos.BackColor = System.Drawing.SystemColors.Control
        Me.chkInvalidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInvalidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInvalidos.Location = New System.Drawing.Point(19, 117)
        Me.chkInvalidos.Name = "chkInvalidos"
        Me.chkInvalidos.Size = New System.Drawing.Size(176, 18)
        Me.chkInvalidos.TabIndex = 6
        Me.chkInvalidos.Text = "Incluir &campos inválidos"
        '
        'OptTitulo
        '
        Me.OptTitulo.BackColor = System.Drawing.SystemColors.Control
        Me.OptTitulo.Caption = "Título Eleitoral"
        Me.OptTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptTitulo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptTitulo.Location = New System.Drawing.Point(241, 81)
        Me.OptTitulo.Name = "OptTitulo"
        Me.OptTitulo.Size = New System.Drawing.Size(124, 22)
        Me.OptTitulo.TabIndex = 5
        Me.OptTitulo.TabStop = True
        '
        'OptIdentidade
        '
        Me.OptIdentidade.BackColor = System.Drawing.SystemColors.Control
        Me.OptIdentidade.Caption = "Identidade"
        Me.OptIdentidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptIdentidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptIdentidade.Location = New System.Drawing.Point(241, 52)
        Me.OptIdentidade.Name = "OptIdentidade"
        Me.OptIdentidade.Size = New System.Drawing.Size(104, 21)
        Me.OptIdentidade.TabIndex = 2
        Me.OptIdentidade.TabStop = True
        '
        'optCi
        '
        Me.optCi.BackColor = System.Drawing.SystemColors.Control
        Me.optCi.Caption = "Contribuinte Individual"
        Me.optCi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCi.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCi.Location = New System.Drawing.Point(100, 81)
        Me.optCi.Name = "optCi"
        Me.optCi.Size = New System.Drawing.Size(142, 26)
        Me.optCi.TabIndex = 4
        Me.optCi.TabStop = True
        '
        'optCTPS
        '
        Me.optCTPS.BackColor = System.Drawing.SystemColors.Control
        Me.optCTPS.Caption = "CTPS"
        Me.optCTPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCTPS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCTPS.Location = New System.Drawing.Point(19, 81)
        Me.optCTPS.Name = "optCTPS"
        Me.optCTPS.Size = New System.Drawing.Size(75, 23)
        Me.optCTPS.TabIndex = 3
        Me.optCTPS.TabStop = True
        '
        'optPis
        '
        Me.optPis.BackColor = System.Drawing.SystemColors.Control
        Me.optPis.Caption = "PIS/PASEP"
        Me.optPis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPis.Location = New System.Drawing.Point(100, 52)
        Me.optPis.Name = "optPis"
        Me.optPis.Size = New System.Drawing.Size(105, 21)
        Me.optPis.TabIndex = 1
        Me.optPis.TabStop = True
        '
        'optCpf
        '
        Me.optCpf.BackColor = System.Drawing.SystemColors.Control
        Me.optCpf.Caption = "CPF"
        Me.optCpf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCpf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCpf.Location = New System.Drawing.Point(20, 52)
        Me.optCpf.Name = "optCpf"
        Me.optCpf.Size = New System.Drawing.Size(66, 19)
        Me.optCpf.TabIndex = 0
        Me.optCpf.TabStop = True
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(423, 39)
        Me.sbbButtonBar.TabIndex = 7
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "S"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.[Default] = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Seleciona"
        SUButtonBarButton2.Visible = True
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
        'frmCriticasDocumentacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(423, 142)
        Me.HelpContextID = 471000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(304, 481)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmCriticasDocumentacao"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Críticas de Documentação"
        Me.Controls.Add(Me.chkInvalidos)
        Me.Controls.Add(Me.OptTitulo)
        Me.Controls.Add(Me.OptIdentidade)
        Me.Controls.Add(Me.optCi)
        Me.Controls.Add(Me.optCTPS)
        Me.Controls.Add(Me.optPis)
        Me.Controls.Add(Me.optCpf)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkInvalidos As SUControls.SUCheckBox
    Public WithEvents OptTitulo As SUControls.SUOptionButton
    Public WithEvents OptIdentidade As SUControls.SUOptionButton
    Public WithEvents optCi As SUControls.SUOptionButton
    Public WithEvents optCTPS As SUControls.SUOptionButton
    Public WithEvents optPis As SUControls.SUOptionButton
    Public WithEvents optCpf As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
