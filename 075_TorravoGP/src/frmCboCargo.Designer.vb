<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCboCargo
    Inherits frmBase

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

    Private components As System.ComponentModel.IContainer

    Public WithEvents mskCdGrupoCboCargo As SUControls.SUMask
    Public WithEvents cmdUltimoCbo As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroCbo As SUControls.SUFocusButton
    Public WithEvents cmdCboAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoCbo As SUControls.SUFocusButton
    Public WithEvents mskcdCboCargo As SUControls.SUMask
    Public WithEvents txtdsCboCargo As SUControls.SUMask
    Public WithEvents cmdProximoGrupoCbo As SUControls.SUFocusButton
    Public WithEvents cmdGrupoCboAnterior As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroGrupoCbo As SUControls.SUFocusButton
    Public WithEvents cmdUltimoGrupoCbo As SUControls.SUFocusButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents txtDsGrupoCboCargo As SUControls.SUMask

    'Observação: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCboCargo))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskCdGrupoCboCargo = New SUControls.SUMask()
        Me.cmdUltimoCbo = New SUControls.SUFocusButton()
        Me.cmdPrimeiroCbo = New SUControls.SUFocusButton()
        Me.cmdCboAnterior = New SUControls.SUFocusButton()
        Me.cmdProximoCbo = New SUControls.SUFocusButton()
        Me.mskcdCboCargo = New SUControls.SUMask()
        Me.txtdsCboCargo = New SUControls.SUMask()
        Me.cmdProximoGrupoCbo = New SUControls.SUFocusButton()
        Me.cmdGrupoCboAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiroGrupoCbo = New SUControls.SUFocusButton()
        Me.cmdUltimoGrupoCbo = New SUControls.SUFocusButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.txtDsGrupoCboCargo = New SUControls.SUMask()
        CType(Me.mskCdGrupoCboCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCboCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsCboCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.txtDsGrupoCboCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskCdGrupoCboCargo
        '
        Me.mskCdGrupoCboCargo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdGrupoCboCargo.Caption = "Grupo do CBO:"
        Me.mskCdGrupoCboCargo.ConsiderNullAsZero = False
        Me.mskCdGrupoCboCargo.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdGrupoCboCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdGrupoCboCargo.HelpButton = True
        Me.mskCdGrupoCboCargo.Location = New System.Drawing.Point(24, 43)
        Me.mskCdGrupoCboCargo.Mask = "###0"
        Me.mskCdGrupoCboCargo.Name = "mskCdGrupoCboCargo"
        Me.mskCdGrupoCboCargo.Scrollbars = SUControls.SUMaskScrollbars.Right
        Me.mskCdGrupoCboCargo.Size = New System.Drawing.Size(141, 19)
        Me.mskCdGrupoCboCargo.TabIndex = 0
        Me.mskCdGrupoCboCargo.Text = ""

        '
        'cmdUltimoCbo
        '
        Me.cmdUltimoCbo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoCbo.Location = New System.Drawing.Point(204, 118)
        Me.cmdUltimoCbo.Name = "cmdUltimoCbo"
        Me.cmdUltimoCbo.Picture = CType(resources.GetObject("cmdUltimoCbo.Picture"), System.Drawing.Image)
        Me.cmdUltimoCbo.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoCbo.TabIndex = 4
        Me.cmdUltimoCbo.TabStop = False

        '
        'cmdPrimeiroCbo
        '
        Me.cmdPrimeiroCbo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroCbo.Location = New System.Drawing.Point(153, 118)
        Me.cmdPrimeiroCbo.Name = "cmdPrimeiroCbo"
        Me.cmdPrimeiroCbo.Picture = CType(resources.GetObject("cmdPrimeiroCbo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroCbo.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroCbo.TabIndex = 5
        Me.cmdPrimeiroCbo.TabStop = False

        '
        'cmdCboAnterior
        '
        Me.cmdCboAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCboAnterior.Location = New System.Drawing.Point(170, 118)
        Me.cmdCboAnterior.Name = "cmdCboAnterior"
        Me.cmdCboAnterior.Picture = CType(resources.GetObject("cmdCboAnterior.Picture"), System.Drawing.Image)
        Me.cmdCboAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdCboAnterior.TabIndex = 6
        Me.cmdCboAnterior.TabStop = False

        '
        'cmdProximoCbo
        '
        Me.cmdProximoCbo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoCbo.Location = New System.Drawing.Point(187, 118)
        Me.cmdProximoCbo.Name = "cmdProximoCbo"
        Me.cmdProximoCbo.Picture = CType(resources.GetObject("cmdProximoCbo.Picture"), System.Drawing.Image)
        Me.cmdProximoCbo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoCbo.TabIndex = 7
        Me.cmdProximoCbo.TabStop = False

        '
        'mskcdCboCargo
        '
        Me.mskcdCboCargo.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdCboCargo.Caption = "Código do CBO:"
        Me.mskcdCboCargo.ConsiderNullAsZero = False
        Me.mskcdCboCargo.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdCboCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCboCargo.HelpButton = True
        Me.mskcdCboCargo.Location = New System.Drawing.Point(20, 118)
        Me.mskcdCboCargo.Mask = "#0"
        Me.mskcdCboCargo.Name = "mskcdCboCargo"
        Me.mskcdCboCargo.Scrollbars = SUControls.SUMaskScrollbars.Right
        Me.mskcdCboCargo.Size = New System.Drawing.Size(131, 19)
        Me.mskcdCboCargo.TabIndex = 2
        Me.mskcdCboCargo.Text = ""

        '
        'txtdsCboCargo
        '
        Me.txtdsCboCargo.Caption = "Descrição do CBO:"
        Me.txtdsCboCargo.ConsiderNullAsZero = False
        Me.txtdsCboCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsCboCargo.Location = New System.Drawing.Point(4, 141)
        Me.txtdsCboCargo.MaxLength = 150
        Me.txtdsCboCargo.MultiLine = True
        Me.txtdsCboCargo.Name = "txtdsCboCargo"
        Me.txtdsCboCargo.Size = New System.Drawing.Size(618, 52)
        Me.txtdsCboCargo.TabIndex = 3
        Me.txtdsCboCargo.Text = ""

        '
        'cmdProximoGrupoCbo
        '
        Me.cmdProximoGrupoCbo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximoGrupoCbo.Location = New System.Drawing.Point(202, 43)
        Me.cmdProximoGrupoCbo.Name = "cmdProximoGrupoCbo"
        Me.cmdProximoGrupoCbo.Picture = CType(resources.GetObject("cmdProximoGrupoCbo.Picture"), System.Drawing.Image)
        Me.cmdProximoGrupoCbo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximoGrupoCbo.TabIndex = 8
        Me.cmdProximoGrupoCbo.TabStop = False

        '
        'cmdGrupoCboAnterior
        '
        Me.cmdGrupoCboAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGrupoCboAnterior.Location = New System.Drawing.Point(185, 43)
        Me.cmdGrupoCboAnterior.Name = "cmdGrupoCboAnterior"
        Me.cmdGrupoCboAnterior.Picture = CType(resources.GetObject("cmdGrupoCboAnterior.Picture"), System.Drawing.Image)
        Me.cmdGrupoCboAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdGrupoCboAnterior.TabIndex = 12
        Me.cmdGrupoCboAnterior.TabStop = False

        '
        'cmdPrimeiroGrupoCbo
        '
        Me.cmdPrimeiroGrupoCbo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiroGrupoCbo.Location = New System.Drawing.Point(168, 43)
        Me.cmdPrimeiroGrupoCbo.Name = "cmdPrimeiroGrupoCbo"
        Me.cmdPrimeiroGrupoCbo.Picture = CType(resources.GetObject("cmdPrimeiroGrupoCbo.Picture"), System.Drawing.Image)
        Me.cmdPrimeiroGrupoCbo.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiroGrupoCbo.TabIndex = 11
        Me.cmdPrimeiroGrupoCbo.TabStop = False

        '
        'cmdUltimoGrupoCbo
        '
        Me.cmdUltimoGrupoCbo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimoGrupoCbo.Location = New System.Drawing.Point(219, 43)
        Me.cmdUltimoGrupoCbo.Name = "cmdUltimoGrupoCbo"
        Me.cmdUltimoGrupoCbo.Picture = CType(resources.GetObject("cmdUltimoGrupoCbo.Picture"), System.Drawing.Image)
        Me.cmdUltimoGrupoCbo.Size = New System.Drawing.Size(16, 19)
        Me.cmdUltimoGrupoCbo.TabIndex = 9
        Me.cmdUltimoGrupoCbo.TabStop = False

        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.Top
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(627, 39)
        Me.sbbButtonBar.TabIndex = 10
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton3.Visible = True
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.[Default] = True
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B04"
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Limpa"
        SUButtonBarButton4.Visible = True

        '
        'txtDsGrupoCboCargo
        '
        Me.txtDsGrupoCboCargo.Caption = "Descrição:"
        Me.txtDsGrupoCboCargo.ConsiderNullAsZero = False
        Me.txtDsGrupoCboCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsGrupoCboCargo.Location = New System.Drawing.Point(44, 66)
        Me.txtDsGrupoCboCargo.MaxLength = 150
        Me.txtDsGrupoCboCargo.MultiLine = True
        Me.txtDsGrupoCboCargo.Name = "txtDsGrupoCboCargo"
        Me.txtDsGrupoCboCargo.Size = New System.Drawing.Size(578, 49)
        Me.txtDsGrupoCboCargo.TabIndex = 1
        Me.txtDsGrupoCboCargo.Text = ""

        '
        'frmCboCargo
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.ClientSize = New System.Drawing.Size(627, 196)
        Me.HelpContextID = 27000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(218, 305)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmCboCargo"
        Me.StartUpPosition = Global.VBLibrary.VBRUN.StartUpPositionConstants.Manual
        Me.Text = "Código do CBO"
        Me.Controls.Add(Me.mskCdGrupoCboCargo)
        Me.Controls.Add(Me.cmdUltimoCbo)
        Me.Controls.Add(Me.cmdPrimeiroCbo)
        Me.Controls.Add(Me.cmdCboAnterior)
        Me.Controls.Add(Me.cmdProximoCbo)
        Me.Controls.Add(Me.mskcdCboCargo)
        Me.Controls.Add(Me.txtdsCboCargo)
        Me.Controls.Add(Me.cmdProximoGrupoCbo)
        Me.Controls.Add(Me.cmdGrupoCboAnterior)
        Me.Controls.Add(Me.cmdPrimeiroGrupoCbo)
        Me.Controls.Add(Me.cmdUltimoGrupoCbo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtDsGrupoCboCargo)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskCdGrupoCboCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCboCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsCboCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.txtDsGrupoCboCargo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
