<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfiguraColunasGrid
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

    'Required by the Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Visual Basic Form Designer
    'It can be modified using the Visual Basic Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfiguraColunasGrid))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgCampos_M00 = New SUControls.SUMenu()
        Me.trgCampos_M01 = New SUControls.SUMenu()
        Me.btnDown = New SUControls.SUCommandButton()
        Me.btnUp = New SUControls.SUCommandButton()
        Me.trgCampos = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgCampos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgCampos_M00
        '
        Me.trgCampos_M00.Name = "trgCampos_M00"
        Me.trgCampos_M00.Size = New System.Drawing.Size(32, 19)
        Me.trgCampos_M00.Text = "Marcar Todos"
        '
        'trgCampos_M01
        '
        Me.trgCampos_M01.Name = "trgCampos_M01"
        Me.trgCampos_M01.Size = New System.Drawing.Size(32, 19)
        Me.trgCampos_M01.Text = "Desmarcar Todos"
        '
        'btnDown
        '
        Me.btnDown.BackColor = System.Drawing.SystemColors.Control
        Me.btnDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.Location = New System.Drawing.Point(422, 66)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Picture = CType(resources.GetObject("btnDown.Picture"), System.Drawing.Image)
        Me.btnDown.Size = New System.Drawing.Size(19, 21)
        Me.btnDown.Style = 1
        Me.btnDown.TabIndex = 3
        Me.btnDown.UseVisualStyleBackColor = False
        '
        'btnUp
        '
        Me.btnUp.BackColor = System.Drawing.SystemColors.Control
        Me.btnUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.Location = New System.Drawing.Point(422, 38)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Picture = CType(resources.GetObject("btnUp.Picture"), System.Drawing.Image)
        Me.btnUp.Size = New System.Drawing.Size(19, 23)
        Me.btnUp.Style = 1
        Me.btnUp.TabIndex = 2
        Me.btnUp.UseVisualStyleBackColor = False
        '
        'trgCampos
        '
        Me.trgCampos.AutoRedraw = True
        Me.trgCampos.FillStyle = 0
        Me.trgCampos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgCampos.HasPopUpMenu = True
        Me.trgCampos.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.gsbNone
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        Me.trgCampos.Layouts.Add(SuGridLayout1)
        Me.trgCampos.LineInsertType = SUControls.SUGridLineInsertType.gilitBefore
        Me.trgCampos.Location = New System.Drawing.Point(4, 40)
        Me.trgCampos.Menus.Add(Me.trgCampos_M00)
        Me.trgCampos.Menus.Add(Me.trgCampos_M01)
        Me.trgCampos.Name = "trgCampos"
        Me.trgCampos.RemoveEmptyRowOnExit = True
        Me.trgCampos.Size = New System.Drawing.Size(414, 349)
        Me.trgCampos.TabIndex = 0
        Me.trgCampos.TabStop = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = 1
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "D"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Desfaz"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(446, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmConfiguraColunasGrid
        '
        Me.BorderStyle = 1
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(446, 401)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.trgCampos)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 1)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmConfiguraColunasGrid"
        Me.Text = "Configuração das Colunas da Consulta"
        CType(Me.trgCampos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents btnDown As SUControls.SUCommandButton
    Public WithEvents btnUp As SUControls.SUCommandButton
    Public WithEvents trgCampos As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents trgCampos_M00 As SUControls.SUMenu
    Friend WithEvents trgCampos_M01 As SUControls.SUMenu
End Class
