<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfiguraColunasGridCC
    Inherits SUControls.SUForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfiguraColunasGridCC))
        Dim SUMenu1 As SUControls.SUMenu = New SUControls.SUMenu()
        Dim SUMenu2 As SUControls.SUMenu = New SUControls.SUMenu()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.lblContaCorrente = New SUControls.SULabel()
        Me.btnDown = New SUControls.SUCommandButton()
        Me.btnUp = New SUControls.SUCommandButton()
        Me.trgCampos = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame1.SuspendLayout()
        CType(Me.trgCampos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgCampos.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(6, 40)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(412, 41)
        Me.Frame1.TabIndex = 4
        Me.Frame1.Text = "Conta Corrente TCE"
        '
        'lblContaCorrente
        '
        Me.lblContaCorrente.AutoSize = False
        Me.lblContaCorrente.BackColor = System.Drawing.SystemColors.Control
        Me.lblContaCorrente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContaCorrente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContaCorrente.Location = New System.Drawing.Point(16, 18)
        Me.lblContaCorrente.Name = "lblContaCorrente"
        Me.lblContaCorrente.Size = New System.Drawing.Size(385, 17)
        Me.lblContaCorrente.TabIndex = 5
        Me.lblContaCorrente.Text = "Conta Corrente"
        '
        'btnDown
        '
        Me.btnDown.BackColor = System.Drawing.SystemColors.Control
        Me.btnDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDown.Location = New System.Drawing.Point(422, 114)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Picture = CType(resources.GetObject("btnDown.Picture"), System.Drawing.Image)
        Me.btnDown.Size = New System.Drawing.Size(19, 21)
        Me.btnDown.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnDown.TabIndex = 3
        '
        'btnUp
        '
        Me.btnUp.BackColor = System.Drawing.SystemColors.Control
        Me.btnUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnUp.Location = New System.Drawing.Point(422, 86)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Picture = CType(resources.GetObject("btnUp.Picture"), System.Drawing.Image)
        Me.btnUp.Size = New System.Drawing.Size(19, 23)
        Me.btnUp.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.btnUp.TabIndex = 2
        '
        'trgCampos
        '
        Me.trgCampos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgCampos.HasPopUpMenu = True
        Me.trgCampos.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgCampos.HeaderForeColor = System.Drawing.SystemColors.ControlText
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.suCenter
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.cCK
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.suTexto
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.suNormal
        SUGridColumn1.Header = ""
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.suCenter
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.suNormal
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 5
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.suListaExibeCodigoEDescricao
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 15
        SUGridLayout1.Columns.Add(SUGridColumn1)
        Me.trgCampos.Layouts.Add(SUGridLayout1)
        Me.trgCampos.LineInsertType = SUControls.SUGridLineInsertType.suLineInsertNo
        Me.trgCampos.Location = New System.Drawing.Point(6, 86)
        Me.trgCampos.MarqueeStyle = SUControls.SUGridMarqueeStyle.suRowColumnHeader
        SUMenu1.Caption = "Marcar Todos"
        SUMenu1.Enabled = True
        SUMenu1.HelpContextID = 0
        SUMenu1.Name = "trgCampos_M00"
        SUMenu1.Visible = True
        Me.trgCampos.Menus.Add(SUMenu1)
        SUMenu2.Caption = "Desmarcar Todos"
        SUMenu2.Enabled = True
        SUMenu2.HelpContextID = 0
        SUMenu2.Name = "trgCampos_M01"
        SUMenu2.Visible = True
        Me.trgCampos.Menus.Add(SUMenu2)
        Me.trgCampos.Name = "trgCampos"
        Me.trgCampos.RemoveEmptyRowOnExit = True
        Me.trgCampos.Size = New System.Drawing.Size(412, 358)
        Me.trgCampos.TabIndex = 0
        Me.trgCampos.TabStop = False
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = True
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        SUButtonBarButton2.AccessKey = "D"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = False
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.Picture = CType(resources.GetObject("sbbButtonBar_B02.Picture"), System.Drawing.Image)
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Desfaz"
        SUButtonBarButton2.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(446, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmConfiguraColunasGridCC
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(446, 450)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 1)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmConfiguraColunasGridCC"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpWindowsDefault
        Me.Text = "Configuração das Colunas da Consulta"
        Me.Visible = False
        Me.Controls.Add(Me.Frame1)
        Me.Frame1.Controls.Add(Me.lblContaCorrente)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.trgCampos)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        Me.Frame1.ResumeLayout(False)
        CType(Me.trgCampos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgCampos.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents lblContaCorrente As SUControls.SULabel
    Public WithEvents btnDown As SUControls.SUCommandButton
    Public WithEvents btnUp As SUControls.SUCommandButton
    Public WithEvents trgCampos As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
