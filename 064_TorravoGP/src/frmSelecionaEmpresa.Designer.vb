<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelecionaEmpresa
    Inherits Torravo.GP.frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True

        InitializeComponent()

        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Form Designer
    'It can be modified using the Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelecionaEmpresa))
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.grdSelecionaEmpresa = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblNmUsuario = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        Me.Frame3D1.SuspendLayout()
        CType(Me.grdSelecionaEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.grdSelecionaEmpresa)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(28, 83)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(448, 154)
        Me.Frame3D1.TabIndex = 4
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Rol de Empresas"
        '
        'grdSelecionaEmpresa
        '
        Me.grdSelecionaEmpresa.AutoRedraw = True
        Me.grdSelecionaEmpresa.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.grdSelecionaEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdSelecionaEmpresa.KeyPreview = True
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Numerico
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Esquerda
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suVertical
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 4
        SuGridColumn1.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        Me.grdSelecionaEmpresa.Layouts.Add(SuGridLayout1)
        Me.grdSelecionaEmpresa.Location = New System.Drawing.Point(48, 32)
        Me.grdSelecionaEmpresa.Name = "grdSelecionaEmpresa"
        Me.grdSelecionaEmpresa.Size = New System.Drawing.Size(351, 106)
        Me.grdSelecionaEmpresa.TabIndex = 4
        Me.grdSelecionaEmpresa.UserLayout = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "B"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Abre"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(501, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'lblNmUsuario
        '
        Me.lblNmUsuario.BackColor = System.Drawing.SystemColors.Control
        Me.lblNmUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNmUsuario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNmUsuario.Location = New System.Drawing.Point(126, 53)
        Me.lblNmUsuario.Name = "lblNmUsuario"
        Me.lblNmUsuario.Size = New System.Drawing.Size(255, 19)
        Me.lblNmUsuario.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(66, 53)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 17)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Usuário:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmSelecionaEmpresa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(501, 260)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.lblNmUsuario)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 99450
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(287, 202)
        Me.MaxButton = False
        Me.Name = "frmSelecionaEmpresa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Seleção da Empresa"
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.grdSelecionaEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents grdSelecionaEmpresa As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents lblNmUsuario As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
End Class
