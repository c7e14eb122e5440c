<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportaAtoLegal
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportaAtoLegal))
        Dim Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim Button4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim Button5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraDestino = New SUControls.SUFrame
        Me.optSubstitui = New SUControls.SUOptionButton
        Me.optAtualiza = New SUControls.SUOptionButton
        Me.fraOrigem = New SUControls.SUFrame
        Me.fraCargo_000 = New SUControls.SUFrame
        Me.chkDocto = New SUControls.SUCheckBox
        Me.chkFunda = New SUControls.SUCheckBox
        Me.chkMovto = New SUControls.SUCheckBox
        Me.txtNMArquivo = New SUControls.SUMask
        Me.lblComum_000 = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.cmdAchaArquivo = New SUControls.SUCommonDialog
        Me.fraDestino.SuspendLayout()
        Me.fraOrigem.SuspendLayout()
        Me.fraCargo_000.SuspendLayout()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraDestino
        '
        Me.fraDestino.BackColor = System.Drawing.SystemColors.Control
        Me.fraDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDestino.Location = New System.Drawing.Point(5, 175)
        Me.fraDestino.Name = "fraDestino"
        Me.fraDestino.Size = New System.Drawing.Size(472, 50)
        Me.fraDestino.TabIndex = 6
        Me.fraDestino.Text = "Destino das informações"
        '
        'optSubstitui
        '
        Me.optSubstitui.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.optSubstitui.BackColor = System.Drawing.SystemColors.Control
        Me.optSubstitui.Caption = "Su&bstitui"
        Me.optSubstitui.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSubstitui.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSubstitui.Location = New System.Drawing.Point(149, 23)
        Me.optSubstitui.Name = "optSubstitui"
        Me.optSubstitui.Size = New System.Drawing.Size(70, 18)
        Me.optSubstitui.TabIndex = 5
        Me.optSubstitui.TabStop = False
        '
        'optAtualiza
        '
        Me.optAtualiza.BackColor = System.Drawing.SystemColors.Control
        Me.optAtualiza.Caption = "Atuali&za"
        Me.optAtualiza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAtualiza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAtualiza.Location = New System.Drawing.Point(256, 23)
        Me.optAtualiza.Name = "optAtualiza"
        Me.optAtualiza.Size = New System.Drawing.Size(177, 18)
        Me.optAtualiza.TabIndex = 6
        Me.optAtualiza.TabStop = True
        Me.optAtualiza.Value = True
        '
        'fraOrigem
        '
        Me.fraOrigem.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrigem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrigem.Location = New System.Drawing.Point(4, 43)
        Me.fraOrigem.Name = "fraOrigem"
        Me.fraOrigem.Size = New System.Drawing.Size(475, 129)
        Me.fraOrigem.TabIndex = 3
        Me.fraOrigem.Text = "Origem das informações"
        '
        'fraCargo_000
        '
        Me.fraCargo_000.BackColor = System.Drawing.SystemColors.Control
        Me.fraCargo_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCargo_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCargo_000.Location = New System.Drawing.Point(12, 28)
        Me.fraCargo_000.Name = "fraCargo_000"
        Me.fraCargo_000.Size = New System.Drawing.Size(457, 53)
        Me.fraCargo_000.TabIndex = 0
        Me.fraCargo_000.Text = "Ato Legal"
        '
        'chkDocto
        '
        Me.chkDocto.BackColor = System.Drawing.SystemColors.Control
        Me.chkDocto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDocto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDocto.Location = New System.Drawing.Point(220, 24)
        Me.chkDocto.Name = "chkDocto"
        Me.chkDocto.Size = New System.Drawing.Size(91, 18)
        Me.chkDocto.TabIndex = 1
        Me.chkDocto.Text = "&Documento"
        '
        'chkFunda
        '
        Me.chkFunda.BackColor = System.Drawing.SystemColors.Control
        Me.chkFunda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFunda.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFunda.Location = New System.Drawing.Point(40, 24)
        Me.chkFunda.Name = "chkFunda"
        Me.chkFunda.Size = New System.Drawing.Size(111, 18)
        Me.chkFunda.TabIndex = 0
        Me.chkFunda.Text = "&Fundamentação"
        '
        'chkMovto
        '
        Me.chkMovto.BackColor = System.Drawing.SystemColors.Control
        Me.chkMovto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMovto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMovto.Location = New System.Drawing.Point(372, 24)
        Me.chkMovto.Name = "chkMovto"
        Me.chkMovto.Size = New System.Drawing.Size(86, 18)
        Me.chkMovto.TabIndex = 2
        Me.chkMovto.Text = "&Movimento"
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.ConsiderNullAsZero = False
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpButton = True
        Me.txtNMArquivo.Location = New System.Drawing.Point(108, 100)
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(362, 19)
        Me.txtNMArquivo.TabIndex = 3
        Me.txtNMArquivo.Text = ""
        '
        'lblComum_000
        '
        Me.lblComum_000.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.lblComum_000.AutoSize = False
        Me.lblComum_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_000.Location = New System.Drawing.Point(8, 104)
        Me.lblComum_000.Name = "lblComum_000"
        Me.lblComum_000.Size = New System.Drawing.Size(97, 17)
        Me.lblComum_000.TabIndex = 9
        Me.lblComum_000.Text = "Nome Arquivo TXT:"
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(Button1)
        Me.sbbButtonBar.Buttons.Add(Button2)
        Me.sbbButtonBar.Buttons.Add(Button3)
        Me.sbbButtonBar.Buttons.Add(Button4)
        Me.sbbButtonBar.Buttons.Add(Button5)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(484, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'Button1
        '
        Button1.AccessKey = "G"
        Button1.CausesValidation = True
        Button1.Default = True
        Button1.Enabled = True
        Button1.Name = "sbbButtonBar_B01"
        Button1.SeparatorAfter = False
        Button1.Tag = ""
        Button1.Text = "Grava"
        Button1.Visible = True
        '
        'Button2
        '
        Button2.AccessKey = "I"
        Button2.CausesValidation = True
        Button2.Default = False
        Button2.Enabled = False
        Button2.Name = "sbbButtonBar_B02"
        Button2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        Button2.SeparatorAfter = False
        Button2.Tag = ""
        Button2.Text = "Importa"
        Button2.Visible = True
        '
        'Button3
        '
        Button3.AccessKey = "U"
        Button3.CausesValidation = True
        Button3.Default = False
        Button3.Enabled = True
        Button3.Name = "sbbButtonBar_B03"
        Button3.Picture = CType(resources.GetObject("sbbButtonBar_B03.Picture"), System.Drawing.Image)
        Button3.SeparatorAfter = False
        Button3.Tag = ""
        Button3.Text = "Layout"
        Button3.Visible = True
        '
        'Button4
        '
        Button4.AccessKey = "C"
        Button4.CausesValidation = True
        Button4.Default = False
        Button4.Enabled = False
        Button4.Name = "sbbButtonBar_B04"
        Button4.Picture = CType(resources.GetObject("sbbButtonBar_B04.Picture"), System.Drawing.Image)
        Button4.SeparatorAfter = False
        Button4.Tag = ""
        Button4.Text = "Cancela"
        Button4.Visible = True
        '
        'Button5
        '
        Button5.AccessKey = "L"
        Button5.CausesValidation = False
        Button5.Default = True
        Button5.Enabled = True
        Button5.Name = "sbbButtonBar_B05"
        Button5.SeparatorAfter = False
        Button5.Tag = ""
        Button5.Text = "Limpa"
        Button5.Visible = True
        '
        'cmdAchaArquivo
        '
        Me.cmdAchaArquivo.Name = "cmdAchaArquivo"
        Me.cmdAchaArquivo.Name6 = "cmdAchaArquivo"
        Me.cmdAchaArquivo.ParentForm = Me
        '
        'frmImportaAtoLegal
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(484, 229)
        Me.HelpContextID = 334000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(325, 306)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmImportaAtoLegal"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Importação Ato Legal"
        Me.Controls.Add(Me.fraDestino)
        Me.fraDestino.Controls.Add(Me.optSubstitui)
        Me.fraDestino.Controls.Add(Me.optAtualiza)
        Me.Controls.Add(Me.fraOrigem)
        Me.fraOrigem.Controls.Add(Me.fraCargo_000)
        Me.fraCargo_000.Controls.Add(Me.chkDocto)
        Me.fraCargo_000.Controls.Add(Me.chkFunda)
        Me.fraCargo_000.Controls.Add(Me.chkMovto)
        Me.fraOrigem.Controls.Add(Me.txtNMArquivo)
        Me.fraOrigem.Controls.Add(Me.lblComum_000)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.fraDestino.ResumeLayout(False)
        Me.fraOrigem.ResumeLayout(False)
        Me.fraCargo_000.ResumeLayout(False)
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents fraDestino As SUControls.SUFrame
    Public WithEvents optSubstitui As SUControls.SUOptionButton
    Public WithEvents optAtualiza As SUControls.SUOptionButton
    Public WithEvents fraOrigem As SUControls.SUFrame
    Public WithEvents fraCargo_000 As SUControls.SUFrame
    Public WithEvents chkDocto As SUControls.SUCheckBox
    Public WithEvents chkFunda As SUControls.SUCheckBox
    Public WithEvents chkMovto As SUControls.SUCheckBox
    Public WithEvents txtNMArquivo As SUControls.SUMask
    Public WithEvents lblComum_000 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
End Class
