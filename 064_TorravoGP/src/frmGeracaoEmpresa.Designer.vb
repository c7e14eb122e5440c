<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeracaoEmpresa
    Inherits Torravo.GP.frmBase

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
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeracaoEmpresa))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.lblAviso = New SUControls.SULabel()
        Me.grdSelecionaEmpresa = New SUControls.SUGrid()
        Me.ListFiles = New SUControls.SUListBox()
        Me.ListDir = New SUControls.SUListBox()
        Me.fraEmpresaDestino = New SUControls.SUFrame()
        Me.chkIncluiTabelas = New SUControls.SUCheckBox()
        Me.mskDtFolha = New SUControls.SUMask()
        Me.txtNaEmpresaDestino = New SUControls.SUMask()
        Me.txtNmEmpresaDestino = New SUControls.SUMask()
        Me.mskCdEmpresaDestino = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D1.SuspendLayout()
        CType(Me.grdSelecionaEmpresa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraEmpresaDestino.SuspendLayout()
        CType(Me.mskDtFolha, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNaEmpresaDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmEmpresaDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdEmpresaDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.lblAviso)
        Me.Frame3D1.Controls.Add(Me.grdSelecionaEmpresa)
        Me.Frame3D1.Controls.Add(Me.pnlAviso)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.HelpContextID = 99440
        Me.Frame3D1.Location = New System.Drawing.Point(3, 38)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(485, 167)
        Me.Frame3D1.TabIndex = 5
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Empresas"
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = CType(7, VBLibrary.Threed.Constants_Alignment)
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.sscNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(36, 137)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = CType(2, VBLibrary.Threed.Constants_PictureBackgroundStyle)
        Me.pnlAviso.Size = New System.Drawing.Size(419, 21)
        Me.pnlAviso.TabIndex = 11
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'lblAviso
        '
        Me.lblAviso.BackColor = System.Drawing.Color.Transparent
        Me.lblAviso.Location = New System.Drawing.Point(36, 137)
        Me.lblAviso.Name = "lblAviso"
        Me.lblAviso.Size = New System.Drawing.Size(419, 21)
        Me.lblAviso.TabIndex = 7
        Me.lblAviso.Text = "Aguarde... Criando Banco de Dados."
        Me.lblAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblAviso.SetParent(Me.pnlAviso)
        '
        'grdSelecionaEmpresa
        '
        Me.grdSelecionaEmpresa.AutoRedraw = True
        Me.grdSelecionaEmpresa.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.grdSelecionaEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdSelecionaEmpresa.KeyPreview = True
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Boolean
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.sugCenter
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.SUAotomatico
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 4
        SuGridColumn1.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        Me.grdSelecionaEmpresa.Layouts.Add(SuGridLayout1)
        Me.grdSelecionaEmpresa.Location = New System.Drawing.Point(70, 23)
        Me.grdSelecionaEmpresa.Name = "grdSelecionaEmpresa"
        Me.grdSelecionaEmpresa.Size = New System.Drawing.Size(351, 106)
        Me.grdSelecionaEmpresa.TabIndex = 6
        Me.grdSelecionaEmpresa.UserLayout = False
        '
        'ListFiles
        '
        Me.ListFiles.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListFiles.HelpContextID = 99440
        Me.ListFiles.ItemHeight = 12
        Me.ListFiles.Location = New System.Drawing.Point(6, 198)
        Me.ListFiles.Name = "ListFiles"
        Me.ListFiles.Size = New System.Drawing.Size(57, 4)
        Me.ListFiles.TabIndex = 7
        Me.ListFiles.TabStop = False
        Me.ListFiles.Visible = False
        '
        'ListDir
        '
        Me.ListDir.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListDir.HelpContextID = 99440
        Me.ListDir.ItemHeight = 12
        Me.ListDir.Location = New System.Drawing.Point(66, 198)
        Me.ListDir.Name = "ListDir"
        Me.ListDir.Size = New System.Drawing.Size(57, 4)
        Me.ListDir.TabIndex = 8
        Me.ListDir.TabStop = False
        Me.ListDir.Visible = False
        '
        'fraEmpresaDestino
        '
        Me.fraEmpresaDestino.BackColor = System.Drawing.SystemColors.Control
        Me.fraEmpresaDestino.Controls.Add(Me.chkIncluiTabelas)
        Me.fraEmpresaDestino.Controls.Add(Me.mskDtFolha)
        Me.fraEmpresaDestino.Controls.Add(Me.txtNaEmpresaDestino)
        Me.fraEmpresaDestino.Controls.Add(Me.txtNmEmpresaDestino)
        Me.fraEmpresaDestino.Controls.Add(Me.mskCdEmpresaDestino)
        Me.fraEmpresaDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEmpresaDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEmpresaDestino.HelpContextID = 99440
        Me.fraEmpresaDestino.Location = New System.Drawing.Point(3, 210)
        Me.fraEmpresaDestino.Name = "fraEmpresaDestino"
        Me.fraEmpresaDestino.Size = New System.Drawing.Size(483, 118)
        Me.fraEmpresaDestino.TabIndex = 0
        Me.fraEmpresaDestino.TabStop = False
        Me.fraEmpresaDestino.Text = "Empresa Destino"
        '
        'chkIncluiTabelas
        '
        Me.chkIncluiTabelas.BackColor = System.Drawing.SystemColors.Control
        Me.chkIncluiTabelas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncluiTabelas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIncluiTabelas.HelpContextID = 99440
        Me.chkIncluiTabelas.Location = New System.Drawing.Point(221, 95)
        Me.chkIncluiTabelas.Name = "chkIncluiTabelas"
        Me.chkIncluiTabelas.Size = New System.Drawing.Size(249, 18)
        Me.chkIncluiTabelas.TabIndex = 9
        Me.chkIncluiTabelas.Text = "I&mporta Dados das Tabelas (Sem Funcionários)"
        Me.chkIncluiTabelas.UseVisualStyleBackColor = False
        '
        'mskDtFolha
        '
        Me.mskDtFolha.Caption = "Data da Folha de Pagto.:"
        Me.mskDtFolha.ConsiderNullAsZero = False
        Me.mskDtFolha.DataType = SUControls.SUMaskDataType.SUData
        Me.mskDtFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtFolha.HelpContextID = 99440
        Me.mskDtFolha.KeyPreview = True
        Me.mskDtFolha.Location = New System.Drawing.Point(9, 92)
        Me.mskDtFolha.Mask = "MM/YYYY"
        Me.mskDtFolha.Name = "mskDtFolha"
        Me.mskDtFolha.Scrollbars = SUControls.SUMaskScrollbars.Ambos
        Me.mskDtFolha.Size = New System.Drawing.Size(194, 20)
        Me.mskDtFolha.TabIndex = 3
        '
        'txtNaEmpresaDestino
        '
        Me.txtNaEmpresaDestino.Caption = "Nome Abreviado:"
        Me.txtNaEmpresaDestino.ConsiderNullAsZero = False
        Me.txtNaEmpresaDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNaEmpresaDestino.HelpContextID = 99440
        Me.txtNaEmpresaDestino.KeyPreview = True
        Me.txtNaEmpresaDestino.Location = New System.Drawing.Point(45, 69)
        Me.txtNaEmpresaDestino.MaxLength = 27
        Me.txtNaEmpresaDestino.Name = "txtNaEmpresaDestino"
        Me.txtNaEmpresaDestino.Size = New System.Drawing.Size(434, 20)
        Me.txtNaEmpresaDestino.TabIndex = 2
        '
        'txtNmEmpresaDestino
        '
        Me.txtNmEmpresaDestino.Caption = "Nome:"
        Me.txtNmEmpresaDestino.ConsiderNullAsZero = False
        Me.txtNmEmpresaDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmEmpresaDestino.HelpContextID = 99440
        Me.txtNmEmpresaDestino.KeyPreview = True
        Me.txtNmEmpresaDestino.Location = New System.Drawing.Point(97, 46)
        Me.txtNmEmpresaDestino.MaxLength = 45
        Me.txtNmEmpresaDestino.Name = "txtNmEmpresaDestino"
        Me.txtNmEmpresaDestino.Size = New System.Drawing.Size(382, 20)
        Me.txtNmEmpresaDestino.TabIndex = 1
        '
        'mskCdEmpresaDestino
        '
        Me.mskCdEmpresaDestino.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskCdEmpresaDestino.Caption = "Código:"
        Me.mskCdEmpresaDestino.ConsiderNullAsZero = False
        Me.mskCdEmpresaDestino.DataType = SUControls.SUMaskDataType.SUCodigo
        Me.mskCdEmpresaDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdEmpresaDestino.HelpContextID = 99440
        Me.mskCdEmpresaDestino.KeyPreview = True
        Me.mskCdEmpresaDestino.Location = New System.Drawing.Point(93, 25)
        Me.mskCdEmpresaDestino.Mask = "0000"
        Me.mskCdEmpresaDestino.Name = "mskCdEmpresaDestino"
        Me.mskCdEmpresaDestino.Scrollbars = SUControls.SUMaskScrollbars.Ambos
        Me.mskCdEmpresaDestino.Size = New System.Drawing.Size(87, 20)
        Me.mskCdEmpresaDestino.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "E"
        SuButtonBarButton1.CausesValidation = False
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Exclui"
        SuButtonBarButton2.AccessKey = "D"
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Duplica"
        SuButtonBarButton3.AccessKey = "I"
        SuButtonBarButton3.Enabled = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Instala"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.[Default] = True
        SuButtonBarButton4.Text = "Limpa"
        SuButtonBarButton5.AccessKey = "S"
        SuButtonBarButton5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        SuButtonBarButton5.Text = "Seleciona"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.HelpContextID = 99440
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(489, 39)
        Me.sbbButtonBar.TabIndex = 10
        '
        'frmGeracaoEmpresa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(489, 330)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.ListFiles)
        Me.Controls.Add(Me.ListDir)
        Me.Controls.Add(Me.fraEmpresaDestino)
        Me.HelpContextID = 99440
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(377, 304)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeracaoEmpresa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Geração da Empresa"
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.grdSelecionaEmpresa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraEmpresaDestino.ResumeLayout(False)
        CType(Me.mskDtFolha, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNaEmpresaDestino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmEmpresaDestino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdEmpresaDestino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents grdSelecionaEmpresa As SUControls.SUGrid
    Public WithEvents ListFiles As SUControls.SUListBox
    Public WithEvents ListDir As SUControls.SUListBox
    Public WithEvents fraEmpresaDestino As SUControls.SUFrame
    Public WithEvents chkIncluiTabelas As SUControls.SUCheckBox
    Public WithEvents mskDtFolha As SUControls.SUMask
    Public WithEvents txtNaEmpresaDestino As SUControls.SUMask
    Public WithEvents txtNmEmpresaDestino As SUControls.SUMask
    Public WithEvents mskCdEmpresaDestino As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Friend WithEvents lblAviso As SUControls.SULabel
    Public WithEvents pnlAviso As SUControls.SUSSPanel
End Class
