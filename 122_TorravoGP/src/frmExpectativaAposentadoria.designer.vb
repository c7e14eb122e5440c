<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExpectativaAposentadoria
    Inherits frmBase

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExpectativaAposentadoria))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskqtTempoDeMasc = New SUControls.SUMask()
        Me.mskqtTempoAMasc = New SUControls.SUMask()
        Me.mskIdadeMasc = New SUControls.SUMask()
        Me.mskqtTempoAFem = New SUControls.SUMask()
        Me.mskqtTempoDeFem = New SUControls.SUMask()
        Me.mskIdadeFem = New SUControls.SUMask()
        Me.mskcdAgenteNocivo = New SUControls.SUMask()
        Me.chkOutrosEmpregos = New SUControls.SUCheckBox()
        Me.mskDtRefPeriodo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label_004 = New SUControls.SULabel()
        Me.Label_008 = New SUControls.SULabel()
        Me.lbldsAgenteNocivo = New SUControls.SULabel()
        CType(Me.mskqtTempoDeMasc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskqtTempoAMasc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskIdadeMasc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskqtTempoAFem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskqtTempoDeFem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskIdadeFem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAgenteNocivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRefPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskqtTempoDeMasc
        '
        Me.mskqtTempoDeMasc.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskqtTempoDeMasc.Caption = "De:"
        Me.mskqtTempoDeMasc.ConsiderNullAsZero = False
        Me.mskqtTempoDeMasc.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskqtTempoDeMasc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskqtTempoDeMasc.KeyPreview = True
        Me.mskqtTempoDeMasc.Location = New System.Drawing.Point(123, 95)
        Me.mskqtTempoDeMasc.Mask = "##0"
        Me.mskqtTempoDeMasc.Name = "mskqtTempoDeMasc"
        Me.mskqtTempoDeMasc.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskqtTempoDeMasc.Size = New System.Drawing.Size(54, 20)
        Me.mskqtTempoDeMasc.TabIndex = 2
        '
        'mskqtTempoAMasc
        '
        Me.mskqtTempoAMasc.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskqtTempoAMasc.Caption = "Até:"
        Me.mskqtTempoAMasc.ConsiderNullAsZero = False
        Me.mskqtTempoAMasc.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskqtTempoAMasc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskqtTempoAMasc.KeyPreview = True
        Me.mskqtTempoAMasc.Location = New System.Drawing.Point(181, 95)
        Me.mskqtTempoAMasc.Mask = "##0"
        Me.mskqtTempoAMasc.Name = "mskqtTempoAMasc"
        Me.mskqtTempoAMasc.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskqtTempoAMasc.Size = New System.Drawing.Size(54, 20)
        Me.mskqtTempoAMasc.TabIndex = 3
        '
        'mskIdadeMasc
        '
        Me.mskIdadeMasc.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskIdadeMasc.Caption = "Idade:"
        Me.mskIdadeMasc.ConsiderNullAsZero = False
        Me.mskIdadeMasc.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskIdadeMasc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskIdadeMasc.KeyPreview = True
        Me.mskIdadeMasc.Location = New System.Drawing.Point(240, 95)
        Me.mskIdadeMasc.Mask = "##0"
        Me.mskIdadeMasc.Name = "mskIdadeMasc"
        Me.mskIdadeMasc.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskIdadeMasc.Size = New System.Drawing.Size(66, 20)
        Me.mskIdadeMasc.TabIndex = 4
        '
        'mskqtTempoAFem
        '
        Me.mskqtTempoAFem.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskqtTempoAFem.Caption = "Até:"
        Me.mskqtTempoAFem.ConsiderNullAsZero = False
        Me.mskqtTempoAFem.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskqtTempoAFem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskqtTempoAFem.KeyPreview = True
        Me.mskqtTempoAFem.Location = New System.Drawing.Point(181, 123)
        Me.mskqtTempoAFem.Mask = "##0"
        Me.mskqtTempoAFem.Name = "mskqtTempoAFem"
        Me.mskqtTempoAFem.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskqtTempoAFem.Size = New System.Drawing.Size(54, 20)
        Me.mskqtTempoAFem.TabIndex = 6
        '
        'mskqtTempoDeFem
        '
        Me.mskqtTempoDeFem.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskqtTempoDeFem.Caption = "De:"
        Me.mskqtTempoDeFem.ConsiderNullAsZero = False
        Me.mskqtTempoDeFem.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskqtTempoDeFem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskqtTempoDeFem.KeyPreview = True
        Me.mskqtTempoDeFem.Location = New System.Drawing.Point(123, 123)
        Me.mskqtTempoDeFem.Mask = "##0"
        Me.mskqtTempoDeFem.Name = "mskqtTempoDeFem"
        Me.mskqtTempoDeFem.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskqtTempoDeFem.Size = New System.Drawing.Size(54, 20)
        Me.mskqtTempoDeFem.TabIndex = 5
        '
        'mskIdadeFem
        '
        Me.mskIdadeFem.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskIdadeFem.Caption = "Idade:"
        Me.mskIdadeFem.ConsiderNullAsZero = False
        Me.mskIdadeFem.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskIdadeFem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskIdadeFem.KeyPreview = True
        Me.mskIdadeFem.Location = New System.Drawing.Point(240, 123)
        Me.mskIdadeFem.Mask = "##0"
        Me.mskIdadeFem.Name = "mskIdadeFem"
        Me.mskIdadeFem.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskIdadeFem.Size = New System.Drawing.Size(66, 20)
        Me.mskIdadeFem.TabIndex = 7
        '
        'mskcdAgenteNocivo
        '
        Me.mskcdAgenteNocivo.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdAgenteNocivo.Caption = "Agente Nocivo:"
        Me.mskcdAgenteNocivo.ConsiderNullAsZero = False
        Me.mskcdAgenteNocivo.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdAgenteNocivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAgenteNocivo.HelpButton = True
        Me.mskcdAgenteNocivo.KeyPreview = True
        Me.mskcdAgenteNocivo.Location = New System.Drawing.Point(67, 67)
        Me.mskcdAgenteNocivo.Mask = "###0"
        Me.mskcdAgenteNocivo.Name = "mskcdAgenteNocivo"
        Me.mskcdAgenteNocivo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdAgenteNocivo.Size = New System.Drawing.Size(137, 20)
        Me.mskcdAgenteNocivo.TabIndex = 1
        '
        'chkOutrosEmpregos
        '
        Me.chkOutrosEmpregos.BackColor = System.Drawing.SystemColors.Control
        Me.chkOutrosEmpregos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkOutrosEmpregos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOutrosEmpregos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOutrosEmpregos.Location = New System.Drawing.Point(-29, 147)
        Me.chkOutrosEmpregos.Name = "chkOutrosEmpregos"
        Me.chkOutrosEmpregos.Size = New System.Drawing.Size(195, 21)
        Me.chkOutrosEmpregos.TabIndex = 8
        Me.chkOutrosEmpregos.Text = "I&nclusive Outros Empregos:"
        Me.chkOutrosEmpregos.UseVisualStyleBackColor = False
        '
        'mskDtRefPeriodo
        '
        Me.mskDtRefPeriodo.Caption = "Data Referência:"
        Me.mskDtRefPeriodo.ConsiderNullAsZero = False
        Me.mskDtRefPeriodo.DataType = SUControls.SUMaskDataType.[Date]
        Me.mskDtRefPeriodo.Enabled = False
        Me.mskDtRefPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRefPeriodo.KeyPreview = True
        Me.mskDtRefPeriodo.Location = New System.Drawing.Point(59, 43)
        Me.mskDtRefPeriodo.Mask = "DD/MM/YYYY"
        Me.mskDtRefPeriodo.Name = "mskDtRefPeriodo"
        Me.mskDtRefPeriodo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtRefPeriodo.Size = New System.Drawing.Size(175, 20)
        Me.mskDtRefPeriodo.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(474, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'Label_004
        '
        Me.Label_004.AutoSize = True
        Me.Label_004.BackColor = System.Drawing.SystemColors.Control
        Me.Label_004.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_004.Location = New System.Drawing.Point(68, 99)
        Me.Label_004.Name = "Label_004"
        Me.Label_004.Size = New System.Drawing.Size(58, 13)
        Me.Label_004.TabIndex = 11
        Me.Label_004.Text = "Masculino:"
        Me.Label_004.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label_008
        '
        Me.Label_008.AutoSize = True
        Me.Label_008.BackColor = System.Drawing.SystemColors.Control
        Me.Label_008.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label_008.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_008.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_008.Location = New System.Drawing.Point(74, 127)
        Me.Label_008.Name = "Label_008"
        Me.Label_008.Size = New System.Drawing.Size(52, 13)
        Me.Label_008.TabIndex = 16
        Me.Label_008.Text = "Feminino:"
        Me.Label_008.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsAgenteNocivo
        '
        Me.lbldsAgenteNocivo.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsAgenteNocivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsAgenteNocivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsAgenteNocivo.Location = New System.Drawing.Point(208, 63)
        Me.lbldsAgenteNocivo.Name = "lbldsAgenteNocivo"
        Me.lbldsAgenteNocivo.Size = New System.Drawing.Size(257, 29)
        Me.lbldsAgenteNocivo.TabIndex = 20
        '
        'frmExpectativaAposentadoria
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(474, 173)
        Me.Controls.Add(Me.Label_004)
        Me.Controls.Add(Me.Label_008)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskqtTempoDeMasc)
        Me.Controls.Add(Me.mskqtTempoAMasc)
        Me.Controls.Add(Me.mskIdadeMasc)
        Me.Controls.Add(Me.mskqtTempoAFem)
        Me.Controls.Add(Me.mskqtTempoDeFem)
        Me.Controls.Add(Me.mskIdadeFem)
        Me.Controls.Add(Me.mskcdAgenteNocivo)
        Me.Controls.Add(Me.chkOutrosEmpregos)
        Me.Controls.Add(Me.mskDtRefPeriodo)
        Me.Controls.Add(Me.lbldsAgenteNocivo)
        Me.HelpContextID = 148000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(386, 157)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmExpectativaAposentadoria"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Expectativa de Aposentadoria"
        CType(Me.mskqtTempoDeMasc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskqtTempoAMasc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskIdadeMasc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskqtTempoAFem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskqtTempoDeFem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskIdadeFem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAgenteNocivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRefPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents mskqtTempoDeMasc As SUControls.SUMask
    Public WithEvents mskqtTempoAMasc As SUControls.SUMask
    Public WithEvents mskIdadeMasc As SUControls.SUMask
    Public WithEvents mskqtTempoAFem As SUControls.SUMask
    Public WithEvents mskqtTempoDeFem As SUControls.SUMask
    Public WithEvents mskIdadeFem As SUControls.SUMask
    Public WithEvents mskcdAgenteNocivo As SUControls.SUMask
    Public WithEvents chkOutrosEmpregos As SUControls.SUCheckBox
    Public WithEvents mskDtRefPeriodo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label_004 As SUControls.SULabel
    Public WithEvents Label_008 As SUControls.SULabel
    Public WithEvents lbldsAgenteNocivo As SUControls.SULabel
End Class
