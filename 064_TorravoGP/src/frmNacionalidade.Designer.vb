<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNacionalidade
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        '
        'O Designer do Windows Form requer o seguinte procedimento
        'Pode ser modificado usando o Designer do Windows Form.  
        'Não o modifique usando o editor de códigos.
        InitializeComponent()
        ObjectIsInitializing = False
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
    'Pode ser modificado usando o Designer do Windows Form.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNacionalidade))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskPaisOrigem = New SUControls.SUMask()
        Me.chkTpNacionalidade = New SUControls.SUCheckBox()
        Me.cmdProximoNacional = New SUControls.SUFocusButton()
        Me.cmdNacionalAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroNacional = New SUControls.SUFocusButton()
        Me.cmdUltimoNacional = New SUControls.SUFocusButton()
        Me.mskcdNacionalidade = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsNacionalidade = New SUControls.SUMask()
        Me.mskCdPais = New SUControls.SUMask()
        CType(Me.mskPaisOrigem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdNacionalidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsNacionalidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdPais, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskPaisOrigem
        '
        Me.mskPaisOrigem.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskPaisOrigem.Caption = "País de Origem:"
        Me.mskPaisOrigem.ConsiderNullAsZero = False
        Me.mskPaisOrigem.DataType = SUControls.SUMaskDataType.String
        Me.mskPaisOrigem.DescriptionLength = 25
        Me.mskPaisOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPaisOrigem.HelpButton = True
        Me.mskPaisOrigem.KeyPreview = True
        Me.mskPaisOrigem.Location = New System.Drawing.Point(38, 86)
        Me.mskPaisOrigem.Mask = "####"
        Me.mskPaisOrigem.Name = "mskPaisOrigem"
        Me.mskPaisOrigem.Size = New System.Drawing.Size(420, 20)
        Me.mskPaisOrigem.TabIndex = 6
        '
        'chkTpNacionalidade
        '
        Me.chkTpNacionalidade.BackColor = System.Drawing.SystemColors.Control
        Me.chkTpNacionalidade.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTpNacionalidade.Enabled = False
        Me.chkTpNacionalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTpNacionalidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTpNacionalidade.Location = New System.Drawing.Point(39, 140)
        Me.chkTpNacionalidade.Name = "chkTpNacionalidade"
        Me.chkTpNacionalidade.Size = New System.Drawing.Size(147, 18)
        Me.chkTpNacionalidade.TabIndex = 8
        Me.chkTpNacionalidade.Text = "&Nacionalidade Brasileira: "
        Me.chkTpNacionalidade.UseVisualStyleBackColor = False
        '
        'cmdProximoNacional
        '
        Me.cmdProximoNacional.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoNacional.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoNacional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoNacional.Image = CType(resources.GetObject("cmdProximoNacional.Image"), System.Drawing.Image)
        Me.cmdProximoNacional.Location = New System.Drawing.Point(195, 59)
        Me.cmdProximoNacional.Name = "cmdProximoNacional"
        Me.cmdProximoNacional.Picture = CType(resources.GetObject("cmdProximoNacional.Picture"), System.Drawing.Image)
        Me.cmdProximoNacional.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoNacional.Style = Global.VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoNacional.TabIndex = 4
        Me.cmdProximoNacional.TabStop = False
        Me.cmdProximoNacional.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoNacional.UseVisualStyleBackColor = False
        '
        'cmdNacionalAnterior
        '
        Me.cmdNacionalAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdNacionalAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdNacionalAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNacionalAnterior.Image = CType(resources.GetObject("cmdNacionalAnterior.Image"), System.Drawing.Image)
        Me.cmdNacionalAnterior.Location = New System.Drawing.Point(179, 59)
        Me.cmdNacionalAnterior.Name = "cmdNacionalAnterior"
        Me.cmdNacionalAnterior.Picture = CType(resources.GetObject("cmdNacionalAnterior.Picture"), System.Drawing.Image)
        Me.cmdNacionalAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdNacionalAnterior.Style = Global.VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdNacionalAnterior.TabIndex = 3
        Me.cmdNacionalAnterior.TabStop = False
        Me.cmdNacionalAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdNacionalAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroNacional
        '
        Me.cmdPrimeiroNacional.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroNacional.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroNacional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroNacional.Image = CType(resources.GetObject("cmdPrimeiroNacional.Image"), System.Drawing.Image)
        Me.cmdPrimeiroNacional.Location = New System.Drawing.Point(163, 59)
        Me.cmdPrimeiroNacional.Name = "cmdPrimeiroNacional"
        Me.cmdPrimeiroNacional.Picture = CType(resources.GetObject("cmdPrimeiroNacional.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroNacional.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroNacional.Style = Global.VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroNacional.TabIndex = 2
        Me.cmdPrimeiroNacional.TabStop = False
        Me.cmdPrimeiroNacional.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroNacional.UseVisualStyleBackColor = False
        '
        'cmdUltimoNacional
        '
        Me.cmdUltimoNacional.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoNacional.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoNacional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoNacional.Image = CType(resources.GetObject("cmdUltimoNacional.Image"), System.Drawing.Image)
        Me.cmdUltimoNacional.Location = New System.Drawing.Point(212, 59)
        Me.cmdUltimoNacional.Name = "cmdUltimoNacional"
        Me.cmdUltimoNacional.Picture = CType(resources.GetObject("cmdUltimoNacional.Picture"), System.Drawing.Image)
        Me.cmdUltimoNacional.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoNacional.Style = Global.VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoNacional.TabIndex = 5
        Me.cmdUltimoNacional.TabStop = False
        Me.cmdUltimoNacional.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoNacional.UseVisualStyleBackColor = False
        '
        'mskcdNacionalidade
        '
        Me.mskcdNacionalidade.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdNacionalidade.Caption = "Código:"
        Me.mskcdNacionalidade.ConsiderNullAsZero = False
        Me.mskcdNacionalidade.DataType = SUControls.SUMaskDataType.String
        Me.mskcdNacionalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdNacionalidade.HelpButton = True
        Me.mskcdNacionalidade.KeyPreview = True
        Me.mskcdNacionalidade.Location = New System.Drawing.Point(78, 59)
        Me.mskcdNacionalidade.Mask = "##"
        Me.mskcdNacionalidade.Name = "mskcdNacionalidade"
        Me.mskcdNacionalidade.Scrollbars = SUControls.SUMaskScrollbars.DecimalPlaces
        Me.mskcdNacionalidade.Size = New System.Drawing.Size(86, 20)
        Me.mskcdNacionalidade.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(489, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'txtdsNacionalidade
        '
        Me.txtdsNacionalidade.Caption = "Nacionalidade:"
        Me.txtdsNacionalidade.ConsiderNullAsZero = False
        Me.txtdsNacionalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsNacionalidade.KeyPreview = True
        Me.txtdsNacionalidade.Location = New System.Drawing.Point(42, 113)
        Me.txtdsNacionalidade.MaxLength = 30
        Me.txtdsNacionalidade.Name = "txtdsNacionalidade"
        Me.txtdsNacionalidade.Size = New System.Drawing.Size(329, 20)
        Me.txtdsNacionalidade.TabIndex = 7
        '
        'mskCdPais
        '
        Me.mskCdPais.ConsiderNullAsZero = False
        Me.mskCdPais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdPais.KeyPreview = True
        Me.mskCdPais.Location = New System.Drawing.Point(12, 86)
        Me.mskCdPais.MaxLength = 32767
        Me.mskCdPais.Name = "mskCdPais"
        Me.mskCdPais.Size = New System.Drawing.Size(26, 20)
        Me.mskCdPais.StripFormatation = True
        Me.mskCdPais.TabIndex = 9
        Me.mskCdPais.Visible = False
        '
        'frmNacionalidade
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(489, 182)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskPaisOrigem)
        Me.Controls.Add(Me.chkTpNacionalidade)
        Me.Controls.Add(Me.cmdProximoNacional)
        Me.Controls.Add(Me.cmdNacionalAnterior)
        Me.Controls.Add(Me.cmdPrimeiroNacional)
        Me.Controls.Add(Me.cmdUltimoNacional)
        Me.Controls.Add(Me.mskcdNacionalidade)
        Me.Controls.Add(Me.txtdsNacionalidade)
        Me.Controls.Add(Me.mskCdPais)
        Me.HelpContextID = 49000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(333, 133)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmNacionalidade"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Nacionalidade"
        CType(Me.mskPaisOrigem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdNacionalidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsNacionalidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdPais, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents mskPaisOrigem As SUControls.SUMask
    Public WithEvents chkTpNacionalidade As SUControls.SUCheckBox
    Public WithEvents cmdProximoNacional As SUControls.SUFocusButton
    Public WithEvents cmdNacionalAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroNacional As SUControls.SUFocusButton
    Public WithEvents cmdUltimoNacional As SUControls.SUFocusButton
    Public WithEvents mskcdNacionalidade As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsNacionalidade As SUControls.SUMask
    Public WithEvents mskCdPais As SUControls.SUMask
End Class
