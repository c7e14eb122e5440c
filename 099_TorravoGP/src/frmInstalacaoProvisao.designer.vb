<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstalacaoProvisao
    Inherits Torravo.GP.frmBase

    '
    'NOTA: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.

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
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim btnbarbtnGrava As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim btnbarbtnLimpa As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame2 = New SUControls.SUFrame()
        Me.mskcdVerbaReverFerEncargos = New SUControls.SUMask()
        Me.mskcdVerbaReverFer = New SUControls.SUMask()
        Me.mskcdVerbaReverFerSuple = New SUControls.SUMask()
        Me.mskcdVerbaRever13sEncargos = New SUControls.SUMask()
        Me.mskcdVerbaRever13s = New SUControls.SUMask()
        Me.mskcdVerbaRever13sSuple = New SUControls.SUMask()
        Me.Frame1 = New SUControls.SUFrame()
        Me.chkNaoConsideraMesFerias = New SUControls.SUCheckBox()
        Me.mskcdVerbaProvFerEncargos = New SUControls.SUMask()
        Me.mskcdVerbaProvFer = New SUControls.SUMask()
        Me.mskcdVerbaProvFerSuple = New SUControls.SUMask()
        Me.mskcdVerbaProv13sEncargos = New SUControls.SUMask()
        Me.mskcdVerbaProv13s = New SUControls.SUMask()
        Me.mskcdVerbaProv13sSuple = New SUControls.SUMask()
        Me.mskDtInicioProv = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label1 = New SUControls.SULabel()
        Me.Frame2.SuspendLayout()
        CType(Me.mskcdVerbaReverFerEncargos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaReverFer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaReverFerSuple, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaRever13sEncargos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaRever13s, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaRever13sSuple, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.mskcdVerbaProvFerEncargos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaProvFer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaProvFerSuple, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaProv13sEncargos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaProv13s, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaProv13sSuple, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtInicioProv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.mskcdVerbaReverFerEncargos)
        Me.Frame2.Controls.Add(Me.mskcdVerbaReverFer)
        Me.Frame2.Controls.Add(Me.mskcdVerbaReverFerSuple)
        Me.Frame2.Controls.Add(Me.mskcdVerbaRever13sEncargos)
        Me.Frame2.Controls.Add(Me.mskcdVerbaRever13s)
        Me.Frame2.Controls.Add(Me.mskcdVerbaRever13sSuple)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(12, 252)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(741, 177)
        Me.Frame2.TabIndex = 11
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Baixa"
        '
        'mskcdVerbaReverFerEncargos
        '
        Me.mskcdVerbaReverFerEncargos.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.mskcdVerbaReverFerEncargos.Caption = "Encargos de Férias:"
        Me.mskcdVerbaReverFerEncargos.ConsiderNullAsZero = False
        Me.mskcdVerbaReverFerEncargos.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskcdVerbaReverFerEncargos.DescriptionLength = 37
        Me.mskcdVerbaReverFerEncargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaReverFerEncargos.HelpButton = True
        Me.mskcdVerbaReverFerEncargos.KeyPreview = True
        Me.mskcdVerbaReverFerEncargos.Location = New System.Drawing.Point(146, 46)
        Me.mskcdVerbaReverFerEncargos.Mask = "####0"
        Me.mskcdVerbaReverFerEncargos.Name = "mskcdVerbaReverFerEncargos"
        Me.mskcdVerbaReverFerEncargos.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskcdVerbaReverFerEncargos.Size = New System.Drawing.Size(582, 20)
        Me.mskcdVerbaReverFerEncargos.TabIndex = 12
        '
        'mskcdVerbaReverFer
        '
        Me.mskcdVerbaReverFer.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.mskcdVerbaReverFer.Caption = "Férias:"
        Me.mskcdVerbaReverFer.ConsiderNullAsZero = False
        Me.mskcdVerbaReverFer.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskcdVerbaReverFer.DescriptionLength = 37
        Me.mskcdVerbaReverFer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaReverFer.HelpButton = True
        Me.mskcdVerbaReverFer.KeyPreview = True
        Me.mskcdVerbaReverFer.Location = New System.Drawing.Point(210, 21)
        Me.mskcdVerbaReverFer.Mask = "####0"
        Me.mskcdVerbaReverFer.Name = "mskcdVerbaReverFer"
        Me.mskcdVerbaReverFer.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskcdVerbaReverFer.Size = New System.Drawing.Size(518, 20)
        Me.mskcdVerbaReverFer.TabIndex = 11
        '
        'mskcdVerbaReverFerSuple
        '
        Me.mskcdVerbaReverFerSuple.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.mskcdVerbaReverFerSuple.Caption = "Encargos de Férias Suplementar:"
        Me.mskcdVerbaReverFerSuple.ConsiderNullAsZero = False
        Me.mskcdVerbaReverFerSuple.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskcdVerbaReverFerSuple.DescriptionLength = 37
        Me.mskcdVerbaReverFerSuple.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaReverFerSuple.HelpButton = True
        Me.mskcdVerbaReverFerSuple.KeyPreview = True
        Me.mskcdVerbaReverFerSuple.Location = New System.Drawing.Point(86, 71)
        Me.mskcdVerbaReverFerSuple.Mask = "####0"
        Me.mskcdVerbaReverFerSuple.Name = "mskcdVerbaReverFerSuple"
        Me.mskcdVerbaReverFerSuple.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskcdVerbaReverFerSuple.Size = New System.Drawing.Size(642, 20)
        Me.mskcdVerbaReverFerSuple.TabIndex = 13
        '
        'mskcdVerbaRever13sEncargos
        '
        Me.mskcdVerbaRever13sEncargos.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.mskcdVerbaRever13sEncargos.Caption = "Encargos de 13º Salário:"
        Me.mskcdVerbaRever13sEncargos.ConsiderNullAsZero = False
        Me.mskcdVerbaRever13sEncargos.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskcdVerbaRever13sEncargos.DescriptionLength = 37
        Me.mskcdVerbaRever13sEncargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaRever13sEncargos.HelpButton = True
        Me.mskcdVerbaRever13sEncargos.KeyPreview = True
        Me.mskcdVerbaRever13sEncargos.Location = New System.Drawing.Point(122, 121)
        Me.mskcdVerbaRever13sEncargos.Mask = "####0"
        Me.mskcdVerbaRever13sEncargos.Name = "mskcdVerbaRever13sEncargos"
        Me.mskcdVerbaRever13sEncargos.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskcdVerbaRever13sEncargos.Size = New System.Drawing.Size(606, 20)
        Me.mskcdVerbaRever13sEncargos.TabIndex = 15
        '
        'mskcdVerbaRever13s
        '
        Me.mskcdVerbaRever13s.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.mskcdVerbaRever13s.Caption = "13º Salário:"
        Me.mskcdVerbaRever13s.ConsiderNullAsZero = False
        Me.mskcdVerbaRever13s.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskcdVerbaRever13s.DescriptionLength = 37
        Me.mskcdVerbaRever13s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaRever13s.HelpButton = True
        Me.mskcdVerbaRever13s.KeyPreview = True
        Me.mskcdVerbaRever13s.Location = New System.Drawing.Point(186, 96)
        Me.mskcdVerbaRever13s.Mask = "####0"
        Me.mskcdVerbaRever13s.Name = "mskcdVerbaRever13s"
        Me.mskcdVerbaRever13s.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskcdVerbaRever13s.Size = New System.Drawing.Size(542, 20)
        Me.mskcdVerbaRever13s.TabIndex = 14
        '
        'mskcdVerbaRever13sSuple
        '
        Me.mskcdVerbaRever13sSuple.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.mskcdVerbaRever13sSuple.Caption = "Encargos de 13º Salário Suplementar:"
        Me.mskcdVerbaRever13sSuple.ConsiderNullAsZero = False
        Me.mskcdVerbaRever13sSuple.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskcdVerbaRever13sSuple.DescriptionLength = 37
        Me.mskcdVerbaRever13sSuple.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaRever13sSuple.HelpButton = True
        Me.mskcdVerbaRever13sSuple.KeyPreview = True
        Me.mskcdVerbaRever13sSuple.Location = New System.Drawing.Point(62, 145)
        Me.mskcdVerbaRever13sSuple.Mask = "####0"
        Me.mskcdVerbaRever13sSuple.Name = "mskcdVerbaRever13sSuple"
        Me.mskcdVerbaRever13sSuple.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskcdVerbaRever13sSuple.Size = New System.Drawing.Size(666, 20)
        Me.mskcdVerbaRever13sSuple.TabIndex = 16
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.chkNaoConsideraMesFerias)
        Me.Frame1.Controls.Add(Me.mskcdVerbaProvFerEncargos)
        Me.Frame1.Controls.Add(Me.mskcdVerbaProvFer)
        Me.Frame1.Controls.Add(Me.mskcdVerbaProvFerSuple)
        Me.Frame1.Controls.Add(Me.mskcdVerbaProv13sEncargos)
        Me.Frame1.Controls.Add(Me.mskcdVerbaProv13s)
        Me.Frame1.Controls.Add(Me.mskcdVerbaProv13sSuple)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(12, 44)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(741, 197)
        Me.Frame1.TabIndex = 4
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Provisão"
        '
        'chkNaoConsideraMesFerias
        '
        Me.chkNaoConsideraMesFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkNaoConsideraMesFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNaoConsideraMesFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNaoConsideraMesFerias.Location = New System.Drawing.Point(250, 92)
        Me.chkNaoConsideraMesFerias.Name = "chkNaoConsideraMesFerias"
        Me.chkNaoConsideraMesFerias.Size = New System.Drawing.Size(355, 18)
        Me.chkNaoConsideraMesFerias.TabIndex = 7
        Me.chkNaoConsideraMesFerias.Text = "&Não Considerar o Mês de Férias (Somente 1/3 de Férias e Médias)"
        Me.chkNaoConsideraMesFerias.UseVisualStyleBackColor = False
        '
        'mskcdVerbaProvFerEncargos
        '
        Me.mskcdVerbaProvFerEncargos.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.mskcdVerbaProvFerEncargos.Caption = "Encargos de Férias:"
        Me.mskcdVerbaProvFerEncargos.ConsiderNullAsZero = False
        Me.mskcdVerbaProvFerEncargos.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskcdVerbaProvFerEncargos.DescriptionLength = 37
        Me.mskcdVerbaProvFerEncargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaProvFerEncargos.HelpButton = True
        Me.mskcdVerbaProvFerEncargos.KeyPreview = True
        Me.mskcdVerbaProvFerEncargos.Location = New System.Drawing.Point(146, 44)
        Me.mskcdVerbaProvFerEncargos.Mask = "####0"
        Me.mskcdVerbaProvFerEncargos.Name = "mskcdVerbaProvFerEncargos"
        Me.mskcdVerbaProvFerEncargos.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskcdVerbaProvFerEncargos.Size = New System.Drawing.Size(582, 20)
        Me.mskcdVerbaProvFerEncargos.TabIndex = 5
        '
        'mskcdVerbaProvFer
        '
        Me.mskcdVerbaProvFer.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.mskcdVerbaProvFer.Caption = "Férias:"
        Me.mskcdVerbaProvFer.ConsiderNullAsZero = False
        Me.mskcdVerbaProvFer.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskcdVerbaProvFer.DescriptionLength = 37
        Me.mskcdVerbaProvFer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaProvFer.HelpButton = True
        Me.mskcdVerbaProvFer.KeyPreview = True
        Me.mskcdVerbaProvFer.Location = New System.Drawing.Point(210, 20)
        Me.mskcdVerbaProvFer.Mask = "####0"
        Me.mskcdVerbaProvFer.Name = "mskcdVerbaProvFer"
        Me.mskcdVerbaProvFer.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskcdVerbaProvFer.Size = New System.Drawing.Size(518, 20)
        Me.mskcdVerbaProvFer.TabIndex = 4
        '
        'mskcdVerbaProvFerSuple
        '
        Me.mskcdVerbaProvFerSuple.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.mskcdVerbaProvFerSuple.Caption = "Encargos de Férias Suplementar:"
        Me.mskcdVerbaProvFerSuple.ConsiderNullAsZero = False
        Me.mskcdVerbaProvFerSuple.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskcdVerbaProvFerSuple.DescriptionLength = 37
        Me.mskcdVerbaProvFerSuple.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaProvFerSuple.HelpButton = True
        Me.mskcdVerbaProvFerSuple.KeyPreview = True
        Me.mskcdVerbaProvFerSuple.Location = New System.Drawing.Point(86, 68)
        Me.mskcdVerbaProvFerSuple.Mask = "####0"
        Me.mskcdVerbaProvFerSuple.Name = "mskcdVerbaProvFerSuple"
        Me.mskcdVerbaProvFerSuple.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskcdVerbaProvFerSuple.Size = New System.Drawing.Size(642, 20)
        Me.mskcdVerbaProvFerSuple.TabIndex = 6
        '
        'mskcdVerbaProv13sEncargos
        '
        Me.mskcdVerbaProv13sEncargos.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.mskcdVerbaProv13sEncargos.Caption = "Encargos de 13º Salário:"
        Me.mskcdVerbaProv13sEncargos.ConsiderNullAsZero = False
        Me.mskcdVerbaProv13sEncargos.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskcdVerbaProv13sEncargos.DescriptionLength = 37
        Me.mskcdVerbaProv13sEncargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaProv13sEncargos.HelpButton = True
        Me.mskcdVerbaProv13sEncargos.KeyPreview = True
        Me.mskcdVerbaProv13sEncargos.Location = New System.Drawing.Point(122, 140)
        Me.mskcdVerbaProv13sEncargos.Mask = "####0"
        Me.mskcdVerbaProv13sEncargos.Name = "mskcdVerbaProv13sEncargos"
        Me.mskcdVerbaProv13sEncargos.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskcdVerbaProv13sEncargos.Size = New System.Drawing.Size(606, 20)
        Me.mskcdVerbaProv13sEncargos.TabIndex = 9
        '
        'mskcdVerbaProv13s
        '
        Me.mskcdVerbaProv13s.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.mskcdVerbaProv13s.Caption = "13º Salário:"
        Me.mskcdVerbaProv13s.ConsiderNullAsZero = False
        Me.mskcdVerbaProv13s.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskcdVerbaProv13s.DescriptionLength = 37
        Me.mskcdVerbaProv13s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaProv13s.HelpButton = True
        Me.mskcdVerbaProv13s.KeyPreview = True
        Me.mskcdVerbaProv13s.Location = New System.Drawing.Point(186, 116)
        Me.mskcdVerbaProv13s.Mask = "####0"
        Me.mskcdVerbaProv13s.Name = "mskcdVerbaProv13s"
        Me.mskcdVerbaProv13s.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskcdVerbaProv13s.Size = New System.Drawing.Size(542, 20)
        Me.mskcdVerbaProv13s.TabIndex = 8
        '
        'mskcdVerbaProv13sSuple
        '
        Me.mskcdVerbaProv13sSuple.Alignment = SUControls.SUMaskAlignment.suLeft
        Me.mskcdVerbaProv13sSuple.Caption = "Encargos de 13º Salário Suplementar:"
        Me.mskcdVerbaProv13sSuple.ConsiderNullAsZero = False
        Me.mskcdVerbaProv13sSuple.DataType = SUControls.SUMaskDataType.suInteger
        Me.mskcdVerbaProv13sSuple.DescriptionLength = 37
        Me.mskcdVerbaProv13sSuple.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaProv13sSuple.HelpButton = True
        Me.mskcdVerbaProv13sSuple.KeyPreview = True
        Me.mskcdVerbaProv13sSuple.Location = New System.Drawing.Point(62, 164)
        Me.mskcdVerbaProv13sSuple.Mask = "####0"
        Me.mskcdVerbaProv13sSuple.Name = "mskcdVerbaProv13sSuple"
        Me.mskcdVerbaProv13sSuple.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskcdVerbaProv13sSuple.Size = New System.Drawing.Size(666, 20)
        Me.mskcdVerbaProv13sSuple.TabIndex = 10
        '
        'mskDtInicioProv
        '
        Me.mskDtInicioProv.Caption = "Data do Início da Integração Contábil da Provisão:"
        Me.mskDtInicioProv.ConsiderNullAsZero = False
        Me.mskDtInicioProv.DataType = SUControls.SUMaskDataType.suDateTime
        Me.mskDtInicioProv.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInicioProv.KeyPreview = True
        Me.mskDtInicioProv.Location = New System.Drawing.Point(16, 436)
        Me.mskDtInicioProv.Mask = "MM/YYYY"
        Me.mskDtInicioProv.Name = "mskDtInicioProv"
        Me.mskDtInicioProv.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskDtInicioProv.Size = New System.Drawing.Size(307, 20)
        Me.mskDtInicioProv.TabIndex = 18
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        btnbarbtnGrava.AccessKey = "G"
        btnbarbtnGrava.Default = True
        btnbarbtnGrava.Enabled = False
        btnbarbtnGrava.Text = "Grava"
        btnbarbtnLimpa.AccessKey = "L"
        btnbarbtnLimpa.CausesValidation = False
        btnbarbtnLimpa.Default = True
        btnbarbtnLimpa.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(btnbarbtnGrava)
        Me.sbbButtonBar.Buttons.Add(btnbarbtnLimpa)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(767, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(328, 440)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(219, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Obs.: Integração da Provisão Integral (Saldo)"
        '
        'frmInstalacaoProvisao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(767, 466)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.mskDtInicioProv)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 476000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(213, 321)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmInstalacaoProvisao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas de Provisão para Integração Contábil"
        Me.Frame2.ResumeLayout(False)
        CType(Me.mskcdVerbaReverFerEncargos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaReverFer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaReverFerSuple, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaRever13sEncargos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaRever13s, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaRever13sSuple, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.mskcdVerbaProvFerEncargos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaProvFer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaProvFerSuple, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaProv13sEncargos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaProv13s, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaProv13sSuple, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtInicioProv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents mskcdVerbaReverFerEncargos As SUControls.SUMask
    Public WithEvents mskcdVerbaReverFer As SUControls.SUMask
    Public WithEvents mskcdVerbaReverFerSuple As SUControls.SUMask
    Public WithEvents mskcdVerbaRever13sEncargos As SUControls.SUMask
    Public WithEvents mskcdVerbaRever13s As SUControls.SUMask
    Public WithEvents mskcdVerbaRever13sSuple As SUControls.SUMask
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents chkNaoConsideraMesFerias As SUControls.SUCheckBox
    Public WithEvents mskcdVerbaProvFerEncargos As SUControls.SUMask
    Public WithEvents mskcdVerbaProvFer As SUControls.SUMask
    Public WithEvents mskcdVerbaProvFerSuple As SUControls.SUMask
    Public WithEvents mskcdVerbaProv13sEncargos As SUControls.SUMask
    Public WithEvents mskcdVerbaProv13s As SUControls.SUMask
    Public WithEvents mskcdVerbaProv13sSuple As SUControls.SUMask
    Public WithEvents mskDtInicioProv As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1 As SUControls.SULabel
End Class
