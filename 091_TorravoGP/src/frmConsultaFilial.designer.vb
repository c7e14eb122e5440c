Imports VBLibrary
Imports VBLibrary.DAO
Imports VBLibrary.VBCast
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6
Imports System.Drawing
Imports System.Windows.Forms
Imports SUControls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmConsultaFilial
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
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

    Public WithEvents trgGrade As SUGrid
    Public WithEvents sbbButtonBar As SUButtonBar
    Public WithEvents imgConteudoInvalido As SUImage
    Public WithEvents LabelPessoa_053 As SULabel
    Public LabelPessoa As VB6ControlArray(Of SULabel)

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()

        Me.LabelPessoa = New VB6ControlArray(Of SULabel)(New SULabel() {Me.LabelPessoa_053})
        MyBase.ObjectIsInitializing = False
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsultaFilial))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgGrade = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.imgConteudoInvalido = New SUControls.SUImage()
        Me.LabelPessoa_053 = New SUControls.SULabel()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgGrade.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.imgConteudoInvalido, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgGrade
        '
        Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrade.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgGrade.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgGrade.Layouts.Add(SUGridLayout1)
        Me.trgGrade.Location = New System.Drawing.Point(12, 45)
        Me.trgGrade.MarqueeStyle = SUControls.SUGridMarqueeStyle.None
        Me.trgGrade.Name = "trgGrade"
        Me.trgGrade.SelectedBackColor = System.Drawing.SystemColors.Highlight
        Me.trgGrade.SelectedForeColor = System.Drawing.SystemColors.HighlightText
        Me.trgGrade.Size = New System.Drawing.Size(494, 250)
        Me.trgGrade.TabIndex = 2
        Me.trgGrade.TabStop = False
        Me.trgGrade.UserLayout = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        '
        'SUGridColumn1
        '
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.CheckBox
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.Header = ""
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 5
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.None
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 15
        '
        'SUGridColumn2
        '
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn2.ColumnType = SUControls.SUGridColumnType.CheckBox
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn2.Editable = True
        SUGridColumn2.FetchAttributes = False
        SUGridColumn2.Field = ""
        SUGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.Header = ""
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SUGridColumn2.HelpButton = False
        SUGridColumn2.HelpContextID = 0
        SUGridColumn2.LeaveIfEmpty = False
        SUGridColumn2.LeaveIfZero = False
        SUGridColumn2.Length = 5
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Required = False
        SUGridColumn2.VListType = SUControls.SUGridVListType.None
        SUGridColumn2.Visible = True
        SUGridColumn2.Width = 15
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(509, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'SUButtonBarButton1
        '
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        '
        'SUButtonBarButton2
        '
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton2.Visible = True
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
        Me.LabelPessoa_053.TabIndex = 1
        '
        'frmConsultaFilial
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(509, 304)
        Me.HelpContextID = 948000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(473, 156)
        Me.MaxButton = False
        Me.Name = "frmConsultaFilial"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Consulta Filial"
        Me.Controls.Add(Me.trgGrade)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.imgConteudoInvalido)
        Me.Controls.Add(Me.LabelPessoa_053)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgGrade.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.imgConteudoInvalido, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
