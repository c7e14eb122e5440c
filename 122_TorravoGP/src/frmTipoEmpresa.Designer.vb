<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmTipoEmpresa
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTipoEmpresa))
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdProximoTipoEmpresa = New SUControls.SUFocusButton()
        Me.cmdTipoEmpresaAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroTipoEmpresa = New SUControls.SUFocusButton()
        Me.cmdUltimoTipoEmpresa = New SUControls.SUFocusButton()
        Me.mskcdTipoEmpresa = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsTipoEmpresa = New SUControls.SUMask()
        CType(Me.mskcdTipoEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtdsTipoEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdProximoTipoEmpresa
        '
        Me.cmdProximoTipoEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoTipoEmpresa.Location = New System.Drawing.Point(184, 59)
        Me.cmdProximoTipoEmpresa.Name = "cmdProximoTipoEmpresa"
        Me.cmdProximoTipoEmpresa.Picture = CType(resources.GetObject("cmdProximoTipoEmpresa.Picture"), System.Drawing.Image)
        Me.cmdProximoTipoEmpresa.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoTipoEmpresa.TabIndex = 2
        Me.cmdProximoTipoEmpresa.TabStop = False
        '
        'cmdTipoEmpresaAnterior
        '
        Me.cmdTipoEmpresaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTipoEmpresaAnterior.Location = New System.Drawing.Point(167, 59)
        Me.cmdTipoEmpresaAnterior.Name = "cmdTipoEmpresaAnterior"
        Me.cmdTipoEmpresaAnterior.Picture = CType(resources.GetObject("cmdTipoEmpresaAnterior.Picture"), System.Drawing.Image)
        Me.cmdTipoEmpresaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdTipoEmpresaAnterior.TabIndex = 3
        Me.cmdTipoEmpresaAnterior.TabStop = False
        '
        'cmdPrimeiroTipoEmpresa
        '
        Me.cmdPrimeiroTipoEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroTipoEmpresa.Location = New System.Drawing.Point(150, 59)
        Me.cmdPrimeiroTipoEmpresa.Name = "cmdPrimeiroTipoEmpresa"
        Me.cmdPrimeiroTipoEmpresa.Picture = CType(resources.GetObject("cmdPrimeiroTipoEmpresa.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroTipoEmpresa.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroTipoEmpresa.TabIndex = 4
        Me.cmdPrimeiroTipoEmpresa.TabStop = False
        '
        'cmdUltimoTipoEmpresa
        '
        Me.cmdUltimoTipoEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoTipoEmpresa.Location = New System.Drawing.Point(201, 59)
        Me.cmdUltimoTipoEmpresa.Name = "cmdUltimoTipoEmpresa"
        Me.cmdUltimoTipoEmpresa.Picture = CType(resources.GetObject("cmdUltimoTipoEmpresa.Picture"), System.Drawing.Image)
        Me.cmdUltimoTipoEmpresa.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoTipoEmpresa.TabIndex = 5
        Me.cmdUltimoTipoEmpresa.TabStop = False
        '
        'mskcdTipoEmpresa
        '
        Me.mskcdTipoEmpresa.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdTipoEmpresa.Caption = "Código:"
        Me.mskcdTipoEmpresa.ConsiderNullAsZero = False
        Me.mskcdTipoEmpresa.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdTipoEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTipoEmpresa.HelpButton = True
        Me.mskcdTipoEmpresa.Location = New System.Drawing.Point(52, 59)
        Me.mskcdTipoEmpresa.Mask = "##0"
        Me.mskcdTipoEmpresa.Name = "mskcdTipoEmpresa"
        Me.mskcdTipoEmpresa.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdTipoEmpresa.Size = New System.Drawing.Size(98, 19)
        Me.mskcdTipoEmpresa.TabIndex = 0
        Me.mskcdTipoEmpresa.Text = ""
        Me.CancelButton = Me.sbbButtonBar
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(489, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'SuButtonBarButton1
        '
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton1.Visible = True
        '
        'SuButtonBarButton2
        '
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton2.Visible = True
        '
        'SuButtonBarButton3
        '
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = True
        SuButtonBarButton3.Name = "sbbButtonBar_B03"
        SuButtonBarButton3.SeparatorAfter = False
        SuButtonBarButton3.Tag = ""
        SuButtonBarButton3.Text = "Imprime"
        SuButtonBarButton3.Visible = True
        '
        'SuButtonBarButton4
        '
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Enabled = True
        SuButtonBarButton4.Name = "sbbButtonBar_B04"
        SuButtonBarButton4.SeparatorAfter = False
        SuButtonBarButton4.Tag = ""
        SuButtonBarButton4.Text = "Limpa"
        SuButtonBarButton4.Visible = True
        '
        'txtdsTipoEmpresa
        '
        Me.txtdsTipoEmpresa.Caption = "Descrição:"
        Me.txtdsTipoEmpresa.ConsiderNullAsZero = False
        Me.txtdsTipoEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsTipoEmpresa.Location = New System.Drawing.Point(36, 91)
        Me.txtdsTipoEmpresa.MaxLength = 30
        Me.txtdsTipoEmpresa.Name = "txtdsTipoEmpresa"
        Me.txtdsTipoEmpresa.Size = New System.Drawing.Size(367, 19)
        Me.txtdsTipoEmpresa.TabIndex = 1
        Me.txtdsTipoEmpresa.Text = ""
        '
        'frmTipoEmpresa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(489, 131)
        Me.HelpContextID = 483000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(194, 240)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmTipoEmpresa"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Tipo de Empresa"
        Me.Controls.Add(Me.cmdProximoTipoEmpresa)
        Me.Controls.Add(Me.cmdTipoEmpresaAnterior)
        Me.Controls.Add(Me.cmdPrimeiroTipoEmpresa)
        Me.Controls.Add(Me.cmdUltimoTipoEmpresa)
        Me.Controls.Add(Me.mskcdTipoEmpresa)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtdsTipoEmpresa)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdTipoEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtdsTipoEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents cmdProximoTipoEmpresa As SUControls.SUFocusButton
    Public WithEvents cmdTipoEmpresaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroTipoEmpresa As SUControls.SUFocusButton
    Public WithEvents cmdUltimoTipoEmpresa As SUControls.SUFocusButton
    Public WithEvents mskcdTipoEmpresa As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsTipoEmpresa As SUControls.SUMask
End Class
