<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConvenios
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

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        Me.ObjectIsInitializing = True

        Me.InitializeComponent()

        Me.ObjectIsInitializing = False

    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConvenios))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.MskCdVerba = New SUControls.SUMask()
        Me.MskPcContribuinte = New SUControls.SUMask()
        Me.cmdUltimoConvenios = New SUControls.SUFocusButton()
        Me.cmdProximoConvenios = New SUControls.SUFocusButton()
        Me.cmdConveniosAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroConvenios = New SUControls.SUFocusButton()
        Me.mskcdConvenios = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsConvenios = New SUControls.SUMask()
        CType(Me.MskCdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskPcContribuinte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdConvenios, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsConvenios, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MskCdVerba
        '
        Me.MskCdVerba.Alignment = SUControls.SUMaskAlignment.Left
        Me.MskCdVerba.Caption = "Verba de Pagamento:"
        Me.MskCdVerba.ConsiderNullAsZero = False
        Me.MskCdVerba.DataType = SUControls.SUMaskDataType.Int32
        Me.MskCdVerba.DescriptionLength = 28
        Me.MskCdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdVerba.HelpButton = True
        Me.MskCdVerba.KeyPreview = True
        Me.MskCdVerba.Location = New System.Drawing.Point(34, 107)
        Me.MskCdVerba.Mask = "####"
        Me.MskCdVerba.Name = "MskCdVerba"
        Me.MskCdVerba.Scrollbars = SUControls.SUMaskScrollbars.Right
        Me.MskCdVerba.Size = New System.Drawing.Size(485, 20)
        Me.MskCdVerba.TabIndex = 2
        '
        'MskPcContribuinte
        '
        Me.MskPcContribuinte.Alignment = SUControls.SUMaskAlignment.Left
        Me.MskPcContribuinte.Caption = "Contribuição em %:"
        Me.MskPcContribuinte.ConsiderNullAsZero = False
        Me.MskPcContribuinte.DataType = SUControls.SUMaskDataType.Int32
        Me.MskPcContribuinte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskPcContribuinte.KeyPreview = True
        Me.MskPcContribuinte.Location = New System.Drawing.Point(46, 131)
        Me.MskPcContribuinte.Mask = "#0,00"
        Me.MskPcContribuinte.Name = "MskPcContribuinte"
        Me.MskPcContribuinte.Scrollbars = SUControls.SUMaskScrollbars.Right
        Me.MskPcContribuinte.Size = New System.Drawing.Size(138, 20)
        Me.MskPcContribuinte.TabIndex = 3
        '
        'cmdUltimoConvenios
        '
        Me.cmdUltimoConvenios.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimoConvenios.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimoConvenios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoConvenios.Image = CType(resources.GetObject("cmdUltimoConvenios.Image"), System.Drawing.Image)
        Me.cmdUltimoConvenios.Location = New System.Drawing.Point(258, 57)
        Me.cmdUltimoConvenios.Name = "cmdUltimoConvenios"
        Me.cmdUltimoConvenios.Picture = CType(resources.GetObject("cmdUltimoConvenios.Picture"), System.Drawing.Image)
        Me.cmdUltimoConvenios.Size = New System.Drawing.Size(19, 19)
        Me.cmdUltimoConvenios.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimoConvenios.TabIndex = 4
        Me.cmdUltimoConvenios.TabStop = False
        Me.cmdUltimoConvenios.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimoConvenios.UseVisualStyleBackColor = False
        '
        'cmdProximoConvenios
        '
        Me.cmdProximoConvenios.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximoConvenios.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximoConvenios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoConvenios.Image = CType(resources.GetObject("cmdProximoConvenios.Image"), System.Drawing.Image)
        Me.cmdProximoConvenios.Location = New System.Drawing.Point(242, 57)
        Me.cmdProximoConvenios.Name = "cmdProximoConvenios"
        Me.cmdProximoConvenios.Picture = CType(resources.GetObject("cmdProximoConvenios.Picture"), System.Drawing.Image)
        Me.cmdProximoConvenios.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoConvenios.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximoConvenios.TabIndex = 5
        Me.cmdProximoConvenios.TabStop = False
        Me.cmdProximoConvenios.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximoConvenios.UseVisualStyleBackColor = False
        '
        'cmdConveniosAnterior
        '
        Me.cmdConveniosAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConveniosAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConveniosAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConveniosAnterior.Image = CType(resources.GetObject("cmdConveniosAnterior.Image"), System.Drawing.Image)
        Me.cmdConveniosAnterior.Location = New System.Drawing.Point(227, 57)
        Me.cmdConveniosAnterior.Name = "cmdConveniosAnterior"
        Me.cmdConveniosAnterior.Picture = CType(resources.GetObject("cmdConveniosAnterior.Picture"), System.Drawing.Image)
        Me.cmdConveniosAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdConveniosAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdConveniosAnterior.TabIndex = 6
        Me.cmdConveniosAnterior.TabStop = False
        Me.cmdConveniosAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdConveniosAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiroConvenios
        '
        Me.cmdPrimeiroConvenios.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiroConvenios.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiroConvenios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroConvenios.Image = CType(resources.GetObject("cmdPrimeiroConvenios.Image"), System.Drawing.Image)
        Me.cmdPrimeiroConvenios.Location = New System.Drawing.Point(211, 57)
        Me.cmdPrimeiroConvenios.Name = "cmdPrimeiroConvenios"
        Me.cmdPrimeiroConvenios.Picture = CType(resources.GetObject("cmdPrimeiroConvenios.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroConvenios.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroConvenios.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiroConvenios.TabIndex = 7
        Me.cmdPrimeiroConvenios.TabStop = False
        Me.cmdPrimeiroConvenios.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiroConvenios.UseVisualStyleBackColor = False
        '
        'mskcdConvenios
        '
        Me.mskcdConvenios.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdConvenios.Caption = "Código:"
        Me.mskcdConvenios.ConsiderNullAsZero = False
        Me.mskcdConvenios.DataType = SUControls.SUMaskDataType.Int32
        Me.mskcdConvenios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdConvenios.HelpButton = True
        Me.mskcdConvenios.KeyPreview = True
        Me.mskcdConvenios.Location = New System.Drawing.Point(102, 57)
        Me.mskcdConvenios.Mask = "####"
        Me.mskcdConvenios.Name = "mskcdConvenios"
        Me.mskcdConvenios.Scrollbars = SUControls.SUMaskScrollbars.Right
        Me.mskcdConvenios.Size = New System.Drawing.Size(104, 20)
        Me.mskcdConvenios.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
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
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(533, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'txtdsConvenios
        '
        Me.txtdsConvenios.Caption = "Descrição:"
        Me.txtdsConvenios.ConsiderNullAsZero = False
        Me.txtdsConvenios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsConvenios.KeyPreview = True
        Me.txtdsConvenios.Location = New System.Drawing.Point(86, 83)
        Me.txtdsConvenios.MaxLength = 50
        Me.txtdsConvenios.Name = "txtdsConvenios"
        Me.txtdsConvenios.Size = New System.Drawing.Size(435, 20)
        Me.txtdsConvenios.TabIndex = 1
        '
        'frmConvenios
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(533, 156)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.MskCdVerba)
        Me.Controls.Add(Me.MskPcContribuinte)
        Me.Controls.Add(Me.cmdUltimoConvenios)
        Me.Controls.Add(Me.cmdProximoConvenios)
        Me.Controls.Add(Me.cmdConveniosAnterior)
        Me.Controls.Add(Me.cmdPrimeiroConvenios)
        Me.Controls.Add(Me.mskcdConvenios)
        Me.Controls.Add(Me.txtdsConvenios)
        Me.HelpContextID = 161000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(227, 484)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmConvenios"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Convênios"
        CType(Me.MskCdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskPcContribuinte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdConvenios, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsConvenios, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents MskCdVerba As SUControls.SUMask
    Public WithEvents MskPcContribuinte As SUControls.SUMask
    Public WithEvents cmdUltimoConvenios As SUControls.SUFocusButton
    Public WithEvents cmdProximoConvenios As SUControls.SUFocusButton
    Public WithEvents cmdConveniosAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroConvenios As SUControls.SUFocusButton
    Public WithEvents mskcdConvenios As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsConvenios As SUControls.SUMask
End Class
