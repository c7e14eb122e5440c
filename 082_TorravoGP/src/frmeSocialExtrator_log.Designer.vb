<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmeSocialExtrator_log

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Public WithEvents trgGrade As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout(),
            SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn(),
            SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn(),
            SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton(),
            SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton(),
            SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton(),
            SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton(),
            SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton(),
            SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmeSocialExtrator_log))
        Me.trgGrade = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.pnlMsg = New SUControls.SUSSPanel()
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgGrade
        '
        Me.trgGrade.AutoRedraw = True
        Me.trgGrade.BackColor = System.Drawing.Color.White
        Me.trgGrade.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgGrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrade.KeyPreview = True
        SuGridColumn1.Alignment = CType(0, SUControls.SUGridAlignment)
        SuGridColumn1.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SuGridColumn1.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 0
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Editable = True
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.trgGrade.Layouts.Add(SuGridLayout1)
        Me.trgGrade.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgGrade.Location = New System.Drawing.Point(4, 44)
        Me.trgGrade.MarqueeStyle = CType(2, SUControls.SUGridMarqueeStyle)
        Me.trgGrade.Name = "trgGrade"
        Me.trgGrade.Size = New System.Drawing.Size(1059, 430)
        Me.trgGrade.TabIndex = 1
        Me.trgGrade.Tag = "0"
        Me.trgGrade.UserLayout = False
        Me.trgGrade.VertScrollBar = CType(1, SUControls.SUGridScrollBar)
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = False
        SuButtonBarButton3.Text = "Limpa"
        SuButtonBarButton4.AccessKey = "C"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Enabled = False
        SuButtonBarButton4.Text = "Consulta"
        SuButtonBarButton5.AccessKey = "I"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Enabled = False
        SuButtonBarButton5.Text = "Imprime"
        SuButtonBarButton6.AccessKey = "S"
        SuButtonBarButton6.CausesValidation = False
        SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SuButtonBarButton6.Text = "Exportar para Arquivo TXT"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton6)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(1068, 39)
        Me.sbbButtonBar.TabIndex = 0
        Me.sbbButtonBar.Tag = "mnuLogExtrator"
        '
        'pnlMsg
        '
        Me.pnlMsg.Alignment = CType(7, VBLibrary.Threed.Constants_Alignment)
        Me.pnlMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlMsg.BorderStyle = CType(1, VBLibrary.VB6BorderStyleConstants)
        Me.pnlMsg.FloodType = CType(0, VBLibrary.Threed.Constants_FloodType)
        Me.pnlMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlMsg.Location = New System.Drawing.Point(243, 476)
        Me.pnlMsg.Name = "pnlMsg"
        Me.pnlMsg.PictureBackgroundStyle = CType(2, VBLibrary.Threed.Constants_PictureBackgroundStyle)
        Me.pnlMsg.Size = New System.Drawing.Size(456, 20)
        Me.pnlMsg.TabIndex = 6
        Me.pnlMsg.Text = "Aguarde.. Processando"
        Me.pnlMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlMsg.Visible = False
        '
        'frmeSocialExtrator_log
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(1068, 505)
        Me.Controls.Add(Me.pnlMsg)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgGrade)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(39, 119)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmeSocialExtrator_log"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "eSocial Extrator Log"
        CType(Me.trgGrade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents pnlMsg As SUControls.SUSSPanel
#End Region

End Class
