<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExclusaoFichaFinanceira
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExclusaoFichaFinanceira))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.pnlPercentual = New SUControls.SUSSPanel()
        Me.mskCdTipoCalculo = New SUControls.SUMask()
        Me.mskAno = New SUControls.SUMask()
        Me.mskMes = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskCdTipoCalculo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlPercentual
        '
        Me.pnlPercentual.BackColor = System.Drawing.SystemColors.Control
        Me.pnlPercentual.BevelOuter = VBLibrary.Threed.Constants_Bevel.ssNoneBevel
        Me.pnlPercentual.FloodType = VBLibrary.Threed.Constants_FloodType.ssLeftToRight
        Me.pnlPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlPercentual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlPercentual.Location = New System.Drawing.Point(8, 129)
        Me.pnlPercentual.Name = "pnlPercentual"
        Me.pnlPercentual.Size = New System.Drawing.Size(423, 19)
        Me.pnlPercentual.TabIndex = 3
        Me.pnlPercentual.Visible = False
        '
        'mskCdTipoCalculo
        '
        Me.mskCdTipoCalculo.Alignment = SUControls.SUMaskAlignment.maLeftJustify
        Me.mskCdTipoCalculo.Caption = "Tipo de Cálculo:"
        Me.mskCdTipoCalculo.ConsiderNullAsZero = False
        Me.mskCdTipoCalculo.DataType = SUControls.SUMaskDataType.maCode
        Me.mskCdTipoCalculo.DescriptionLength = 17
        Me.mskCdTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTipoCalculo.HelpButton = True
        Me.mskCdTipoCalculo.Location = New System.Drawing.Point(5, 99)
        Me.mskCdTipoCalculo.Mask = "#0"
        Me.mskCdTipoCalculo.Name = "mskCdTipoCalculo"
        Me.mskCdTipoCalculo.Scrollbars = SUControls.SUMaskScrollbars.muNone
        Me.mskCdTipoCalculo.Size = New System.Drawing.Size(328, 19)
        Me.mskCdTipoCalculo.TabIndex = 2
        Me.mskCdTipoCalculo.Text = ""
        '
        'mskAno
        '
        Me.mskAno.Alignment = SUControls.SUMaskAlignment.maLeftJustify
        Me.mskAno.Caption = "Ano:"
        Me.mskAno.ConsiderNullAsZero = False
        Me.mskAno.DataType = SUControls.SUMaskDataType.maDate
        Me.mskAno.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAno.Location = New System.Drawing.Point(60, 51)
        Me.mskAno.Mask = "YYYY"
        Me.mskAno.Name = "mskAno"
        Me.mskAno.Scrollbars = SUControls.SUMaskScrollbars.muNone
        Me.mskAno.Size = New System.Drawing.Size(74, 19)
        Me.mskAno.TabIndex = 0
        Me.mskAno.Text = ""
        '
        'mskMes
        '
        Me.mskMes.Alignment = SUControls.SUMaskAlignment.maLeftJustify
        Me.mskMes.Caption = "Mês:"
        Me.mskMes.DataType = SUControls.SUMaskDataType.maCode
        Me.mskMes.DescriptionLength = 17
        Me.mskMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMes.Location = New System.Drawing.Point(61, 75)
        Me.mskMes.Mask = "#0"
        Me.mskMes.Name = "mskMes"
        Me.mskMes.Scrollbars = SUControls.SUMaskScrollbars.muNone
        Me.mskMes.Size = New System.Drawing.Size(252, 19)
        Me.mskMes.TabIndex = 1
        Me.mskMes.Text = ""
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(444, 39)
        Me.sbbButtonBar.TabIndex = 4
        SUButtonBarButton1.AccessKey = "E"
        SUButtonBarButton1.CausesValidation = False
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Exclui"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "S"
        SUButtonBarButton2.CausesValidation = True
        SUButtonBarButton2.[Default] = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Seleciona"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.[Default] = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'frmExclusaoFichaFinanceira
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(444, 156)
        Me.HelpContextID = 11460
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(305, 295)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmExclusaoFichaFinanceira"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Tag = "menuFichasE"
        Me.Text = "Exclusão da Ficha Financeira"
        Me.Controls.Add(Me.pnlPercentual)
        Me.Controls.Add(Me.mskCdTipoCalculo)
        Me.Controls.Add(Me.mskAno)
        Me.Controls.Add(Me.mskMes)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.mskCdTipoCalculo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents pnlPercentual As SUControls.SUSSPanel
    Public WithEvents mskCdTipoCalculo As SUControls.SUMask
    Public WithEvents mskAno As SUControls.SUMask
    Public WithEvents mskMes As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
