<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCPRGeraArquivosSIAPPar
    Inherits Torravo.GP.frmBase

    'Código do designer do Windows Forms
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub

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

    'Necessário para o Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.trgGrade = New SUControls.SUGrid()
        Me.mskDtCompetencia = New SUControls.SUMask()
        Me.mskTipoDeFolha = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskTipoDeFolha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        Button1.AccessKey = "G"
        Button1.[Default] = True
        Button1.Enabled = False
        Button1.Text = "Grava"
        Button2.AccessKey = "L"
        Button2.CausesValidation = False
        Button2.[Default] = True
        Button2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(Button1)
        Me.sbbButtonBar.Buttons.Add(Button2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(417, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'trgGrade
        '
        Me.trgGrade.Align = VBLibrary.VBRUN.AlignConstants.vbAlignBottom
        Me.trgGrade.AutoRedraw = True
        Me.trgGrade.BackColor = System.Drawing.Color.White
        Me.trgGrade.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.trgGrade.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrade.Header = "Concurso"
        Me.trgGrade.KeyPreview = True
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.TypeString
        SUGridColumn1.Editable = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suSbNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 0
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgGrade.Layouts.Add(SUGridLayout1)
        Me.trgGrade.LineInsertType = SUControls.SUGridLineInsertType.suLineInsertAfter
        Me.trgGrade.Location = New System.Drawing.Point(0, 99)
        Me.trgGrade.MarqueeStyle = SUControls.SUGridMarqueeStyle.suSpreadsheet
        Me.trgGrade.Name = "trgGrade"
        Me.trgGrade.Size = New System.Drawing.Size(417, 265)
        Me.trgGrade.TabIndex = 0
        Me.trgGrade.Tag = "0"
        '
        'mskDtCompetencia
        '
        Me.mskDtCompetencia.Caption = "Data de Competência:"
        Me.mskDtCompetencia.ConsiderNullAsZero = False
        Me.mskDtCompetencia.DataType = SUControls.SUMaskDataType.suDate
        Me.mskDtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCompetencia.HelpButton = True
        Me.mskDtCompetencia.KeyPreview = True
        Me.mskDtCompetencia.Location = New System.Drawing.Point(11, 66)
        Me.mskDtCompetencia.Mask = "MM/YYYY"
        Me.mskDtCompetencia.Name = "mskDtCompetencia"
        Me.mskDtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtCompetencia.Size = New System.Drawing.Size(200, 20)
        Me.mskDtCompetencia.TabIndex = 3
        Me.mskDtCompetencia.Version = SUControls.SUMaskButton.suCalendar
        '
        'mskTipoDeFolha
        '
        Me.mskTipoDeFolha.Alignment = SUControls.SUMaskAlignment.suAlignLeft
        Me.mskTipoDeFolha.Caption = "Tipo de Folha:"
        Me.mskTipoDeFolha.ConsiderNullAsZero = False
        Me.mskTipoDeFolha.DataType = SUControls.SUMaskDataType.suString
        Me.mskTipoDeFolha.DescriptionLength = 30
        Me.mskTipoDeFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskTipoDeFolha.HelpButton = True
        Me.mskTipoDeFolha.KeyPreview = True
        Me.mskTipoDeFolha.Location = New System.Drawing.Point(50, 40)
        Me.mskTipoDeFolha.Mask = "0"
        Me.mskTipoDeFolha.Name = "mskTipoDeFolha"
        Me.mskTipoDeFolha.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskTipoDeFolha.Size = New System.Drawing.Size(451, 20)
        Me.mskTipoDeFolha.TabIndex = 2
        '
        'frmTCPRGeraArquivosSIAPPar
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(417, 364)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgGrade)
        Me.Controls.Add(Me.mskDtCompetencia)
        Me.Controls.Add(Me.mskTipoDeFolha)
        Me.HelpContextID = 912000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(655, 255)
        Me.MaxButton = False
        Me.Name = "frmTCPRGeraArquivosSIAPPar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "SIAP - "
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskTipoDeFolha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgGrade As SUControls.SUGrid
    Public WithEvents mskDtCompetencia As SUControls.SUMask
    Public WithEvents mskTipoDeFolha As SUControls.SUMask
End Class
