<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmParametroConsultaEmpenho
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
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.spnAnoEmpenho = New VBLibrary.VB6UpDown()
        Me.mskAnoEmpenho = New SUControls.SUMask()
        Me.mskCdObjetoDespesa = New SUControls.SUMask()
        Me.mskCdDespesa = New SUControls.SUMask()
        Me.mskCdCredor = New SUControls.SUMask()
        Me.mskCdUnidade = New SUControls.SUMask()
        Me.mskCdOrgao = New SUControls.SUMask()
        Me.lblOrigem = New SUControls.SULabel()
        Me.lblServico = New SUControls.SULabel()
        Me.lbldsContaDespesa = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spnAnoEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAnoEmpenho, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdObjetoDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdCredor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "C"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Text = "Consulta"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(469, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'spnAnoEmpenho
        '
        Me.spnAnoEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnAnoEmpenho.Location = New System.Drawing.Point(120, 176)
        Me.spnAnoEmpenho.Name = "spnAnoEmpenho"
        Me.spnAnoEmpenho.Size = New System.Drawing.Size(13, 19)
        Me.spnAnoEmpenho.TabIndex = 3
        Me.spnAnoEmpenho.TabStop = False
        '
        'mskAnoEmpenho
        '
        Me.mskAnoEmpenho.Alignment = SUControls.SUMaskAlignment.sualRight
        Me.mskAnoEmpenho.Caption = "Ano:"
        Me.mskAnoEmpenho.ConsiderNullAsZero = False
        Me.mskAnoEmpenho.ConsiderNumberAsString = True
        Me.mskAnoEmpenho.DataType = SUControls.SUMaskDataType.sutNumber
        Me.mskAnoEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAnoEmpenho.KeyPreview = True
        Me.mskAnoEmpenho.Location = New System.Drawing.Point(48, 176)
        Me.mskAnoEmpenho.Mask = "####"
        Me.mskAnoEmpenho.Name = "mskAnoEmpenho"
        Me.mskAnoEmpenho.Scrollbars = SUControls.SUMaskScrollbars.sumBoth
        Me.mskAnoEmpenho.Size = New System.Drawing.Size(69, 20)
        Me.mskAnoEmpenho.TabIndex = 8
        '
        'mskCdObjetoDespesa
        '
        Me.mskCdObjetoDespesa.Alignment = SUControls.SUMaskAlignment.sualRight
        Me.mskCdObjetoDespesa.Caption = "Obj. da Desp.:"
        Me.mskCdObjetoDespesa.ConsiderNullAsZero = False
        Me.mskCdObjetoDespesa.ConsiderNumberAsString = True
        Me.mskCdObjetoDespesa.DataType = SUControls.SUMaskDataType.sutNumber
        Me.mskCdObjetoDespesa.DescriptionLength = 25
        Me.mskCdObjetoDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdObjetoDespesa.HelpButton = True
        Me.mskCdObjetoDespesa.KeyPreview = True
        Me.mskCdObjetoDespesa.Location = New System.Drawing.Point(4, 152)
        Me.mskCdObjetoDespesa.Mask = "######"
        Me.mskCdObjetoDespesa.Name = "mskCdObjetoDespesa"
        Me.mskCdObjetoDespesa.Scrollbars = SUControls.SUMaskScrollbars.sumBoth
        Me.mskCdObjetoDespesa.Size = New System.Drawing.Size(427, 20)
        Me.mskCdObjetoDespesa.TabIndex = 7
        Me.mskCdObjetoDespesa.Visible = False
        '
        'mskCdDespesa
        '
        Me.mskCdDespesa.Alignment = SUControls.SUMaskAlignment.sualRight
        Me.mskCdDespesa.Caption = "Despesa:"
        Me.mskCdDespesa.ConsiderNullAsZero = False
        Me.mskCdDespesa.ConsiderNumberAsString = True
        Me.mskCdDespesa.DataType = SUControls.SUMaskDataType.sutNumber
        Me.mskCdDespesa.DescriptionLength = 25
        Me.mskCdDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdDespesa.HelpButton = True
        Me.mskCdDespesa.KeyPreview = True
        Me.mskCdDespesa.Location = New System.Drawing.Point(24, 114)
        Me.mskCdDespesa.Mask = "#####"
        Me.mskCdDespesa.Name = "mskCdDespesa"
        Me.mskCdDespesa.Scrollbars = SUControls.SUMaskScrollbars.sumBoth
        Me.mskCdDespesa.Size = New System.Drawing.Size(408, 20)
        Me.mskCdDespesa.TabIndex = 5
        '
        'mskCdCredor
        '
        Me.mskCdCredor.Alignment = SUControls.SUMaskAlignment.sualRight
        Me.mskCdCredor.Caption = "Credor:"
        Me.mskCdCredor.ConsiderNullAsZero = False
        Me.mskCdCredor.ConsiderNumberAsString = True
        Me.mskCdCredor.DataType = SUControls.SUMaskDataType.sutNumber
        Me.mskCdCredor.DescriptionLength = 25
        Me.mskCdCredor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdCredor.HelpButton = True
        Me.mskCdCredor.KeyPreview = True
        Me.mskCdCredor.Location = New System.Drawing.Point(36, 43)
        Me.mskCdCredor.Mask = "#####"
        Me.mskCdCredor.Name = "mskCdCredor"
        Me.mskCdCredor.Scrollbars = SUControls.SUMaskScrollbars.sumBoth
        Me.mskCdCredor.Size = New System.Drawing.Size(396, 20)
        Me.mskCdCredor.TabIndex = 0
        '
        'mskCdUnidade
        '
        Me.mskCdUnidade.Alignment = SUControls.SUMaskAlignment.sualRight
        Me.mskCdUnidade.Caption = "Unidade:"
        Me.mskCdUnidade.ConsiderNullAsZero = False
        Me.mskCdUnidade.ConsiderNumberAsString = True
        Me.mskCdUnidade.DataType = SUControls.SUMaskDataType.sutNumber
        Me.mskCdUnidade.DescriptionLength = 25
        Me.mskCdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUnidade.HelpButton = True
        Me.mskCdUnidade.KeyPreview = True
        Me.mskCdUnidade.Location = New System.Drawing.Point(28, 91)
        Me.mskCdUnidade.Mask = "##"
        Me.mskCdUnidade.Name = "mskCdUnidade"
        Me.mskCdUnidade.Scrollbars = SUControls.SUMaskScrollbars.sumBoth
        Me.mskCdUnidade.Size = New System.Drawing.Size(404, 20)
        Me.mskCdUnidade.TabIndex = 4
        '
        'mskCdOrgao
        '
        Me.mskCdOrgao.Alignment = SUControls.SUMaskAlignment.sualRight
        Me.mskCdOrgao.Caption = "Órgão:"
        Me.mskCdOrgao.ConsiderNullAsZero = False
        Me.mskCdOrgao.ConsiderNumberAsString = True
        Me.mskCdOrgao.DataType = SUControls.SUMaskDataType.sutNumber
        Me.mskCdOrgao.DescriptionLength = 25
        Me.mskCdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdOrgao.HelpButton = True
        Me.mskCdOrgao.KeyPreview = True
        Me.mskCdOrgao.Location = New System.Drawing.Point(41, 67)
        Me.mskCdOrgao.Mask = "##"
        Me.mskCdOrgao.Name = "mskCdOrgao"
        Me.mskCdOrgao.Scrollbars = SUControls.SUMaskScrollbars.sumBoth
        Me.mskCdOrgao.Size = New System.Drawing.Size(391, 20)
        Me.mskCdOrgao.TabIndex = 2
        '
        'lblOrigem
        '
        Me.lblOrigem.BackColor = System.Drawing.Color.LightYellow
        Me.lblOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrigem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOrigem.Location = New System.Drawing.Point(294, 181)
        Me.lblOrigem.Name = "lblOrigem"
        Me.lblOrigem.Size = New System.Drawing.Size(113, 13)
        Me.lblOrigem.TabIndex = 10
        Me.lblOrigem.Text = "lblOrigem"
        Me.lblOrigem.Visible = False
        '
        'lblServico
        '
        Me.lblServico.BackColor = System.Drawing.Color.LightYellow
        Me.lblServico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblServico.Location = New System.Drawing.Point(172, 180)
        Me.lblServico.Name = "lblServico"
        Me.lblServico.Size = New System.Drawing.Size(113, 13)
        Me.lblServico.TabIndex = 6
        Me.lblServico.Text = "lblServico"
        Me.lblServico.Visible = False
        '
        'lbldsContaDespesa
        '
        Me.lbldsContaDespesa.BackColor = System.Drawing.SystemColors.Highlight
        Me.lbldsContaDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsContaDespesa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsContaDespesa.Location = New System.Drawing.Point(157, 135)
        Me.lbldsContaDespesa.Name = "lbldsContaDespesa"
        Me.lbldsContaDespesa.Size = New System.Drawing.Size(275, 13)
        Me.lbldsContaDespesa.TabIndex = 9
        Me.lbldsContaDespesa.Text = " "
        '
        'frmParametroConsultaEmpenho
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedDouble
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(469, 203)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.spnAnoEmpenho)
        Me.Controls.Add(Me.mskAnoEmpenho)
        Me.Controls.Add(Me.mskCdObjetoDespesa)
        Me.Controls.Add(Me.mskCdDespesa)
        Me.Controls.Add(Me.mskCdCredor)
        Me.Controls.Add(Me.mskCdUnidade)
        Me.Controls.Add(Me.mskCdOrgao)
        Me.Controls.Add(Me.lblOrigem)
        Me.Controls.Add(Me.lblServico)
        Me.Controls.Add(Me.lbldsContaDespesa)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(322, 323)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmParametroConsultaEmpenho"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Argumentos para Pesquisa do Empenho"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnAnoEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAnoEmpenho, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdObjetoDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdCredor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents spnAnoEmpenho As VBLibrary.VB6UpDown
    Public WithEvents mskAnoEmpenho As SUControls.SUMask
    Public WithEvents mskCdObjetoDespesa As SUControls.SUMask
    Public WithEvents mskCdDespesa As SUControls.SUMask
    Public WithEvents mskCdCredor As SUControls.SUMask
    Public WithEvents mskCdUnidade As SUControls.SUMask
    Public WithEvents mskCdOrgao As SUControls.SUMask
    Public WithEvents lblOrigem As SUControls.SULabel
    Public WithEvents lblServico As SUControls.SULabel
    Public WithEvents lbldsContaDespesa As SUControls.SULabel
End Class
