Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSequenciaImportacao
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

    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSequenciaImportacao))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdUltimaSequencia = New SUControls.SUFocusButton()
        Me.cmdPrimeiraSequencia = New SUControls.SUFocusButton()
        Me.cmdSequenciaAnterior = New SUControls.SUFocusButton()
        Me.cmdProximaSequencia = New SUControls.SUFocusButton()
        Me.cboCritica = New SUControls.SUComboBox()
        Me.mskCdVerba = New SUControls.SUMask()
        Me.msknrSequencia = New SUControls.SUMask()
        Me.txtdsSequencia = New SUControls.SUMask()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.mskDataCompetencia = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label1 = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrSequencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsSequencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDataCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdUltimaSequencia
        '
        Me.cmdUltimaSequencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimaSequencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimaSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimaSequencia.HelpContextID = 99777
        Me.cmdUltimaSequencia.Image = CType(resources.GetObject("cmdUltimaSequencia.Image"), System.Drawing.Image)
        Me.cmdUltimaSequencia.Location = New System.Drawing.Point(265, 128)
        Me.cmdUltimaSequencia.Name = "cmdUltimaSequencia"
        Me.cmdUltimaSequencia.Picture = CType(resources.GetObject("cmdUltimaSequencia.Picture"), System.Drawing.Image)
        Me.cmdUltimaSequencia.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimaSequencia.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimaSequencia.TabIndex = 16
        Me.cmdUltimaSequencia.TabStop = False
        Me.cmdUltimaSequencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimaSequencia.UseVisualStyleBackColor = False
        '
        'cmdPrimeiraSequencia
        '
        Me.cmdPrimeiraSequencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiraSequencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiraSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiraSequencia.HelpContextID = 99776
        Me.cmdPrimeiraSequencia.Image = CType(resources.GetObject("cmdPrimeiraSequencia.Image"), System.Drawing.Image)
        Me.cmdPrimeiraSequencia.Location = New System.Drawing.Point(214, 128)
        Me.cmdPrimeiraSequencia.Name = "cmdPrimeiraSequencia"
        Me.cmdPrimeiraSequencia.Picture = CType(resources.GetObject("cmdPrimeiraSequencia.Picture"), System.Drawing.Image)
        Me.cmdPrimeiraSequencia.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiraSequencia.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiraSequencia.TabIndex = 15
        Me.cmdPrimeiraSequencia.TabStop = False
        Me.cmdPrimeiraSequencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiraSequencia.UseVisualStyleBackColor = False
        '
        'cmdSequenciaAnterior
        '
        Me.cmdSequenciaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdSequenciaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSequenciaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSequenciaAnterior.HelpContextID = 99775
        Me.cmdSequenciaAnterior.Image = CType(resources.GetObject("cmdSequenciaAnterior.Image"), System.Drawing.Image)
        Me.cmdSequenciaAnterior.Location = New System.Drawing.Point(231, 128)
        Me.cmdSequenciaAnterior.Name = "cmdSequenciaAnterior"
        Me.cmdSequenciaAnterior.Picture = CType(resources.GetObject("cmdSequenciaAnterior.Picture"), System.Drawing.Image)
        Me.cmdSequenciaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdSequenciaAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdSequenciaAnterior.TabIndex = 14
        Me.cmdSequenciaAnterior.TabStop = False
        Me.cmdSequenciaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdSequenciaAnterior.UseVisualStyleBackColor = False
        '
        'cmdProximaSequencia
        '
        Me.cmdProximaSequencia.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximaSequencia.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximaSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximaSequencia.HelpContextID = 99774
        Me.cmdProximaSequencia.Image = CType(resources.GetObject("cmdProximaSequencia.Image"), System.Drawing.Image)
        Me.cmdProximaSequencia.Location = New System.Drawing.Point(248, 128)
        Me.cmdProximaSequencia.Name = "cmdProximaSequencia"
        Me.cmdProximaSequencia.Picture = CType(resources.GetObject("cmdProximaSequencia.Picture"), System.Drawing.Image)
        Me.cmdProximaSequencia.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximaSequencia.Style = VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximaSequencia.TabIndex = 13
        Me.cmdProximaSequencia.TabStop = False
        Me.cmdProximaSequencia.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximaSequencia.UseVisualStyleBackColor = False
        '
        'cboCritica
        '
        Me.cboCritica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCritica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCritica.HelpContextID = 405001
        Me.cboCritica.Location = New System.Drawing.Point(149, 213)
        Me.cboCritica.Name = "cboCritica"
        Me.cboCritica.Size = New System.Drawing.Size(179, 21)
        Me.cboCritica.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboCritica.TabIndex = 7
        '
        'mskCdVerba
        '
        Me.mskCdVerba.Alignment = SUControls.SUMaskAlignment.RightAlign
        Me.mskCdVerba.Caption = "Verba:"
        Me.mskCdVerba.ConsiderNullAsZero = False
        Me.mskCdVerba.DataType = SUControls.SUMaskDataType.pNumber
        Me.mskCdVerba.DescriptionLength = 28
        Me.mskCdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba.HelpButton = True
        Me.mskCdVerba.HelpContextID = 169006
        Me.mskCdVerba.KeyPreview = True
        Me.mskCdVerba.Location = New System.Drawing.Point(109, 184)
        Me.mskCdVerba.Mask = "###0"
        Me.mskCdVerba.Name = "mskCdVerba"
        Me.mskCdVerba.Scrollbars = SUControls.SUMaskScrollbars.Top
        Me.mskCdVerba.Size = New System.Drawing.Size(409, 20)
        Me.mskCdVerba.TabIndex = 6
        '
        'msknrSequencia
        '
        Me.msknrSequencia.Alignment = SUControls.SUMaskAlignment.RightAlign
        Me.msknrSequencia.Caption = "Sequência da Importação:"
        Me.msknrSequencia.ConsiderNullAsZero = False
        Me.msknrSequencia.DataType = SUControls.SUMaskDataType.pNumber
        Me.msknrSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrSequencia.HelpButton = True
        Me.msknrSequencia.HelpContextID = 184030
        Me.msknrSequencia.KeyPreview = True
        Me.msknrSequencia.Location = New System.Drawing.Point(13, 128)
        Me.msknrSequencia.Mask = "###0"
        Me.msknrSequencia.Name = "msknrSequencia"
        Me.msknrSequencia.Scrollbars = SUControls.SUMaskScrollbars.Top
        Me.msknrSequencia.Size = New System.Drawing.Size(198, 20)
        Me.msknrSequencia.TabIndex = 4
        '
        'txtdsSequencia
        '
        Me.txtdsSequencia.Caption = "Descrição:"
        Me.txtdsSequencia.ConsiderNullAsZero = False
        Me.txtdsSequencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsSequencia.HelpContextID = 184020
        Me.txtdsSequencia.KeyPreview = True
        Me.txtdsSequencia.Location = New System.Drawing.Point(89, 155)
        Me.txtdsSequencia.MaxLength = 50
        Me.txtdsSequencia.Name = "txtdsSequencia"
        Me.txtdsSequencia.Size = New System.Drawing.Size(429, 20)
        Me.txtdsSequencia.TabIndex = 5
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.HelpContextID = 184011
        Me.cboSqCalculo.Location = New System.Drawing.Point(149, 99)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(46, 21)
        Me.cboSqCalculo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 3
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.HelpContextID = 99911
        Me.cboTpCalculo.Location = New System.Drawing.Point(149, 71)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(179, 21)
        Me.cboTpCalculo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 2
        '
        'mskDataCompetencia
        '
        Me.mskDataCompetencia.Caption = "Data de Competência:"
        Me.mskDataCompetencia.ConsiderNullAsZero = False
        Me.mskDataCompetencia.DataType = SUControls.SUMaskDataType.pDate
        Me.mskDataCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDataCompetencia.HelpButton = True
        Me.mskDataCompetencia.HelpContextID = 184010
        Me.mskDataCompetencia.KeyPreview = True
        Me.mskDataCompetencia.Location = New System.Drawing.Point(33, 43)
        Me.mskDataCompetencia.Mask = "MM/YYYY"
        Me.mskDataCompetencia.Name = "mskDataCompetencia"
        Me.mskDataCompetencia.Scrollbars = SUControls.SUMaskScrollbars.Top
        Me.mskDataCompetencia.Size = New System.Drawing.Size(195, 20)
        Me.mskDataCompetencia.TabIndex = 1
        Me.mskDataCompetencia.Version = SUControls.SUMaskButton.Date
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(525, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VB6BackStyleConstants.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(68, 216)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Tipo de Crítica:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VB6BackStyleConstants.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(87, 102)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Sequência:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VB6BackStyleConstants.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(43, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Tipo de Cálculo:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmSequenciaImportacao
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(525, 248)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cmdUltimaSequencia)
        Me.Controls.Add(Me.cmdPrimeiraSequencia)
        Me.Controls.Add(Me.cmdSequenciaAnterior)
        Me.Controls.Add(Me.cmdProximaSequencia)
        Me.Controls.Add(Me.cboCritica)
        Me.Controls.Add(Me.mskCdVerba)
        Me.Controls.Add(Me.msknrSequencia)
        Me.Controls.Add(Me.txtdsSequencia)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.mskDataCompetencia)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.HelpContextID = 184000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(340, 320)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSequenciaImportacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Sequência da Importação do Movimento Variável"
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrSequencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsSequencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDataCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdUltimaSequencia As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiraSequencia As SUControls.SUFocusButton
    Public WithEvents cmdSequenciaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximaSequencia As SUControls.SUFocusButton
    Public WithEvents cboCritica As SUControls.SUComboBox
    Public WithEvents mskCdVerba As SUControls.SUMask
    Public WithEvents msknrSequencia As SUControls.SUMask
    Public WithEvents txtdsSequencia As SUControls.SUMask
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents mskDataCompetencia As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
End Class
