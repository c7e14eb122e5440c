<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelatorioDemonstrativoPatrimonial
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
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
        Me.components = New System.ComponentModel.Container
        Dim ListaButtonItemSubli_sbbButtonBar As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim ListaButtonItemSubli_sbbButtonBar1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.chkDetalhamento = New SUControls.SUCheckBox
        Me.chkContaSemMovto = New SUControls.SUCheckBox
        Me.fraListar = New SUControls.SUFrame
        Me.optListar0 = New SUControls.SUOptionButton
        Me.optListar1 = New SUControls.SUOptionButton
        Me.optListar2 = New SUControls.SUOptionButton
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.fraPeriodo = New VBLibrary.VB6SSFrame
        Me.mskDtFim = New SUControls.SUMask
        Me.mskDtInicio = New SUControls.SUMask
        Me.mskUnidadeGestora = New SUControls.SUMask
        Me.fraListar.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.mskDtFim, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskUnidadeGestora, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkDetalhamento
        '
        Me.chkDetalhamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkDetalhamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDetalhamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDetalhamento.HelpContextID = 4
        Me.chkDetalhamento.Location = New System.Drawing.Point(14, 194)
        Me.chkDetalhamento.Name = "chkDetalhamento"
        Me.chkDetalhamento.Size = New System.Drawing.Size(237, 18)
        Me.chkDetalhamento.TabIndex = 10
        Me.chkDetalhamento.Text = "Listar detalhamento de ingressos e baixas"
        Me.chkDetalhamento.UseVisualStyleBackColor = False
        '
        'chkContaSemMovto
        '
        Me.chkContaSemMovto.BackColor = System.Drawing.SystemColors.Control
        Me.chkContaSemMovto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContaSemMovto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContaSemMovto.HelpContextID = 4
        Me.chkContaSemMovto.Location = New System.Drawing.Point(14, 172)
        Me.chkContaSemMovto.Name = "chkContaSemMovto"
        Me.chkContaSemMovto.Size = New System.Drawing.Size(237, 18)
        Me.chkContaSemMovto.TabIndex = 8
        Me.chkContaSemMovto.Text = "List&ar as contas contábeis sem movimento."
        Me.chkContaSemMovto.UseVisualStyleBackColor = False
        '
        'fraListar
        '
        Me.fraListar.BackColor = System.Drawing.SystemColors.Control
        Me.fraListar.Controls.Add(Me.optListar0)
        Me.fraListar.Controls.Add(Me.optListar1)
        Me.fraListar.Controls.Add(Me.optListar2)
        Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraListar.Location = New System.Drawing.Point(6, 124)
        Me.fraListar.Name = "fraListar"
        Me.fraListar.Size = New System.Drawing.Size(313, 43)
        Me.fraListar.TabIndex = 4
        Me.fraListar.TabStop = False
        Me.fraListar.Text = "Listar por"
        '
        'optListar0
        '
        Me.optListar0.BackColor = System.Drawing.SystemColors.Control
        Me.optListar0.Checked = True
        Me.optListar0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar0.HelpContextID = 4
        Me.optListar0.Location = New System.Drawing.Point(8, 20)
        Me.optListar0.Name = "optListar0"
        Me.optListar0.Size = New System.Drawing.Size(101, 18)
        Me.optListar0.TabIndex = 5
        Me.optListar0.TabStop = True
        Me.optListar0.Text = "&Conta Contábil"
        Me.optListar0.UseVisualStyleBackColor = False
        '
        'optListar1
        '
        Me.optListar1.BackColor = System.Drawing.SystemColors.Control
        Me.optListar1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar1.HelpContextID = 4
        Me.optListar1.Location = New System.Drawing.Point(114, 20)
        Me.optListar1.Name = "optListar1"
        Me.optListar1.Size = New System.Drawing.Size(95, 18)
        Me.optListar1.TabIndex = 6
        Me.optListar1.Text = "Cla&ssificação"
        Me.optListar1.UseVisualStyleBackColor = False
        '
        'optListar2
        '
        Me.optListar2.BackColor = System.Drawing.SystemColors.Control
        Me.optListar2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optListar2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optListar2.HelpContextID = 4
        Me.optListar2.Location = New System.Drawing.Point(210, 20)
        Me.optListar2.Name = "optListar2"
        Me.optListar2.Size = New System.Drawing.Size(93, 18)
        Me.optListar2.TabIndex = 7
        Me.optListar2.Text = "L&ocalização"
        Me.optListar2.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        ListaButtonItemSubli_sbbButtonBar.AccessKey = "I"
        ListaButtonItemSubli_sbbButtonBar.Default = True
        ListaButtonItemSubli_sbbButtonBar.Text = "Imprime"
        ListaButtonItemSubli_sbbButtonBar1.AccessKey = "L"
        ListaButtonItemSubli_sbbButtonBar1.CausesValidation = False
        ListaButtonItemSubli_sbbButtonBar1.Default = True
        ListaButtonItemSubli_sbbButtonBar1.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(ListaButtonItemSubli_sbbButtonBar)
        Me.sbbButtonBar.Buttons.Add(ListaButtonItemSubli_sbbButtonBar1)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(328, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Controls.Add(Me.mskDtFim)
        Me.fraPeriodo.Controls.Add(Me.mskDtInicio)
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(6, 44)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.vbPictureBackgroundStyleOpaque
        Me.fraPeriodo.Size = New System.Drawing.Size(313, 51)
        Me.fraPeriodo.TabIndex = 0
        Me.fraPeriodo.TabStop = False
        Me.fraPeriodo.Text = "Período:"
        '
        'mskDtFim
        '
        Me.mskDtFim.Caption = "Até:"
        Me.mskDtFim.ConsiderNullAsZero = False
        Me.mskDtFim.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFim.HelpButton = True
        Me.mskDtFim.HelpContextID = 2
        Me.mskDtFim.KeyPreview = True
        Me.mskDtFim.Location = New System.Drawing.Point(166, 22)
        Me.mskDtFim.Mask = "DD/MM/YYYY"
        Me.mskDtFim.Name = "mskDtFim"
        Me.mskDtFim.Scrollbars = SUControls.SUMaskScrollbars.HorizontalAndVertical
        Me.mskDtFim.Size = New System.Drawing.Size(115, 20)
        Me.mskDtFim.TabIndex = 2
        Me.mskDtFim.Version = SUControls.SUMaskButton.Dynamic
        '
        'mskDtInicio
        '
        Me.mskDtInicio.Caption = "De:"
        Me.mskDtInicio.ConsiderNullAsZero = False
        Me.mskDtInicio.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicio.HelpButton = True
        Me.mskDtInicio.HelpContextID = 1
        Me.mskDtInicio.KeyPreview = True
        Me.mskDtInicio.Location = New System.Drawing.Point(26, 22)
        Me.mskDtInicio.Mask = "DD/MM/YYYY"
        Me.mskDtInicio.Name = "mskDtInicio"
        Me.mskDtInicio.Scrollbars = SUControls.SUMaskScrollbars.HorizontalAndVertical
        Me.mskDtInicio.Size = New System.Drawing.Size(115, 20)
        Me.mskDtInicio.TabIndex = 1
        Me.mskDtInicio.Version = SUControls.SUMaskButton.Dynamic
        '
        'mskUnidadeGestora
        '
        Me.mskUnidadeGestora.Alignment = SUControls.SUMaskAlignment.Horizontal
        Me.mskUnidadeGestora.Caption = "Unidade Gestora:"
        Me.mskUnidadeGestora.ConsiderNullAsZero = False
        Me.mskUnidadeGestora.DataType = SUControls.SUMaskDataType.Numerico
        Me.mskUnidadeGestora.DescriptionLength = 14
        Me.mskUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUnidadeGestora.HelpButton = True
        Me.mskUnidadeGestora.KeyPreview = True
        Me.mskUnidadeGestora.Location = New System.Drawing.Point(9, 101)
        Me.mskUnidadeGestora.Mask = "0000"
        Me.mskUnidadeGestora.Name = "mskUnidadeGestora"
        Me.mskUnidadeGestora.Size = New System.Drawing.Size(307, 20)
        Me.mskUnidadeGestora.TabIndex = 3
        '
        'frmRelatorioDemonstrativoPatrimonial
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(328, 215)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkDetalhamento)
        Me.Controls.Add(Me.chkContaSemMovto)
        Me.Controls.Add(Me.fraListar)
        Me.Controls.Add(Me.fraPeriodo)
        Me.Controls.Add(Me.mskUnidadeGestora)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(352, 157)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelatorioDemonstrativoPatrimonial"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Demonstrativo Patrimonial"
        Me.fraListar.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.mskDtFim, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskUnidadeGestora, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkDetalhamento As SUControls.SUCheckBox
    Public WithEvents chkContaSemMovto As SUControls.SUCheckBox
    Public WithEvents fraListar As SUControls.SUFrame
    Public WithEvents optListar0 As SUControls.SUOptionButton
    Public WithEvents optListar1 As SUControls.SUOptionButton
    Public WithEvents optListar2 As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraPeriodo As VBLibrary.VB6SSFrame
    Public WithEvents mskDtFim As SUControls.SUMask
    Public WithEvents mskDtInicio As SUControls.SUMask
    Public WithEvents mskUnidadeGestora As SUControls.SUMask
End Class
