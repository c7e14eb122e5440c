<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAvaliacaoFuncao
#Region "Inicialização específica para este formulário"

    ''' <summary>
    ''' Método personalizado para inicialização de componentes no momento da criação
    ''' do formulário (antes do Form_Load)
    ''' </summary>
    ''' <remarks>Chamado pelo método New logo após a chamada a InitializeComponent()</remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True

        InitializeComponent()

        Me.ObjectIsInitializing = False
    End Sub

#End Region

#Region "Métodos padrão para init/destroy do form gerado pelo Visual Studio"
    'Método Dispose chamado pela lista de componentes para destruição do form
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
    'Required by the Visual Studio Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim Column1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim Column3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.mskcdCargo = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.trgFator = New SUControls.SUGrid
        Me.mskcdAvaliacao = New SUControls.SUMask
        Me.Label1 = New SUControls.SULabel
        CType(Me.mskcdCargo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgFator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAvaliacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdCargo
        '
        Me.mskcdCargo.Alignment = SUControls.SUMaskAlignment.alLeft
        Me.mskcdCargo.Caption = "Cargo:"
        Me.mskcdCargo.ConsiderNullAsZero = False
        Me.mskcdCargo.DataType = SUControls.SUMaskDataType.msCode
        Me.mskcdCargo.DescriptionLength = 30
        Me.mskcdCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCargo.HelpButton = True
        Me.mskcdCargo.KeyPreview = True
        Me.mskcdCargo.Location = New System.Drawing.Point(32, 64)
        Me.mskcdCargo.Mask = "####"
        Me.mskcdCargo.Name = "mskcdCargo"
        Me.mskcdCargo.Size = New System.Drawing.Size(441, 20)
        Me.mskcdCargo.TabIndex = 1
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        Button1.AccessKey = "G"
        Button1.Default = True
        Button1.Enabled = False
        Button1.Text = "Grava"
        Button2.AccessKey = "E"
        Button2.Default = True
        Button2.Enabled = False
        Button2.Text = "Exclui"
        Button3.AccessKey = "L"
        Button3.CausesValidation = False
        Button3.Default = True
        Button3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(Button1)
        Me.sbbButtonBar.Buttons.Add(Button2)
        Me.sbbButtonBar.Buttons.Add(Button3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(795, 39)
        Me.sbbButtonBar.TabIndex = 2
        '
        'trgFator
        '
        Me.trgFator.AutoRedraw = True
        Me.trgFator.Editable = True
        Me.trgFator.ExitMode = SUControls.SUGridSelectionExitMode.Vertical
        Me.trgFator.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFator.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFator.InactiveBackColor = System.Drawing.SystemColors.ScrollBar
        Me.trgFator.KeyPreview = True
        Column1.Alignment = SUControls.SUGridAlignment.alLeft
        Column1.Editable = True
        Column1.Field = "cdFator"
        Column1.Header = "Função"
        Column1.HeaderAlign = SUControls.SUGridAlignment.alLeft
        Column1.HelpButton = True
        Column1.LeaveIfEmpty = True
        Column1.LeaveIfZero = True
        Column1.Length = 6
        Column1.Scrollbar = SUControls.SUGridScrollBar.gsNone
        Column1.VListStyle = 0
        Column1.Width = 8
        Column1.ZeroIsValid = False
        Column2.Alignment = SUControls.SUGridAlignment.alLeftNoBorder
        Column2.Field = "dsFator"
        Column2.Header = "Descrição"
        Column2.HeaderAlign = SUControls.SUGridAlignment.alLeftNoBorder
        Column2.Length = 30
        Column2.Scrollbar = SUControls.SUGridScrollBar.gsNone
        Column2.VListStyle = 0
        Column2.Width = 30
        Column2.ZeroIsValid = False
        Column3.DataType = SUControls.SUGridColumnDataType.ctAmount
        Column3.Editable = True
        Column3.Field = "nrPesoFator"
        Column3.Header = "Avaliação"
        Column3.HelpButton = True
        Column3.Length = 0
        Column3.Mask = "0.0000"
        Column3.Scrollbar = SUControls.SUGridScrollBar.gsNone
        Column3.Visible = False
        Column3.VListStyle = 0
        Column3.Width = 9
        Column3.ZeroIsValid = False
        Layout1.Columns.Add(Column1)
        Layout1.Columns.Add(Column2)
        Layout1.Columns.Add(Column3)
        Me.trgFator.Layouts.Add(Layout1)
        Me.trgFator.LineInsertType = SUControls.SUGridLineInsertType.BeforeCurrent
        Me.trgFator.Location = New System.Drawing.Point(8, 111)
        Me.trgFator.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightCellText
        Me.trgFator.Name = "trgFator"
        Me.trgFator.Size = New System.Drawing.Size(778, 286)
        Me.trgFator.TabIndex = 3
        '
        'mskcdAvaliacao
        '
        Me.mskcdAvaliacao.Alignment = SUControls.SUMaskAlignment.alLeft
        Me.mskcdAvaliacao.Caption = "Avaliação:"
        Me.mskcdAvaliacao.DataType = SUControls.SUMaskDataType.msCode
        Me.mskcdAvaliacao.DescriptionLength = 30
        Me.mskcdAvaliacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAvaliacao.HelpButton = True
        Me.mskcdAvaliacao.KeyPreview = True
        Me.mskcdAvaliacao.Location = New System.Drawing.Point(13, 39)
        Me.mskcdAvaliacao.Mask = "####"
        Me.mskcdAvaliacao.Name = "mskcdAvaliacao"
        Me.mskcdAvaliacao.Size = New System.Drawing.Size(460, 20)
        Me.mskcdAvaliacao.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 96)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 14)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Fatores:"
        '
        'frmAvaliacaoFuncao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(795, 403)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdCargo)
        Me.Controls.Add(Me.trgFator)
        Me.Controls.Add(Me.mskcdAvaliacao)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 427000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(62, 123)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAvaliacaoFuncao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Avaliação por Função"
        CType(Me.mskcdCargo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgFator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAvaliacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskcdCargo As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgFator As SUControls.SUGrid
    Public WithEvents mskcdAvaliacao As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel

#End Region

End Class
