<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelMovRejeitados
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    ' NOTA: O procedimento a seguir é exigido pelo Windows Form Designer
    ' Pode ser modificado utilizando o Windows Form Designer.  
    ' Não o modifique utilizando o editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelMovRejeitados))
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.cboTipoMovimento = New SUControls.SUComboBox()
        Me.chkTotalizar = New SUControls.SUCheckBox()
        Me.cboClassificacao = New SUControls.SUComboBox()
        Me.chkSelecionaTodas = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDtRef = New SUControls.SUMask()
        Me.trgVerbas = New SUControls.SUGrid()
        Me.Label1 = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboTipoMovimento
        '
        Me.cboTipoMovimento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoMovimento.Location = New System.Drawing.Point(193, 104)
        Me.cboTipoMovimento.Name = "cboTipoMovimento"
        Me.cboTipoMovimento.Size = New System.Drawing.Size(155, 21)
        Me.cboTipoMovimento.Style = 2
        Me.cboTipoMovimento.TabIndex = 2
        '
        'chkTotalizar
        '
        Me.chkTotalizar.AutoSize = True
        Me.chkTotalizar.BackColor = System.Drawing.SystemColors.Control
        Me.chkTotalizar.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTotalizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTotalizar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTotalizar.Location = New System.Drawing.Point(59, 293)
        Me.chkTotalizar.Name = "chkTotalizar"
        Me.chkTotalizar.Size = New System.Drawing.Size(145, 17)
        Me.chkTotalizar.TabIndex = 6
        Me.chkTotalizar.Text = "&Totalizar por Funcionário:"
        Me.chkTotalizar.UseVisualStyleBackColor = False
        '
        'cboClassificacao
        '
        Me.cboClassificacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClassificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboClassificacao.Location = New System.Drawing.Point(190, 266)
        Me.cboClassificacao.Name = "cboClassificacao"
        Me.cboClassificacao.Size = New System.Drawing.Size(155, 21)
        Me.cboClassificacao.Style = 2
        Me.cboClassificacao.TabIndex = 5
        '
        'chkSelecionaTodas
        '
        Me.chkSelecionaTodas.AutoSize = True
        Me.chkSelecionaTodas.BackColor = System.Drawing.SystemColors.Control
        Me.chkSelecionaTodas.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSelecionaTodas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSelecionaTodas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSelecionaTodas.Location = New System.Drawing.Point(6, 134)
        Me.chkSelecionaTodas.Name = "chkSelecionaTodas"
        Me.chkSelecionaTodas.Size = New System.Drawing.Size(201, 17)
        Me.chkSelecionaTodas.TabIndex = 3
        Me.chkSelecionaTodas.Text = "Seleciona Todas &Verbas do Período:"
        Me.chkSelecionaTodas.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton4.AccessKey = Global.Microsoft.VisualBasic.ChrW(73)
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Imprime"
        SuButtonBarButton5.AccessKey = Global.Microsoft.VisualBasic.ChrW(83)
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Seleciona"
        SuButtonBarButton6.AccessKey = Global.Microsoft.VisualBasic.ChrW(76)
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Default = True
        SuButtonBarButton6.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(519, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'mskDtRef
        '
        Me.mskDtRef.Caption = "Data de Referência:"
        Me.mskDtRef.ConsiderNullAsZero = False
        Me.mskDtRef.DataType = SUControls.SUMaskDataType.DT_Date
        Me.mskDtRef.Enabled = False
        Me.mskDtRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRef.KeyPreview = True
        Me.mskDtRef.Location = New System.Drawing.Point(88, 72)
        Me.mskDtRef.Mask = "MM/YYYY"
        Me.mskDtRef.Name = "mskDtRef"
        Me.mskDtRef.Scrollbars = SUControls.SUMaskScrollbars.DT_Day
        Me.mskDtRef.Size = New System.Drawing.Size(165, 20)
        Me.mskDtRef.TabIndex = 1
        '
        'trgVerbas
        '
        Me.trgVerbas.AutoRedraw = True
        Me.trgVerbas.FillStyle = 0
        Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.GB_None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Editable = True
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.GB_None
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.trgVerbas.Layouts.Add(SuGridLayout1)
        Me.trgVerbas.Location = New System.Drawing.Point(96, 168)
        Me.trgVerbas.Name = "trgVerbas"
        Me.trgVerbas.Size = New System.Drawing.Size(385, 88)
        Me.trgVerbas.TabIndex = 4
        Me.trgVerbas.UserLayout = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(88, 108)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Tipo de Movimento:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(114, 270)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Classificação:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmRelMovRejeitados
        '
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(519, 365)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboTipoMovimento)
        Me.Controls.Add(Me.chkTotalizar)
        Me.Controls.Add(Me.cboClassificacao)
        Me.Controls.Add(Me.chkSelecionaTodas)
        Me.Controls.Add(Me.mskDtRef)
        Me.Controls.Add(Me.trgVerbas)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label5)
        Me.HelpContextID = 918000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(370, 110)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelMovRejeitados"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Demonstrativo de Movimento Rejeitado"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cboTipoMovimento As SUControls.SUComboBox
    Public WithEvents chkTotalizar As SUControls.SUCheckBox
    Public WithEvents cboClassificacao As SUControls.SUComboBox
    Public WithEvents chkSelecionaTodas As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDtRef As SUControls.SUMask
    Public WithEvents trgVerbas As SUControls.SUGrid
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
End Class
