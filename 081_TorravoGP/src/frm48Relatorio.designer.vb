<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm48Relatorio
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm48Relatorio))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkSemPremio = New SUControls.SUCheckBox()
        Me.chkComPremio = New SUControls.SUCheckBox()
        Me.mskDataFim = New SUControls.SUMask()
        Me.mskDataInicio = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskDataFim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkSemPremio
        '
        Me.chkSemPremio.BackColor = System.Drawing.SystemColors.Control
        Me.chkSemPremio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSemPremio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSemPremio.Location = New System.Drawing.Point(29, 91)
        Me.chkSemPremio.Name = "chkSemPremio"
        Me.chkSemPremio.Size = New System.Drawing.Size(307, 18)
        Me.chkSemPremio.TabIndex = 4
        Me.chkSemPremio.Text = "List&a Funcionários sem pagamento do Prêmio Assiduidade"
        Me.chkSemPremio.UseVisualStyleBackColor = False
        '
        'chkComPremio
        '
        Me.chkComPremio.BackColor = System.Drawing.SystemColors.Control
        Me.chkComPremio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkComPremio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkComPremio.Location = New System.Drawing.Point(29, 72)
        Me.chkComPremio.Name = "chkComPremio"
        Me.chkComPremio.Size = New System.Drawing.Size(307, 18)
        Me.chkComPremio.TabIndex = 3
        Me.chkComPremio.Text = "Lis&ta Funcionários com pagamento do Prêmio Assiduidade"
        Me.chkComPremio.UseVisualStyleBackColor = False
        '
        'mskDataFim
        '
        Me.mskDataFim.Caption = "até:"
        Me.mskDataFim.ConsiderNullAsZero = False
        Me.mskDataFim.DataType = SUControls.SUMaskDataType.ConstBDData
        Me.mskDataFim.Enabled = False
        Me.mskDataFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataFim.KeyPreview = True
        Me.mskDataFim.Location = New System.Drawing.Point(192, 45)
        Me.mskDataFim.Mask = "DD/MM/YYYY"
        Me.mskDataFim.Name = "mskDataFim"
        Me.mskDataFim.Size = New System.Drawing.Size(113, 20)
        Me.mskDataFim.TabIndex = 1
        '
        'mskDataInicio
        '
        Me.mskDataInicio.Caption = "Data de:"
        Me.mskDataInicio.ConsiderNullAsZero = False
        Me.mskDataInicio.DataType = SUControls.SUMaskDataType.ConstBDData
        Me.mskDataInicio.Enabled = False
        Me.mskDataInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataInicio.KeyPreview = True
        Me.mskDataInicio.Location = New System.Drawing.Point(29, 45)
        Me.mskDataInicio.Mask = "DD/MM/YYYY"
        Me.mskDataInicio.Name = "mskDataInicio"
        Me.mskDataInicio.Size = New System.Drawing.Size(135, 20)
        Me.mskDataInicio.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(347, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'frm48Relatorio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(347, 113)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkSemPremio)
        Me.Controls.Add(Me.chkComPremio)
        Me.Controls.Add(Me.mskDataFim)
        Me.Controls.Add(Me.mskDataInicio)
        Me.HelpContextID = 795000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(179, 141)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frm48Relatorio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relatório do Prêmio Assiduidade"
        CType(Me.mskDataFim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkSemPremio As SUControls.SUCheckBox
    Public WithEvents chkComPremio As SUControls.SUCheckBox
    Public WithEvents mskDataFim As SUControls.SUMask
    Public WithEvents mskDataInicio As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
