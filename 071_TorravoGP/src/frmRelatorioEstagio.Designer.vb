<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelatorioEstagio
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelatorioEstagio))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.chkExtrato = New SUControls.SUCheckBox()
        Me.chkListagem = New SUControls.SUCheckBox()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskdtAte = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.trgMovimento = New SUControls.SUGrid()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkExtrato
        '
        Me.chkExtrato.BackColor = System.Drawing.SystemColors.Control
        Me.chkExtrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExtrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExtrato.Location = New System.Drawing.Point(424, 40)
        Me.chkExtrato.Name = "chkExtrato"
        Me.chkExtrato.Size = New System.Drawing.Size(107, 25)
        Me.chkExtrato.TabIndex = 3
        Me.chkExtrato.Text = "Imprime &Extrato"
        Me.chkExtrato.UseVisualStyleBackColor = False
        '
        'chkListagem
        '
        Me.chkListagem.BackColor = System.Drawing.SystemColors.Control
        Me.chkListagem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListagem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListagem.Location = New System.Drawing.Point(304, 40)
        Me.chkListagem.Name = "chkListagem"
        Me.chkListagem.Size = New System.Drawing.Size(115, 25)
        Me.chkListagem.TabIndex = 2
        Me.chkListagem.Text = "I&mprime Listagem"
        Me.chkListagem.UseVisualStyleBackColor = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(374, 168)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 6
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(537, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'mskdtAte
        '
        Me.mskdtAte.Caption = "Até:"
        Me.mskdtAte.ConsiderNullAsZero = False
        Me.mskdtAte.DataType = SUControls.SUMaskDataType.DateType
        Me.mskdtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAte.KeyPreview = True
        Me.mskdtAte.Location = New System.Drawing.Point(168, 43)
        Me.mskdtAte.Mask = "DD/MM/YYYY"
        Me.mskdtAte.Name = "mskdtAte"
        Me.mskdtAte.Scrollbars = SUControls.SUMaskScrollbars.none
        Me.mskdtAte.Size = New System.Drawing.Size(108, 20)
        Me.mskdtAte.TabIndex = 1
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.DateType
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(21, 42)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.none
        Me.mskDtDe.Size = New System.Drawing.Size(134, 20)
        Me.mskDtDe.TabIndex = 0
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(84, 168)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssStretch
        Me.pnlAviso.Size = New System.Drawing.Size(292, 21)
        Me.pnlAviso.TabIndex = 7
        Me.pnlAviso.Text = "Aguarde..."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'trgMovimento
        '
        Me.trgMovimento.AutoRedraw = True
        Me.trgMovimento.DataMode = SUControls.SUGridDataMode.UserValidation
        Me.trgMovimento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.Text
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Number
        SuGridColumn1.Field = "cdMatricula"
        SuGridColumn1.Header = "Matrícula"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "##"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Vertical
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 10
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.Text
        SuGridColumn2.Field = "sqContrato"
        SuGridColumn2.Header = "Seq."
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn2.Mask = "##"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Vertical
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 5
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.Text
        SuGridColumn3.Field = "nmFuncionario"
        SuGridColumn3.Header = "Nome"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn3.Mask = "&&&&&"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Vertical
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 50
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn5.ColumnType = SUControls.SUGridColumnType.Text
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.DateTime
        SuGridColumn5.Field = "dtAvaliacao"
        SuGridColumn5.Header = "Data"
        SuGridColumn5.Length = 50
        SuGridColumn5.Mask = "DD/MM/YYYY"
        SuGridColumn5.Required = True
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.Vertical
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 10
        SuGridColumn5.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridColumn4.Editable = True
        SuGridColumn4.Mask = "&&&&&"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Vertical
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn4)
        Me.trgMovimento.Layouts.Add(SuGridLayout1)
        Me.trgMovimento.Layouts.Add(SuGridLayout2)
        Me.trgMovimento.LineInsertType = SUControls.SUGridLineInsertType.Manual
        Me.trgMovimento.Location = New System.Drawing.Point(6, 75)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.Size = New System.Drawing.Size(521, 322)
        Me.trgMovimento.TabIndex = 5
        '
        'frmRelatorioEstagio
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(537, 401)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkExtrato)
        Me.Controls.Add(Me.chkListagem)
        Me.Controls.Add(Me.mskdtAte)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.trgMovimento)
        Me.HelpContextID = 435000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(229, 162)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelatorioEstagio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Término do Estágio Probatório"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents chkExtrato As SUControls.SUCheckBox
    Public WithEvents chkListagem As SUControls.SUCheckBox
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskdtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents trgMovimento As SUControls.SUGrid
End Class
