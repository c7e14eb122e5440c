<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCategoriaTrabalhador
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCategoriaTrabalhador))
        Dim sbbButtonBar_B01 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_B02 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_B03 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBar_B04 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmdUltimoCategoria = New SUControls.SUFocusButton()
        Me.cmdProximoCategoria = New SUControls.SUFocusButton()
        Me.cmdCategoriaAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroCategoria = New SUControls.SUFocusButton()
        Me.mskcdCategoria = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtdsCategoria = New SUControls.SUMask()
        CType(Me.mskcdCategoria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtdsCategoria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdUltimoCategoria
        '
        Me.cmdUltimoCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoCategoria.Location = New System.Drawing.Point(184, 47)
        Me.cmdUltimoCategoria.Name = "cmdUltimoCategoria"
        Me.cmdUltimoCategoria.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimoCategoria.TabIndex = 2
        Me.cmdUltimoCategoria.TabStop = False
        '
        'cmdProximoCategoria
        '
        Me.cmdProximoCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoCategoria.Location = New System.Drawing.Point(168, 47)
        Me.cmdProximoCategoria.Name = "cmdProximoCategoria"
        Me.cmdProximoCategoria.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoCategoria.TabIndex = 3
        Me.cmdProximoCategoria.TabStop = False
        '
        'cmdCategoriaAnterior
        '
        Me.cmdCategoriaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCategoriaAnterior.Location = New System.Drawing.Point(153, 47)
        Me.cmdCategoriaAnterior.Name = "cmdCategoriaAnterior"
        Me.cmdCategoriaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdCategoriaAnterior.TabIndex = 4
        Me.cmdCategoriaAnterior.TabStop = False
        '
        'cmdPrimeiroCategoria
        '
        Me.cmdPrimeiroCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroCategoria.Location = New System.Drawing.Point(137, 47)
        Me.cmdPrimeiroCategoria.Name = "cmdPrimeiroCategoria"
        Me.cmdPrimeiroCategoria.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroCategoria.TabIndex = 5
        Me.cmdPrimeiroCategoria.TabStop = False
        '
        'mskcdCategoria
        '
        Me.mskcdCategoria.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdCategoria.Caption = "Código:"
        Me.mskcdCategoria.ConsiderNullAsZero = False
        Me.mskcdCategoria.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCategoria.HelpButton = True
        Me.mskcdCategoria.Location = New System.Drawing.Point(32, 47)
        Me.mskcdCategoria.Mask = "###0"
        Me.mskcdCategoria.Name = "mskcdCategoria"
        Me.mskcdCategoria.Scrollbars = SUControls.SUMaskScrollbars.Autoboth
        Me.mskcdCategoria.Size = New System.Drawing.Size(104, 19)
        Me.mskcdCategoria.TabIndex = 0
        Me.mskcdCategoria.Text = ""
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
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(599, 39)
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
        sbbButtonBar_B03.CausesValidation = False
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
        'txtdsCategoria
        '
        Me.txtdsCategoria.Caption = "Descrição:"
        Me.txtdsCategoria.ConsiderNullAsZero = False
        Me.txtdsCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCategoria.Location = New System.Drawing.Point(16, 75)
        Me.txtdsCategoria.MaxLength = 80
        Me.txtdsCategoria.Name = "txtdsCategoria"
        Me.txtdsCategoria.Size = New System.Drawing.Size(559, 19)
        Me.txtdsCategoria.TabIndex = 1
        Me.txtdsCategoria.Text = ""
        '
        'frmCategoriaTrabalhador
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(599, 115)
        Me.HelpContextID = 112450
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(214, 502)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmCategoriaTrabalhador"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Categoria do Trabalhador"
        Me.Controls.Add(Me.cmdUltimoCategoria)
        Me.Controls.Add(Me.cmdProximoCategoria)
        Me.Controls.Add(Me.cmdCategoriaAnterior)
        Me.Controls.Add(Me.cmdPrimeiroCategoria)
        Me.Controls.Add(Me.mskcdCategoria)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtdsCategoria)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskcdCategoria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtdsCategoria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cmdUltimoCategoria As SUControls.SUFocusButton
    Public WithEvents cmdProximoCategoria As SUControls.SUFocusButton
    Public WithEvents cmdCategoriaAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroCategoria As SUControls.SUFocusButton
    Public WithEvents mskcdCategoria As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtdsCategoria As SUControls.SUMask

End Class
