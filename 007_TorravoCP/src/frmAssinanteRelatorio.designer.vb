<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAssinanteRelatorio
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAssinanteRelatorio))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraDados = New SUControls.SUFrame()
        Me.trgLinha = New SUControls.SUGrid()
        Me.mskCdAssinante = New SUControls.SUMask()
        Me.mskNmAssinante = New SUControls.SUMask()
        Me.mskCdPessoa = New SUControls.SUMask()
        Me.lblInfoVar = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraDados.SuspendLayout()
        CType(Me.trgLinha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgLinha.SuspendLayout()
        CType(Me.mskCdAssinante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNmAssinante, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdPessoa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraDados
        '
        Me.fraDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDados.Location = New System.Drawing.Point(8, 40)
        Me.fraDados.Name = "fraDados"
        Me.fraDados.Size = New System.Drawing.Size(553, 193)
        Me.fraDados.TabIndex = 0
        Me.fraDados.Text = "Dados"
        '
        'trgLinha
        '
        Me.trgLinha.Editable = True
        Me.trgLinha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgLinha.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgLinha.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgLinha.InsertEmptyRowOnEnter = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.TextBox
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Text
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn1.Header = "Informações para impressão"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 40
        SUGridColumn1.Mask = ""
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.None
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 40
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgLinha.Layouts.Add(SUGridLayout1)
        Me.trgLinha.Location = New System.Drawing.Point(16, 80)
        Me.trgLinha.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.trgLinha.Name = "trgLinha"
        Me.trgLinha.RemoveEmptyRowOnExit = True
        Me.trgLinha.SelectedBackColor = System.Drawing.SystemColors.Highlight
        Me.trgLinha.SelectedForeColor = System.Drawing.SystemColors.HighlightText
        Me.trgLinha.Size = New System.Drawing.Size(521, 88)
        Me.trgLinha.TabIndex = 4
        Me.trgLinha.UserLayout = False
        '
        'mskCdAssinante
        '
        Me.mskCdAssinante.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdAssinante.Caption = "Código:"
        Me.mskCdAssinante.ConsiderNullAsZero = False
        Me.mskCdAssinante.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdAssinante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdAssinante.HelpButton = True
        Me.mskCdAssinante.Location = New System.Drawing.Point(16, 24)
        Me.mskCdAssinante.Mask = "#####"
        Me.mskCdAssinante.Name = "mskCdAssinante"
        Me.mskCdAssinante.Size = New System.Drawing.Size(115, 19)
        Me.mskCdAssinante.TabIndex = 1
        Me.mskCdAssinante.Text = ""
        '
        'mskNmAssinante
        '
        Me.mskNmAssinante.Caption = "Nome:"
        Me.mskNmAssinante.ConsiderNullAsZero = False
        Me.mskNmAssinante.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNmAssinante.Location = New System.Drawing.Point(137, 24)
        Me.mskNmAssinante.Name = "mskNmAssinante"
        Me.mskNmAssinante.Size = New System.Drawing.Size(398, 19)
        Me.mskNmAssinante.TabIndex = 2
        Me.mskNmAssinante.Text = ""
        '
        'mskCdPessoa
        '
        Me.mskCdPessoa.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskCdPessoa.Caption = "Pessoa:"
        Me.mskCdPessoa.ConsiderNullAsZero = False
        Me.mskCdPessoa.DataType = SUControls.SUMaskDataType.Integer
        Me.mskCdPessoa.DescriptionLength = 36
        Me.mskCdPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdPessoa.HelpButton = True
        Me.mskCdPessoa.Location = New System.Drawing.Point(12, 48)
        Me.mskCdPessoa.Mask = "#####"
        Me.mskCdPessoa.Name = "mskCdPessoa"
        Me.mskCdPessoa.Size = New System.Drawing.Size(523, 19)
        Me.mskCdPessoa.TabIndex = 3
        Me.mskCdPessoa.Text = ""
        '
        'lblInfoVar
        '
        Me.lblInfoVar.AutoSize = False
        Me.lblInfoVar.BackColor = System.Drawing.SystemColors.Control
        Me.lblInfoVar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfoVar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInfoVar.Location = New System.Drawing.Point(17, 172)
        Me.lblInfoVar.Name = "lblInfoVar"
        Me.lblInfoVar.Size = New System.Drawing.Size(513, 17)
        Me.lblInfoVar.TabIndex = 6
        Me.lblInfoVar.Text = "Variáveis disponíveis: @nome   @cpf   @identidade   @crc"
        Me.lblInfoVar.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(569, 39)
        Me.sbbButtonBar.TabIndex = 5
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
        'SUButtonBarButton4
        '
        SUButtonBarButton4.AccessKey = "P"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = False
        SUButtonBarButton4.Enabled = True
        SUButtonBarButton4.Name = "sbbButtonBar_B04"
        SUButtonBarButton4.Picture = CType(resources.GetObject("sbbButtonBar_B04.Picture"), System.Drawing.Image)
        SUButtonBarButton4.SeparatorAfter = False
        SUButtonBarButton4.Tag = ""
        SUButtonBarButton4.Text = "Pessoa"
        SUButtonBarButton4.Visible = True
        '
        'frmAssinanteRelatorio
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(569, 241)
        Me.Controls.Add(Me.fraDados)
        Me.fraDados.Controls.Add(Me.trgLinha)
        Me.fraDados.Controls.Add(Me.mskCdAssinante)
        Me.fraDados.Controls.Add(Me.mskNmAssinante)
        Me.fraDados.Controls.Add(Me.mskCdPessoa)
        Me.fraDados.Controls.Add(Me.lblInfoVar)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(222, 207)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmAssinanteRelatorio"
        Me.StartUpPosition = Global.VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Assinante de Relatórios"
        Me.fraDados.ResumeLayout(False)
        CType(Me.trgLinha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgLinha.ResumeLayout(False)
        CType(Me.mskCdAssinante, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNmAssinante, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdPessoa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents fraDados As SUControls.SUFrame
    Public WithEvents trgLinha As SUControls.SUGrid
    Public WithEvents mskCdAssinante As SUControls.SUMask
    Public WithEvents mskNmAssinante As SUControls.SUMask
    Public WithEvents mskCdPessoa As SUControls.SUMask
    Public WithEvents lblInfoVar As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
