<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmeSocialEventoPeriodico
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.LabelPessoa = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Me.LabelPessoa_053})
        MyBase.ObjectIsInitializing = False
    End Sub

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmeSocialEventoPeriodico))
        Dim sbbButtonBar_B01 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_B02 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim l1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim c1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim c0 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.trgGrade = New SUControls.SUGrid
        Me.mskdtCompetencia = New SUControls.SUMask
        Me.imgConteudoInvalido = New SUControls.SUImage
        Me.LabelPessoa_053 = New SUControls.SULabel
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgGrade.SuspendLayout()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgConteudoInvalido, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B01)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_B02)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(851, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'sbbButtonBar_B01
        '
        sbbButtonBar_B01.AccessKey = "G"
        sbbButtonBar_B01.CausesValidation = False
        sbbButtonBar_B01.[Default] = False
        sbbButtonBar_B01.Enabled = True
        sbbButtonBar_B01.Name = "sbbButtonBar_B01"
        sbbButtonBar_B01.Picture = CType(resources.GetObject("sbbButtonBar_B01.Picture"), System.Drawing.Image)
        sbbButtonBar_B01.SeparatorAfter = False
        sbbButtonBar_B01.Tag = ""
        sbbButtonBar_B01.Text = "Envia"
        sbbButtonBar_B01.Visible = True
        '
        'sbbButtonBar_B02
        '
        sbbButtonBar_B02.AccessKey = "L"
        sbbButtonBar_B02.CausesValidation = False
        sbbButtonBar_B02.[Default] = True
        sbbButtonBar_B02.Enabled = True
        sbbButtonBar_B02.Name = "sbbButtonBar_B02"
        sbbButtonBar_B02.SeparatorAfter = False
        sbbButtonBar_B02.Tag = ""
        sbbButtonBar_B02.Text = "Limpa"
        sbbButtonBar_B02.Visible = True
        '
        'trgGrade
        '
        Me.trgGrade.CausesValidation = False
        Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrade.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgGrade.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgGrade.Layouts.Add(l1)
        Me.trgGrade.Location = New System.Drawing.Point(8, 85)
        Me.trgGrade.MarqueeStyle = SUControls.SUGridMarqueeStyle.HeaderOnly
        Me.trgGrade.Name = "trgGrade"
        Me.trgGrade.SelectedBackColor = System.Drawing.SystemColors.Highlight
        Me.trgGrade.SelectedForeColor = System.Drawing.SystemColors.HighlightText
        Me.trgGrade.Size = New System.Drawing.Size(830, 124)
        Me.trgGrade.TabIndex = 3
        Me.trgGrade.TabStop = False
        Me.trgGrade.UserLayout = False
        '
        'l1
        '
        l1.Columns.Add(c1)
        l1.Columns.Add(c0)
        '
        'c1
        '
        c1.Alignment = SUControls.SUGridAlignment.Center
        c1.ColumnType = SUControls.SUGridColumnType.TextBox
        c1.DataType = SUControls.SUGridColumnDataType.String
        c1.Editable = True
        c1.FetchAttributes = False
        c1.Field = ""
        c1.FontStyle = SUControls.SUGridFontStyle.Regular
        c1.Header = ""
        c1.HeaderAlign = SUControls.SUGridAlignment.Center
        c1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        c1.HelpButton = False
        c1.HelpContextID = 0
        c1.LeaveIfEmpty = False
        c1.LeaveIfZero = False
        c1.Length = 5
        c1.Mask = "&&&&&"
        c1.Required = False
        c1.VListType = SUControls.SUGridVListType.None
        c1.Visible = True
        c1.Width = 15
        '
        'c0
        '
        c0.Alignment = SUControls.SUGridAlignment.Center
        c0.ColumnType = SUControls.SUGridColumnType.TextBox
        c0.DataType = SUControls.SUGridColumnDataType.String
        c0.Editable = True
        c0.FetchAttributes = False
        c0.Field = ""
        c0.FontStyle = SUControls.SUGridFontStyle.Regular
        c0.Header = ""
        c0.HeaderAlign = SUControls.SUGridAlignment.Center
        c0.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        c0.HelpButton = False
        c0.HelpContextID = 0
        c0.LeaveIfEmpty = False
        c0.LeaveIfZero = False
        c0.Length = 5
        c0.Mask = "&&&&&"
        c0.Required = False
        c0.VListType = SUControls.SUGridVListType.None
        c0.Visible = True
        c0.Width = 15
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Data de Competência:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.HelpButton = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(10, 54)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.HorizontalBetweenButtons
        Me.mskdtCompetencia.Size = New System.Drawing.Size(195, 19)
        Me.mskdtCompetencia.TabIndex = 0
        Me.mskdtCompetencia.Text = ""
        Me.mskdtCompetencia.Version = SUControls.SUMaskButton.All_Buttons
        '
        'imgConteudoInvalido
        '
        Me.imgConteudoInvalido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.imgConteudoInvalido.Location = New System.Drawing.Point(534, 550)
        Me.imgConteudoInvalido.Name = "imgConteudoInvalido"
        Me.imgConteudoInvalido.Picture = CType(resources.GetObject("imgConteudoInvalido.Picture"), System.Drawing.Image)
        Me.imgConteudoInvalido.Size = New System.Drawing.Size(16, 16)
        Me.imgConteudoInvalido.Stretch = False
        '
        'LabelPessoa_053
        '
        Me.LabelPessoa_053.Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
        Me.LabelPessoa_053.AutoSize = True
        Me.LabelPessoa_053.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa_053.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.LabelPessoa_053.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa_053.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa_053.Location = New System.Drawing.Point(172, 51)
        Me.LabelPessoa_053.Name = "LabelPessoa_053"
        Me.LabelPessoa_053.Size = New System.Drawing.Size(3, 13)
        Me.LabelPessoa_053.TabIndex = 2
        '
        'frmeSocialEventoPeriodico
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(851, 221)
        Me.HelpContextID = 877000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(262, 375)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmeSocialEventoPeriodico"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Tag = "menuTempoServico2T"
        Me.Text = "Evento Periódico – Remuneração do Trabalhador"
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgGrade)
        Me.Controls.Add(Me.mskdtCompetencia)
        Me.Controls.Add(Me.imgConteudoInvalido)
        Me.Controls.Add(Me.LabelPessoa_053)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgGrade.ResumeLayout(False)
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgConteudoInvalido, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public LabelPessoa As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgGrade As SUControls.SUGrid
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents imgConteudoInvalido As SUControls.SUImage
    Public WithEvents LabelPessoa_053 As SUControls.SULabel
End Class
