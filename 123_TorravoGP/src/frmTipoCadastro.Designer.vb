<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmTipoCadastro
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SbbButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkinManutencaoCadastro = New SUControls.SUCheckBox()
        Me.cboTipoTabela = New SUControls.SUComboBox()
        Me.txtnmficha4 = New SUControls.SUMask()
        Me.txtnmficha6 = New SUControls.SUMask()
        Me.txtnmficha5 = New SUControls.SUMask()
        Me.txtnmficha2 = New SUControls.SUMask()
        Me.txtnmficha1 = New SUControls.SUMask()
        Me.txtnmficha3 = New SUControls.SUMask()
        Me.txtdstipocadastro = New SUControls.SUMask()
        Me.mskcdtipocadastro = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.ocxdsAbreviado = New SUControls.SUMask()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.txtnmficha4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmficha6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmficha5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmficha2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmficha1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmficha3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdstipocadastro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdtipocadastro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ocxdsAbreviado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkinManutencaoCadastro
        '
        Me.chkinManutencaoCadastro.BackColor = System.Drawing.SystemColors.Control
        Me.chkinManutencaoCadastro.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinManutencaoCadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinManutencaoCadastro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinManutencaoCadastro.Location = New System.Drawing.Point(12, 230)
        Me.chkinManutencaoCadastro.Name = "chkinManutencaoCadastro"
        Me.chkinManutencaoCadastro.Size = New System.Drawing.Size(149, 18)
        Me.chkinManutencaoCadastro.TabIndex = 10
        Me.chkinManutencaoCadastro.Text = "&Manutenção no Cadastro:  "
        Me.chkinManutencaoCadastro.UseVisualStyleBackColor = False
        '
        'cboTipoTabela
        '
        Me.cboTipoTabela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoTabela.Location = New System.Drawing.Point(147, 203)
        Me.cboTipoTabela.Name = "cboTipoTabela"
        Me.cboTipoTabela.Size = New System.Drawing.Size(127, 21)
        Me.cboTipoTabela.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoTabela.TabIndex = 9
        '
        'txtnmficha4
        '
        Me.txtnmficha4.Caption = "Nome da Guia 4:"
        Me.txtnmficha4.ConsiderNullAsZero = False
        Me.txtnmficha4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmficha4.KeyPreview = True
        Me.txtnmficha4.Location = New System.Drawing.Point(299, 151)
        Me.txtnmficha4.MaxLength = 10
        Me.txtnmficha4.Name = "txtnmficha4"
        Me.txtnmficha4.Size = New System.Drawing.Size(220, 20)
        Me.txtnmficha4.TabIndex = 6
        '
        'txtnmficha6
        '
        Me.txtnmficha6.Caption = "Nome da Guia 6:"
        Me.txtnmficha6.ConsiderNullAsZero = False
        Me.txtnmficha6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmficha6.KeyPreview = True
        Me.txtnmficha6.Location = New System.Drawing.Point(299, 178)
        Me.txtnmficha6.MaxLength = 10
        Me.txtnmficha6.Name = "txtnmficha6"
        Me.txtnmficha6.Size = New System.Drawing.Size(220, 20)
        Me.txtnmficha6.TabIndex = 8
        '
        'txtnmficha5
        '
        Me.txtnmficha5.Caption = "Nome da Guia 5:"
        Me.txtnmficha5.ConsiderNullAsZero = False
        Me.txtnmficha5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmficha5.KeyPreview = True
        Me.txtnmficha5.Location = New System.Drawing.Point(59, 178)
        Me.txtnmficha5.MaxLength = 10
        Me.txtnmficha5.Name = "txtnmficha5"
        Me.txtnmficha5.Size = New System.Drawing.Size(220, 20)
        Me.txtnmficha5.TabIndex = 7
        '
        'txtnmficha2
        '
        Me.txtnmficha2.Caption = "Nome da Guia 2:"
        Me.txtnmficha2.ConsiderNullAsZero = False
        Me.txtnmficha2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmficha2.KeyPreview = True
        Me.txtnmficha2.Location = New System.Drawing.Point(299, 124)
        Me.txtnmficha2.MaxLength = 10
        Me.txtnmficha2.Name = "txtnmficha2"
        Me.txtnmficha2.Size = New System.Drawing.Size(220, 20)
        Me.txtnmficha2.TabIndex = 4
        '
        'txtnmficha1
        '
        Me.txtnmficha1.Caption = "Nome da Guia 1:"
        Me.txtnmficha1.ConsiderNullAsZero = False
        Me.txtnmficha1.Enabled = False
        Me.txtnmficha1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmficha1.KeyPreview = True
        Me.txtnmficha1.Location = New System.Drawing.Point(59, 124)
        Me.txtnmficha1.MaxLength = 10
        Me.txtnmficha1.Name = "txtnmficha1"
        Me.txtnmficha1.Size = New System.Drawing.Size(220, 20)
        Me.txtnmficha1.TabIndex = 3
        Me.txtnmficha1.Text = "Chave"
        '
        'txtnmficha3
        '
        Me.txtnmficha3.Caption = "Nome da Guia 3:"
        Me.txtnmficha3.ConsiderNullAsZero = False
        Me.txtnmficha3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmficha3.KeyPreview = True
        Me.txtnmficha3.Location = New System.Drawing.Point(59, 151)
        Me.txtnmficha3.MaxLength = 10
        Me.txtnmficha3.Name = "txtnmficha3"
        Me.txtnmficha3.Size = New System.Drawing.Size(220, 20)
        Me.txtnmficha3.TabIndex = 5
        '
        'txtdstipocadastro
        '
        Me.txtdstipocadastro.Caption = "Descrição:"
        Me.txtdstipocadastro.ConsiderNullAsZero = False
        Me.txtdstipocadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdstipocadastro.KeyPreview = True
        Me.txtdstipocadastro.Location = New System.Drawing.Point(87, 70)
        Me.txtdstipocadastro.MaxLength = 50
        Me.txtdstipocadastro.Name = "txtdstipocadastro"
        Me.txtdstipocadastro.Size = New System.Drawing.Size(432, 20)
        Me.txtdstipocadastro.TabIndex = 1
        '
        'mskcdtipocadastro
        '
        Me.mskcdtipocadastro.Caption = "Código da Tabela:"
        Me.mskcdtipocadastro.ConsiderNullAsZero = False
        Me.mskcdtipocadastro.DataType = SUControls.SUMaskDataType.Integer
        Me.mskcdtipocadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdtipocadastro.HelpButton = True
        Me.mskcdtipocadastro.KeyPreview = True
        Me.mskcdtipocadastro.Location = New System.Drawing.Point(51, 44)
        Me.mskcdtipocadastro.Mask = "####"
        Me.mskcdtipocadastro.Name = "mskcdtipocadastro"
        Me.mskcdtipocadastro.Scrollbars = SUControls.SUMaskScrollbars.Revision
        Me.mskcdtipocadastro.Size = New System.Drawing.Size(154, 20)
        Me.mskcdtipocadastro.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SbbButtonBarButton1.AccessKey = "G"
        SbbButtonBarButton1.Default = True
        SbbButtonBarButton1.Text = "Grava"
        SbbButtonBarButton2.AccessKey = "E"
        SbbButtonBarButton2.CausesValidation = False
        SbbButtonBarButton2.Default = True
        SbbButtonBarButton2.Text = "Exclui"
        SbbButtonBarButton3.AccessKey = "L"
        SbbButtonBarButton3.CausesValidation = False
        SbbButtonBarButton3.Default = True
        SbbButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SbbButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(533, 39)
        Me.sbbButtonBar.TabIndex = 11
        '
        'ocxdsAbreviado
        '
        Me.ocxdsAbreviado.Caption = "Descrição abreviada:"
        Me.ocxdsAbreviado.ConsiderNullAsZero = False
        Me.ocxdsAbreviado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxdsAbreviado.KeyPreview = True
        Me.ocxdsAbreviado.Location = New System.Drawing.Point(35, 98)
        Me.ocxdsAbreviado.MaxLength = 22
        Me.ocxdsAbreviado.Name = "ocxdsAbreviado"
        Me.ocxdsAbreviado.Size = New System.Drawing.Size(274, 20)
        Me.ocxdsAbreviado.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(28, 208)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Tipo de Tabela:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmTipoCadastro
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(533, 257)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkinManutencaoCadastro)
        Me.Controls.Add(Me.cboTipoTabela)
        Me.Controls.Add(Me.txtnmficha4)
        Me.Controls.Add(Me.txtnmficha6)
        Me.Controls.Add(Me.txtnmficha5)
        Me.Controls.Add(Me.txtnmficha2)
        Me.Controls.Add(Me.txtnmficha1)
        Me.Controls.Add(Me.txtnmficha3)
        Me.Controls.Add(Me.txtdstipocadastro)
        Me.Controls.Add(Me.mskcdtipocadastro)
        Me.Controls.Add(Me.ocxdsAbreviado)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 486000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(322, 248)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTipoCadastro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Tabela"
        CType(Me.txtnmficha4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmficha6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmficha5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmficha2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmficha1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmficha3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdstipocadastro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdtipocadastro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ocxdsAbreviado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkinManutencaoCadastro As SUControls.SUCheckBox
    Public WithEvents cboTipoTabela As SUControls.SUComboBox
    Public WithEvents txtnmficha4 As SUControls.SUMask
    Public WithEvents txtnmficha6 As SUControls.SUMask
    Public WithEvents txtnmficha5 As SUControls.SUMask
    Public WithEvents txtnmficha2 As SUControls.SUMask
    Public WithEvents txtnmficha1 As SUControls.SUMask
    Public WithEvents txtnmficha3 As SUControls.SUMask
    Public WithEvents txtdstipocadastro As SUControls.SUMask
    Public WithEvents mskcdtipocadastro As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents ocxdsAbreviado As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
End Class
