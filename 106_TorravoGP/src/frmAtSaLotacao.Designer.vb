<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAtSaLotacao
    Inherits Torravo.GP.frmBase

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

    Public WithEvents trgOrgao As SUControls.SUGrid
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents optLotacao As SUControls.SUOptionButton
    Public WithEvents txtCdLocalizacao As SUControls.SUMask
    Public WithEvents mskCdNivel As SUControls.SUMask
    Public WithEvents optEmpresa As SUControls.SUOptionButton
    Public WithEvents lblDsNivel As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgOrgao = New SUControls.SUGrid()
        Me.Frame1 = New SUControls.SUFrame()
        Me.optLotacao = New SUControls.SUOptionButton()
        Me.txtCdLocalizacao = New SUControls.SUMask()
        Me.mskCdNivel = New SUControls.SUMask()
        Me.optEmpresa = New SUControls.SUOptionButton()
        Me.lblDsNivel = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.txtCdLocalizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgOrgao
        '
        Me.trgOrgao.AutoRedraw = True
        Me.trgOrgao.Editable = True
        Me.trgOrgao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgOrgao.HelpContextID = 249040
        Me.trgOrgao.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.vbLeftJustify
        SUGridColumn1.Header = "Lotação"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 30
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suscrNone
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 19
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.vbLeftJustify
        SUGridColumn2.Header = "Nome"
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suscrNone
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 30
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.vbLeftJustify
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Lotação"
        SUGridColumn3.Length = 20
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suscrNone
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 20
        SUGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SUGridColumn1)
        SuGridLayout1.Columns.Add(SUGridColumn2)
        SuGridLayout1.Columns.Add(SUGridColumn3)
        Me.trgOrgao.Layouts.Add(SuGridLayout1)
        Me.trgOrgao.LineInsertType = SUControls.SUGridLineInsertType.suinsDisabled
        Me.trgOrgao.Location = New System.Drawing.Point(4, 171)
        Me.trgOrgao.Name = "trgOrgao"
        Me.trgOrgao.RemoveEmptyRowOnExit = True
        Me.trgOrgao.Size = New System.Drawing.Size(617, 178)
        Me.trgOrgao.TabIndex = 4
        Me.trgOrgao.Visible = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.optLotacao)
        Me.Frame1.Controls.Add(Me.txtCdLocalizacao)
        Me.Frame1.Controls.Add(Me.mskCdNivel)
        Me.Frame1.Controls.Add(Me.optEmpresa)
        Me.Frame1.Controls.Add(Me.lblDsNivel)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(5, 36)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(616, 131)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Lotação por:"
        '
        'optLotacao
        '
        Me.optLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.optLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLotacao.HelpContextID = 273010
        Me.optLotacao.Location = New System.Drawing.Point(15, 70)
        Me.optLotacao.Name = "optLotacao"
        Me.optLotacao.Size = New System.Drawing.Size(113, 19)
        Me.optLotacao.TabIndex = 1
        Me.optLotacao.TabStop = True
        Me.optLotacao.Text = "L&otação"
        Me.optLotacao.UseVisualStyleBackColor = False
        '
        'txtCdLocalizacao
        '
        Me.txtCdLocalizacao.Caption = "Nome Lotação:"
        Me.txtCdLocalizacao.ConsiderNullAsZero = False
        Me.txtCdLocalizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdLocalizacao.HelpContextID = 273020
        Me.txtCdLocalizacao.KeyPreview = True
        Me.txtCdLocalizacao.Location = New System.Drawing.Point(56, 40)
        Me.txtCdLocalizacao.MaxLength = 20
        Me.txtCdLocalizacao.Name = "txtCdLocalizacao"
        Me.txtCdLocalizacao.Size = New System.Drawing.Size(548, 20)
        Me.txtCdLocalizacao.TabIndex = 6
        '
        'mskCdNivel
        '
        Me.mskCdNivel.Caption = "Nível:"
        Me.mskCdNivel.ConsiderNullAsZero = False
        Me.mskCdNivel.DataType = SUControls.SUMaskDataType.datNumerico_INT
        Me.mskCdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdNivel.HelpButton = True
        Me.mskCdNivel.HelpContextID = 273030
        Me.mskCdNivel.KeyPreview = True
        Me.mskCdNivel.Location = New System.Drawing.Point(37, 104)
        Me.mskCdNivel.Mask = "###0"
        Me.mskCdNivel.Name = "mskCdNivel"
        Me.mskCdNivel.Scrollbars = SUControls.SUMaskScrollbars.suNone
        Me.mskCdNivel.Size = New System.Drawing.Size(100, 20)
        Me.mskCdNivel.TabIndex = 2
        Me.mskCdNivel.Visible = False
        '
        'optEmpresa
        '
        Me.optEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.optEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEmpresa.HelpContextID = 273010
        Me.optEmpresa.Location = New System.Drawing.Point(15, 20)
        Me.optEmpresa.Name = "optEmpresa"
        Me.optEmpresa.Size = New System.Drawing.Size(368, 18)
        Me.optEmpresa.TabIndex = 0
        Me.optEmpresa.Text = "E&mpresa"
        Me.optEmpresa.UseVisualStyleBackColor = False
        '
        'lblDsNivel
        '
        Me.lblDsNivel.BackColor = System.Drawing.Color.White
        Me.lblDsNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsNivel.Location = New System.Drawing.Point(142, 105)
        Me.lblDsNivel.Name = "lblDsNivel"
        Me.lblDsNivel.Size = New System.Drawing.Size(471, 18)
        Me.lblDsNivel.TabIndex = 5
        Me.lblDsNivel.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = False
        SUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(628, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'frmAtSaLotacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(628, 362)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgOrgao)
        Me.Controls.Add(Me.Frame1)
        Me.HelpContextID = 273000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(92, 103)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmAtSaLotacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Lotação"
        CType(Me.trgOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.txtCdLocalizacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
