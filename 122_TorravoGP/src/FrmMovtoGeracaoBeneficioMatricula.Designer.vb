Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMovtoGeracaoBeneficioMatricula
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMovtoGeracaoBeneficioMatricula))
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskcdFaixaTempo = New SUControls.SUMask
        Me.trgMovGeraBeneficio = New SUControls.SUGrid
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskcdFaixaTempo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovGeraBeneficio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgMovGeraBeneficio.SuspendLayout()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1098, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        '
        'SUButtonBarButton3
        '
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'mskcdFaixaTempo
        '
        Me.mskcdFaixaTempo.Alignment = SUControls.SUMaskAlignment.Automatic
        Me.mskcdFaixaTempo.Caption = "Faixa de Tempo:"
        Me.mskcdFaixaTempo.ConsiderNullAsZero = False
        Me.mskcdFaixaTempo.DataType = SUControls.SUMaskDataType.smdtNumeric
        Me.mskcdFaixaTempo.DescriptionLength = 80
        Me.mskcdFaixaTempo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFaixaTempo.HelpButton = True
        Me.mskcdFaixaTempo.Location = New System.Drawing.Point(10, 48)
        Me.mskcdFaixaTempo.Mask = "###0"
        Me.mskcdFaixaTempo.Name = "mskcdFaixaTempo"
        Me.mskcdFaixaTempo.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdFaixaTempo.Size = New System.Drawing.Size(1035, 19)
        Me.mskcdFaixaTempo.TabIndex = 0
        Me.mskcdFaixaTempo.Text = ""
        '
        'trgMovGeraBeneficio
        '
        Me.trgMovGeraBeneficio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovGeraBeneficio.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgMovGeraBeneficio.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgMovGeraBeneficio.Layouts.Add(SUGridLayout1)
        Me.trgMovGeraBeneficio.LineInsertType = SUControls.SUGridLineInsertType.Automatic
        Me.trgMovGeraBeneficio.Location = New System.Drawing.Point(10, 72)
        Me.trgMovGeraBeneficio.MarqueeStyle = SUControls.SUGridMarqueeStyle.None
        Me.trgMovGeraBeneficio.Name = "trgMovGeraBeneficio"
        Me.trgMovGeraBeneficio.RemoveEmptyRowOnExit = True
        Me.trgMovGeraBeneficio.Size = New System.Drawing.Size(1084, 412)
        Me.trgMovGeraBeneficio.TabIndex = 1
        SUGridLayout1.Columns.Add(SUGridColumn1)
        '
        'SUGridColumn1
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Automatic
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Automatic
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Character
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = "Matrícula"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Automatic
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "########"
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.None
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 15
        '
        'frmMovtoGeracaoBeneficioMatricula
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(1098, 489)
        Me.HelpContextID = 826000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(119, 140)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmMovtoGeracaoBeneficioMatricula"
        Me.StartUpPosition = VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Matrículas para Geração dos Benefícios "
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdFaixaTempo)
        Me.Controls.Add(Me.trgMovGeraBeneficio)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskcdFaixaTempo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovGeraBeneficio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgMovGeraBeneficio.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdFaixaTempo As SUControls.SUMask
    Public WithEvents trgMovGeraBeneficio As SUControls.SUGrid
End Class
