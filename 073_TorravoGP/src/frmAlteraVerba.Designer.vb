Imports SUControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlteraVerba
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAlteraVerba))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.cboTabela = New SUControls.SUComboBox()
        Me.mskcdVerbaPara = New SUControls.SUMask()
        Me.chkAtualiza = New SUControls.SUCheckBox()
        Me.mskCdVerbaDe = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblTpCalculo = New SUControls.SULabel()
        Me.Label1_001 = New SUControls.SULabel()
        Me.lblPeriodo = New SUControls.SULabel()
        CType(Me.mskcdVerbaPara, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerbaDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(143, 123)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(175, 21)
        Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 4
        '
        'cboTabela
        '
        Me.cboTabela.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTabela.Location = New System.Drawing.Point(144, 47)
        Me.cboTabela.Name = "cboTabela"
        Me.cboTabela.Size = New System.Drawing.Size(151, 21)
        Me.cboTabela.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTabela.TabIndex = 1
        '
        'mskcdVerbaPara
        '
        Me.mskcdVerbaPara.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVerbaPara.Caption = "Verba para:"
        Me.mskcdVerbaPara.ConsiderNullAsZero = False
        Me.mskcdVerbaPara.DataType = SUControls.SUMaskDataType.WholeNumber_Optional_Change
        Me.mskcdVerbaPara.DescriptionLength = 37
        Me.mskcdVerbaPara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaPara.HelpButton = True
        Me.mskcdVerbaPara.KeyPreview = True
        Me.mskcdVerbaPara.Location = New System.Drawing.Point(79, 99)
        Me.mskcdVerbaPara.Mask = "###0"
        Me.mskcdVerbaPara.Name = "mskcdVerbaPara"
        Me.mskcdVerbaPara.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdVerbaPara.Size = New System.Drawing.Size(532, 20)
        Me.mskcdVerbaPara.TabIndex = 3
        '
        'chkAtualiza
        '
        Me.chkAtualiza.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtualiza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAtualiza.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtualiza.Location = New System.Drawing.Point(140, 151)
        Me.chkAtualiza.Name = "chkAtualiza"
        Me.chkAtualiza.Size = New System.Drawing.Size(75, 23)
        Me.chkAtualiza.TabIndex = 5
        Me.chkAtualiza.Text = "&Atualiza"
        Me.chkAtualiza.UseVisualStyleBackColor = False
        '
        'mskCdVerbaDe
        '
        Me.mskCdVerbaDe.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdVerbaDe.Caption = "Verba de:"
        Me.mskCdVerbaDe.ConsiderNullAsZero = False
        Me.mskCdVerbaDe.DataType = SUControls.SUMaskDataType.WholeNumber_Optional_Change
        Me.mskCdVerbaDe.DescriptionLength = 37
        Me.mskCdVerbaDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerbaDe.HelpButton = True
        Me.mskCdVerbaDe.KeyPreview = True
        Me.mskCdVerbaDe.Location = New System.Drawing.Point(87, 75)
        Me.mskCdVerbaDe.Mask = "###0"
        Me.mskCdVerbaDe.Name = "mskCdVerbaDe"
        Me.mskCdVerbaDe.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdVerbaDe.Size = New System.Drawing.Size(524, 20)
        Me.mskCdVerbaDe.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(638, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'lblTpCalculo
        '
        Me.lblTpCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.lblTpCalculo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTpCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTpCalculo.Location = New System.Drawing.Point(34, 128)
        Me.lblTpCalculo.Name = "lblTpCalculo"
        Me.lblTpCalculo.Size = New System.Drawing.Size(105, 21)
        Me.lblTpCalculo.TabIndex = 0
        Me.lblTpCalculo.Text = "Tipo Cálculo:"
        Me.lblTpCalculo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_001
        '
        Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_001.Location = New System.Drawing.Point(35, 53)
        Me.Label1_001.Name = "Label1_001"
        Me.Label1_001.Size = New System.Drawing.Size(104, 21)
        Me.Label1_001.TabIndex = 7
        Me.Label1_001.Text = "Tabela:"
        Me.Label1_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPeriodo
        '
        Me.lblPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.lblPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPeriodo.Location = New System.Drawing.Point(234, 153)
        Me.lblPeriodo.Name = "lblPeriodo"
        Me.lblPeriodo.Size = New System.Drawing.Size(351, 18)
        Me.lblPeriodo.TabIndex = 10
        '
        'frmAlteraVerba
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(638, 187)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.cboTabela)
        Me.Controls.Add(Me.mskcdVerbaPara)
        Me.Controls.Add(Me.chkAtualiza)
        Me.Controls.Add(Me.mskCdVerbaDe)
        Me.Controls.Add(Me.lblTpCalculo)
        Me.Controls.Add(Me.Label1_001)
        Me.Controls.Add(Me.lblPeriodo)
        Me.HelpContextID = 456000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(195, 228)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAlteraVerba"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuRelatoriosER"
        Me.Text = "Atualiza Verba De/Para na Ficha Financeira"
        CType(Me.mskcdVerbaPara, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerbaDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents cboTabela As SUControls.SUComboBox
    Public WithEvents mskcdVerbaPara As SUControls.SUMask
    Public WithEvents chkAtualiza As SUControls.SUCheckBox
    Public WithEvents mskCdVerbaDe As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblTpCalculo As SUControls.SULabel
    Public WithEvents Label1_001 As SUControls.SULabel
    Public WithEvents lblPeriodo As SUControls.SULabel
End Class
