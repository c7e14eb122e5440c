<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVinculoRais
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing() = True
        InitializeComponent()
        ObjectIsInitializing() = False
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
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVinculoRais))
        Dim sbbButtonBar_B01 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_B02 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_B03 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_B04 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.cmdProximoVincRais = New SUControls.SUFocusButton
        Me.cmdVincRaisAnterior = New SUControls.SUFocusButton
        Me.cmdPrimeiroVincRais = New SUControls.SUFocusButton
        Me.cmdUltimoVincRais = New SUControls.SUFocusButton
        Me.mskcdVinculoRais = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.txtdsVinculoRais = New SUControls.SUMask
        CType(Me.mskcdVinculoRais, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtdsVinculoRais, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdProximoVincRais
        '
        Me.cmdProximoVincRais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoVincRais.HelpContextID = 36000
        Me.cmdProximoVincRais.Location = New System.Drawing.Point(169, 59)
        Me.cmdProximoVincRais.Name = "cmdProximoVincRais"
        Me.cmdProximoVincRais.Picture = CType(resources.GetObject("cmdProximoVincRais.Picture"), System.Drawing.Image)
        Me.cmdProximoVincRais.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoVincRais.TabIndex = 2
        Me.cmdProximoVincRais.TabStop = False
        '
        'cmdVincRaisAnterior
        '
        Me.cmdVincRaisAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdVincRaisAnterior.HelpContextID = 36000
        Me.cmdVincRaisAnterior.Location = New System.Drawing.Point(153, 59)
        Me.cmdVincRaisAnterior.Name = "cmdVincRaisAnterior"
        Me.cmdVincRaisAnterior.Picture = CType(resources.GetObject("cmdVincRaisAnterior.Picture"), System.Drawing.Image)
        Me.cmdVincRaisAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdVincRaisAnterior.TabIndex = 3
        Me.cmdVincRaisAnterior.TabStop = False
        '
        'cmdPrimeiroVincRais
        '
        Me.cmdPrimeiroVincRais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroVincRais.HelpContextID = 36000
        Me.cmdPrimeiroVincRais.Location = New System.Drawing.Point(137, 59)
        Me.cmdPrimeiroVincRais.Name = "cmdPrimeiroVincRais"
        Me.cmdPrimeiroVincRais.Picture = CType(resources.GetObject("cmdPrimeiroVincRais.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroVincRais.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroVincRais.TabIndex = 4
        Me.cmdPrimeiroVincRais.TabStop = False
        '
        'cmdUltimoVincRais
        '
        Me.cmdUltimoVincRais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoVincRais.HelpContextID = 36000
        Me.cmdUltimoVincRais.Location = New System.Drawing.Point(186, 59)
        Me.cmdUltimoVincRais.Name = "cmdUltimoVincRais"
        Me.cmdUltimoVincRais.Picture = CType(resources.GetObject("cmdUltimoVincRais.Picture"), System.Drawing.Image)
        Me.cmdUltimoVincRais.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoVincRais.TabIndex = 5
        Me.cmdUltimoVincRais.TabStop = False
        '
        'mskcdVinculoRais
        '
        Me.mskcdVinculoRais.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdVinculoRais.Caption = "Código:"
        Me.mskcdVinculoRais.ConsiderNullAsZero = False
        Me.mskcdVinculoRais.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdVinculoRais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVinculoRais.HelpButton = True
        Me.mskcdVinculoRais.HelpContextID = 36000
        Me.mskcdVinculoRais.Location = New System.Drawing.Point(52, 59)
        Me.mskcdVinculoRais.Mask = "##"
        Me.mskcdVinculoRais.MaxLength = 2
        Me.mskcdVinculoRais.Name = "mskcdVinculoRais"
        Me.mskcdVinculoRais.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdVinculoRais.Size = New System.Drawing.Size(86, 19)
        Me.mskcdVinculoRais.TabIndex = 0
        Me.mskcdVinculoRais.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B01)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B02)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B03)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B04)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.HelpContextID = 36000
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(489, 39)
        Me.sbbButtonBar.TabIndex = 6
        sbbButtonBar_B01.AccessKey = "G"
        sbbButtonBar_B01.CausesValidation = True
        sbbButtonBar_B01.Default = True
        sbbButtonBar_B01.Enabled = False
        sbbButtonBar_B01.Name = "sbbButtonBar_B01"
        sbbButtonBar_B01.SeparatorAfter = False
        sbbButtonBar_B01.Tag = ""
        sbbButtonBar_B01.Text = "Grava"
        sbbButtonBar_B01.Visible = True
        sbbButtonBar_B02.AccessKey = "E"
        sbbButtonBar_B02.CausesValidation = False
        sbbButtonBar_B02.Default = True
        sbbButtonBar_B02.Enabled = False
        sbbButtonBar_B02.Name = "sbbButtonBar_B02"
        sbbButtonBar_B02.SeparatorAfter = False
        sbbButtonBar_B02.Tag = ""
        sbbButtonBar_B02.Text = "Exclui"
        sbbButtonBar_B02.Visible = True
        sbbButtonBar_B03.AccessKey = "I"
        sbbButtonBar_B03.CausesValidation = True
        sbbButtonBar_B03.Default = True
        sbbButtonBar_B03.Enabled = True
        sbbButtonBar_B03.Name = "sbbButtonBar_B03"
        sbbButtonBar_B03.SeparatorAfter = False
        sbbButtonBar_B03.Tag = ""
        sbbButtonBar_B03.Text = "Imprime"
        sbbButtonBar_B03.Visible = True
        sbbButtonBar_B04.AccessKey = "L"
        sbbButtonBar_B04.CausesValidation = False
        sbbButtonBar_B04.Default = True
        sbbButtonBar_B04.Enabled = True
        sbbButtonBar_B04.Name = "sbbButtonBar_B04"
        sbbButtonBar_B04.SeparatorAfter = False
        sbbButtonBar_B04.Tag = ""
        sbbButtonBar_B04.Text = "Limpa"
        sbbButtonBar_B04.Visible = True
        '
        'txtdsVinculoRais
        '
        Me.txtdsVinculoRais.Caption = "Descrição:"
        Me.txtdsVinculoRais.ConsiderNullAsZero = False
        Me.txtdsVinculoRais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsVinculoRais.HelpContextID = 36000
        Me.txtdsVinculoRais.Location = New System.Drawing.Point(36, 91)
        Me.txtdsVinculoRais.MaxLength = 50
        Me.txtdsVinculoRais.Name = "txtdsVinculoRais"
        Me.txtdsVinculoRais.Size = New System.Drawing.Size(439, 19)
        Me.txtdsVinculoRais.TabIndex = 1
        Me.txtdsVinculoRais.Text = ""
        '
        'frmVinculoRais
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(489, 122)
        Me.HelpContextID = 36000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(315, 191)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmVinculoRais"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Vínculo da RAIS"
        Me.Controls.Add(Me.cmdProximoVincRais)
        Me.Controls.Add(Me.cmdVincRaisAnterior)
        Me.Controls.Add(Me.cmdPrimeiroVincRais)
        Me.Controls.Add(Me.cmdUltimoVincRais)
        Me.Controls.Add(Me.mskcdVinculoRais)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtdsVinculoRais)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdVinculoRais, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtdsVinculoRais, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdProximoVincRais As SUControls.SUFocusButton
    Public WithEvents cmdVincRaisAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroVincRais As SUControls.SUFocusButton
    Public WithEvents cmdUltimoVincRais As SUControls.SUFocusButton
    Public WithEvents mskcdVinculoRais As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsVinculoRais As SUControls.SUMask

End Class
