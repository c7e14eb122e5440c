Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPermissaoEmpresa
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Dim Layout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
    Dim Column1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
    Dim Column2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
    Dim Column3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
    Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPermissaoEmpresa))
    Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
    Me.grdPermissoesEmpresas = New SUControls.SUGrid
    Me.cmdUltimoUsuario = New SUControls.SUFocusButton
    Me.cmdUsuarioAnterior = New SUControls.SUFocusButton
    Me.cmdProximoUsuario = New SUControls.SUFocusButton
    Me.cmdPrimeiroUsuario = New SUControls.SUFocusButton
    Me.mskCdUsuario = New SUControls.SUMask
    Me.sbbButtonBar = New SUControls.SUButtonBar
    CType(Me.grdPermissoesEmpresas, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskCdUsuario, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'grdPermissoesEmpresas
    '
    Me.grdPermissoesEmpresas.AutoRedraw = True
    Me.grdPermissoesEmpresas.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
    Me.grdPermissoesEmpresas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.grdPermissoesEmpresas.KeyPreview = True
    Column1.Alignment = SUControls.SUGridAlignment.lgCenter
    Column1.DataType = SUControls.SUGridColumnDataType.gcMaskEdBox
    Column1.Header = "Empresa"
    Column1.HeaderAlign = SUControls.SUGridAlignment.lgCenter
    Column1.Length = 0
    Column1.Mask = "####"
    Column1.Scrollbar = SUControls.SUGridScrollBar.gcNone
    Column1.VListStyle = 0
    Column1.Width = 8
    Column1.ZeroIsValid = False
    Column2.Alignment = SUControls.SUGridAlignment.lgLeft
    Column2.Header = "Nome Abreviado"
    Column2.HeaderAlign = SUControls.SUGridAlignment.lgLeft
    Column2.Mask = "&&&&&"
    Column2.Scrollbar = SUControls.SUGridScrollBar.gcNone
    Column2.VListStyle = 0
    Column2.Width = 49
    Column2.ZeroIsValid = False
    Column3.Alignment = SUControls.SUGridAlignment.lgLeft
    Column3.Editable = True
    Column3.Header = "Permissão"
    Column3.HeaderAlign = SUControls.SUGridAlignment.lgLeft
    Column3.Mask = "&&&"
    Column3.Scrollbar = SUControls.SUGridScrollBar.gcNone
    SUGridVListItem1.Data = "teste"
    SUGridVListItem1.Text = ""
    Column3.VList.Add(SUGridVListItem1)
    Column3.VListStyle = 1
    Column3.VListType = SUControls.SUGridVListType.gcAutoIncrement
    Column3.Width = 10
    Column3.ZeroIsValid = False
    Layout1.Columns.Add(Column1)
    Layout1.Columns.Add(Column2)
    Layout1.Columns.Add(Column3)
    Me.grdPermissoesEmpresas.Layouts.Add(Layout1)
    Me.grdPermissoesEmpresas.Location = New System.Drawing.Point(10, 80)
    Me.grdPermissoesEmpresas.Name = "grdPermissoesEmpresas"
    Me.grdPermissoesEmpresas.Size = New System.Drawing.Size(437, 178)
    Me.grdPermissoesEmpresas.TabIndex = 7
    Me.grdPermissoesEmpresas.UserLayout = False
    '
    'cmdUltimoUsuario
    '
    Me.cmdUltimoUsuario.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdUltimoUsuario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdUltimoUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdUltimoUsuario.Image = CType(resources.GetObject("cmdUltimoUsuario.Image"), System.Drawing.Image)
    Me.cmdUltimoUsuario.Location = New System.Drawing.Point(425, 48)
    Me.cmdUltimoUsuario.Name = "cmdUltimoUsuario"
    Me.cmdUltimoUsuario.Picture = CType(resources.GetObject("cmdUltimoUsuario.Picture"), System.Drawing.Image)
    Me.cmdUltimoUsuario.Size = New System.Drawing.Size(16, 19)
    Me.cmdUltimoUsuario.Style = VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdUltimoUsuario.TabIndex = 1
    Me.cmdUltimoUsuario.TabStop = False
    Me.cmdUltimoUsuario.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdUltimoUsuario.UseVisualStyleBackColor = False
    '
    'cmdUsuarioAnterior
    '
    Me.cmdUsuarioAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdUsuarioAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdUsuarioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdUsuarioAnterior.Image = CType(resources.GetObject("cmdUsuarioAnterior.Image"), System.Drawing.Image)
    Me.cmdUsuarioAnterior.Location = New System.Drawing.Point(392, 48)
    Me.cmdUsuarioAnterior.Name = "cmdUsuarioAnterior"
    Me.cmdUsuarioAnterior.Picture = CType(resources.GetObject("cmdUsuarioAnterior.Picture"), System.Drawing.Image)
    Me.cmdUsuarioAnterior.Size = New System.Drawing.Size(17, 19)
    Me.cmdUsuarioAnterior.Style = VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdUsuarioAnterior.TabIndex = 2
    Me.cmdUsuarioAnterior.TabStop = False
    Me.cmdUsuarioAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdUsuarioAnterior.UseVisualStyleBackColor = False
    '
    'cmdProximoUsuario
    '
    Me.cmdProximoUsuario.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdProximoUsuario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdProximoUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdProximoUsuario.Image = CType(resources.GetObject("cmdProximoUsuario.Image"), System.Drawing.Image)
    Me.cmdProximoUsuario.Location = New System.Drawing.Point(409, 48)
    Me.cmdProximoUsuario.Name = "cmdProximoUsuario"
    Me.cmdProximoUsuario.Picture = CType(resources.GetObject("cmdProximoUsuario.Picture"), System.Drawing.Image)
    Me.cmdProximoUsuario.Size = New System.Drawing.Size(17, 19)
    Me.cmdProximoUsuario.Style = VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdProximoUsuario.TabIndex = 3
    Me.cmdProximoUsuario.TabStop = False
    Me.cmdProximoUsuario.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdProximoUsuario.UseVisualStyleBackColor = False
    '
    'cmdPrimeiroUsuario
    '
    Me.cmdPrimeiroUsuario.BackColor = System.Drawing.SystemColors.ButtonFace
    Me.cmdPrimeiroUsuario.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.cmdPrimeiroUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdPrimeiroUsuario.Image = CType(resources.GetObject("cmdPrimeiroUsuario.Image"), System.Drawing.Image)
    Me.cmdPrimeiroUsuario.Location = New System.Drawing.Point(376, 48)
    Me.cmdPrimeiroUsuario.Name = "cmdPrimeiroUsuario"
    Me.cmdPrimeiroUsuario.Picture = CType(resources.GetObject("cmdPrimeiroUsuario.Picture"), System.Drawing.Image)
    Me.cmdPrimeiroUsuario.Size = New System.Drawing.Size(17, 19)
    Me.cmdPrimeiroUsuario.Style = VBRUN.ButtonConstants.vbButtonGraphical
    Me.cmdPrimeiroUsuario.TabIndex = 4
    Me.cmdPrimeiroUsuario.TabStop = False
    Me.cmdPrimeiroUsuario.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.cmdPrimeiroUsuario.UseVisualStyleBackColor = False
    '
    'mskCdUsuario
    '
    Me.mskCdUsuario.Alignment = SUControls.SUMaskAlignment.msRight
    Me.mskCdUsuario.Caption = "Usuário:"
    Me.mskCdUsuario.ConsiderNullAsZero = False
    Me.mskCdUsuario.DataType = SUControls.SUMaskDataType.msNumeric
    Me.mskCdUsuario.DescriptionLength = 23
    Me.mskCdUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskCdUsuario.HelpButton = True
    Me.mskCdUsuario.KeyPreview = True
    Me.mskCdUsuario.Location = New System.Drawing.Point(10, 47)
    Me.mskCdUsuario.Mask = "##0"
    Me.mskCdUsuario.Name = "mskCdUsuario"
    Me.mskCdUsuario.Scrollbars = SUControls.SUMaskScrollbars.msDescription
    Me.mskCdUsuario.Size = New System.Drawing.Size(358, 20)
    Me.mskCdUsuario.TabIndex = 0
    '
    'sbbButtonBar
    '
    Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
    Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
    SUButtonBarButton1.AccessKey = "G"
    SUButtonBarButton1.[Default] = True
    SUButtonBarButton1.Enabled = False
    SUButtonBarButton1.Text = "Grava"
    SUButtonBarButton2.AccessKey = "E"
    SUButtonBarButton2.CausesValidation = False
    SUButtonBarButton2.[Default] = True
    SUButtonBarButton2.Enabled = False
    SUButtonBarButton2.Text = "Exclui"
    SUButtonBarButton3.AccessKey = "L"
    SUButtonBarButton3.CausesValidation = False
    SUButtonBarButton3.[Default] = True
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
    Me.sbbButtonBar.Size = New System.Drawing.Size(458, 39)
    Me.sbbButtonBar.TabIndex = 5
    '
    'frmPermissaoEmpresa
    '
    Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
    Me.CancelButton = Me.sbbButtonBar
    Me.ClientSize = New System.Drawing.Size(458, 271)
    Me.Controls.Add(Me.sbbButtonBar)
    Me.Controls.Add(Me.grdPermissoesEmpresas)
    Me.Controls.Add(Me.cmdUltimoUsuario)
    Me.Controls.Add(Me.cmdUsuarioAnterior)
    Me.Controls.Add(Me.cmdProximoUsuario)
    Me.Controls.Add(Me.cmdPrimeiroUsuario)
    Me.Controls.Add(Me.mskCdUsuario)
    Me.HelpContextID = 1040
    Me.KeyPreview = True
    Me.Location = New System.Drawing.Point(205, 510)
    Me.MaxButton = False
    Me.MDIChild = True
    Me.Name = "frmPermissaoEmpresa"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Permissão de Empresa"
    CType(Me.grdPermissoesEmpresas, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskCdUsuario, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

    End Sub
    Public WithEvents grdPermissoesEmpresas As SUControls.SUGrid
    Public WithEvents cmdUltimoUsuario As SUControls.SUFocusButton
    Public WithEvents cmdUsuarioAnterior As SUControls.SUFocusButton
    Public WithEvents cmdProximoUsuario As SUControls.SUFocusButton
    Public WithEvents cmdPrimeiroUsuario As SUControls.SUFocusButton
    Public WithEvents mskCdUsuario As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region
 
End Class
