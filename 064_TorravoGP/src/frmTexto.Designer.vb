<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTexto
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        'This call is required by the Windows Form Designer.
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTexto))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.txtNmTexto = New SUControls.SUMask
        Me.cmdProximoNacional = New SUControls.SUFocusButton
        Me.cmdNacionalAnterior = New SUControls.SUFocusButton
        Me.cmdPrimeiroNacional = New SUControls.SUFocusButton
        Me.cmdUltimoNacional = New SUControls.SUFocusButton
        Me.mskcdTexto = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.txtdsTexto = New SUControls.SUMask
        Me.Label2 = New SUControls.SULabel
        CType(Me.txtNmTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtdsTexto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtNmTexto
        '
        Me.txtNmTexto.Caption = "Descrição:"
        Me.txtNmTexto.ConsiderNullAsZero = False
        Me.txtNmTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmTexto.Location = New System.Drawing.Point(62, 67)
        Me.txtNmTexto.MaxLength = 30
        Me.txtNmTexto.Name = "txtNmTexto"
        Me.txtNmTexto.Size = New System.Drawing.Size(255, 19)
        Me.txtNmTexto.TabIndex = 1
        Me.txtNmTexto.Text = ""
        '
        'cmdProximoNacional
        '
        Me.cmdProximoNacional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoNacional.Location = New System.Drawing.Point(210, 44)
        Me.cmdProximoNacional.Name = "cmdProximoNacional"
        Me.cmdProximoNacional.Picture = CType(resources.GetObject("cmdProximoNacional.Picture"), System.Drawing.Image)
        Me.cmdProximoNacional.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoNacional.TabIndex = 3
        Me.cmdProximoNacional.TabStop = False
        '
        'cmdNacionalAnterior
        '
        Me.cmdNacionalAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNacionalAnterior.Location = New System.Drawing.Point(194, 44)
        Me.cmdNacionalAnterior.Name = "cmdNacionalAnterior"
        Me.cmdNacionalAnterior.Picture = CType(resources.GetObject("cmdNacionalAnterior.Picture"), System.Drawing.Image)
        Me.cmdNacionalAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdNacionalAnterior.TabIndex = 4
        Me.cmdNacionalAnterior.TabStop = False
        '
        'cmdPrimeiroNacional
        '
        Me.cmdPrimeiroNacional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroNacional.Location = New System.Drawing.Point(178, 44)
        Me.cmdPrimeiroNacional.Name = "cmdPrimeiroNacional"
        Me.cmdPrimeiroNacional.Picture = CType(resources.GetObject("cmdPrimeiroNacional.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroNacional.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroNacional.TabIndex = 5
        Me.cmdPrimeiroNacional.TabStop = False
        '
        'cmdUltimoNacional
        '
        Me.cmdUltimoNacional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoNacional.Location = New System.Drawing.Point(227, 44)
        Me.cmdUltimoNacional.Name = "cmdUltimoNacional"
        Me.cmdUltimoNacional.Picture = CType(resources.GetObject("cmdUltimoNacional.Picture"), System.Drawing.Image)
        Me.cmdUltimoNacional.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoNacional.TabIndex = 6
        Me.cmdUltimoNacional.TabStop = False
        '
        'mskcdTexto
        '
        Me.mskcdTexto.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdTexto.Caption = "Código:"
        Me.mskcdTexto.ConsiderNullAsZero = False
        Me.mskcdTexto.DataType = SUControls.SUMaskDataType.Whole
        Me.mskcdTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTexto.HelpButton = True
        Me.mskcdTexto.Location = New System.Drawing.Point(78, 44)
        Me.mskcdTexto.Mask = "##"
        Me.mskcdTexto.Name = "mskcdTexto"
        Me.mskcdTexto.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskcdTexto.Size = New System.Drawing.Size(101, 19)
        Me.mskcdTexto.TabIndex = 0
        Me.mskcdTexto.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(589, 39)
        Me.sbbButtonBar.TabIndex = 7
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton1.Visible = True
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton2.Visible = True
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = True
        SuButtonBarButton3.Name = "sbbButtonBar_B03"
        SuButtonBarButton3.SeparatorAfter = False
        SuButtonBarButton3.Tag = ""
        SuButtonBarButton3.Text = "Limpa"
        SuButtonBarButton3.Visible = True
        '
        'txtdsTexto
        '
        Me.txtdsTexto.ConsiderNullAsZero = False
        Me.txtdsTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsTexto.Location = New System.Drawing.Point(4, 101)
        Me.txtdsTexto.MaxLength = 16000
        Me.txtdsTexto.MultiLine = True
        Me.txtdsTexto.Name = "txtdsTexto"
        Me.txtdsTexto.Size = New System.Drawing.Size(581, 177)
        Me.txtdsTexto.TabIndex = 2
        Me.txtdsTexto.Text = ""
        '
        'Label2
        '
        Me.Label2.AutoSize = False
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 17)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Texto:"
        '
        'frmTexto
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(589, 285)
        Me.HelpContextID = 99058
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(147, 111)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmTexto"
        Me.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbCharacters
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Texto de Relatório Legal"
        Me.Controls.Add(Me.txtNmTexto)
        Me.Controls.Add(Me.cmdProximoNacional)
        Me.Controls.Add(Me.cmdNacionalAnterior)
        Me.Controls.Add(Me.cmdPrimeiroNacional)
        Me.Controls.Add(Me.cmdUltimoNacional)
        Me.Controls.Add(Me.mskcdTexto)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtdsTexto)
        Me.Controls.Add(Me.Label2)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.txtNmTexto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTexto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtdsTexto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents txtNmTexto As SUControls.SUMask
    Public WithEvents cmdProximoNacional As SUControls.SUFocusButton
    Public WithEvents cmdNacionalAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroNacional As SUControls.SUFocusButton
    Public WithEvents cmdUltimoNacional As SUControls.SUFocusButton
    Public WithEvents mskcdTexto As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsTexto As SUControls.SUMask
    Public WithEvents Label2 As SUControls.SULabel
#End Region
End Class
