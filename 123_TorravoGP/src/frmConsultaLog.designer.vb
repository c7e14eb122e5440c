Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsultaLog : Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrConsultaLog)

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
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar


    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout7 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn52 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn53 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn54 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn55 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn56 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn57 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout8 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn58 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn59 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn60 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn61 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn62 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn63 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn64 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout9 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn65 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn66 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn67 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn68 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn69 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn70 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn71 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn72 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn84 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout10 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn73 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn74 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn75 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn76 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn77 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn78 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn79 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.picPrincipal = New SUControls.SUTab()
        Me.picPrincipal_TabPage0 = New System.Windows.Forms.TabPage()
        Me.Pagina1 = New SUControls.SUPictureBox()
        Me.txtdstipocadastro = New SUControls.SUMask()
        Me.tgrCadastro = New SUControls.SUGrid()
        Me.mskcdtipocadastro = New SUControls.SUMask()
        Me.picPrincipal_TabPage1 = New System.Windows.Forms.TabPage()
        Me.Pagina2 = New SUControls.SUPictureBox()
        Me.tgrCampo = New SUControls.SUGrid()
        Me.mskcdtipocadastro1 = New SUControls.SUMask()
        Me.mskcdcampoboletim = New SUControls.SUMask()
        Me.picPrincipal_TabPage2 = New System.Windows.Forms.TabPage()
        Me.Pagina3 = New SUControls.SUPictureBox()
        Me.tgrData = New SUControls.SUGrid()
        Me.mskdtfinal = New SUControls.SUMask()
        Me.mskdtinicial = New SUControls.SUMask()
        Me.picPrincipal_TabPage3 = New System.Windows.Forms.TabPage()
        Me.Pagina4 = New SUControls.SUPictureBox()
        Me.tgrUsuario = New SUControls.SUGrid()
        Me.mskdtfinalU = New SUControls.SUMask()
        Me.mskdtinicialU = New SUControls.SUMask()
        Me.mskcdusuario = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal.SuspendLayout()
        Me.picPrincipal_TabPage0.SuspendLayout()
        CType(Me.Pagina1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pagina1.SuspendLayout()
        CType(Me.txtdstipocadastro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tgrCadastro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdtipocadastro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage1.SuspendLayout()
        CType(Me.Pagina2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pagina2.SuspendLayout()
        CType(Me.tgrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdtipocadastro1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdcampoboletim, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage2.SuspendLayout()
        CType(Me.Pagina3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pagina3.SuspendLayout()
        CType(Me.tgrData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtfinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtinicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPrincipal_TabPage3.SuspendLayout()
        CType(Me.Pagina4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Pagina4.SuspendLayout()
        CType(Me.tgrUsuario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtfinalU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtinicialU, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdusuario, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "I"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Text = "Imprime"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(619, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'picPrincipal
        '
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage0)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage1)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage2)
        Me.picPrincipal.Controls.Add(Me.picPrincipal_TabPage3)
        Me.picPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal.ItemSize = New System.Drawing.Size(62, 20)
        Me.picPrincipal.Location = New System.Drawing.Point(4, 58)
        Me.picPrincipal.Multiline = True
        Me.picPrincipal.Name = "picPrincipal"
        Me.picPrincipal.SelectedIndex = 0
        Me.picPrincipal.ShowToolTips = True
        Me.picPrincipal.Size = New System.Drawing.Size(609, 273)
        Me.picPrincipal.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picPrincipal.Tab = 0
        Me.picPrincipal.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picPrincipal.TabIndex = 0
        Me.picPrincipal.TabMaxWidth = 0
        Me.picPrincipal.TabStop = False
        '
        'picPrincipal_TabPage0
        '
        Me.picPrincipal_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage0.Controls.Add(Me.Pagina1)
        Me.picPrincipal_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage0.Name = "picPrincipal_TabPage0"
        Me.picPrincipal_TabPage0.Size = New System.Drawing.Size(601, 245)
        Me.picPrincipal_TabPage0.TabIndex = 0
        Me.picPrincipal_TabPage0.Text = "Por Cadastro         "
        '
        'Pagina1
        '
        Me.Pagina1.AutoRedraw = True
        Me.Pagina1.BackColor = System.Drawing.SystemColors.Control
        Me.Pagina1.BorderStyle = VB6BorderStyleConstants.vbBSSingle
        Me.Pagina1.Controls.Add(Me.txtdstipocadastro)
        Me.Pagina1.Controls.Add(Me.tgrCadastro)
        Me.Pagina1.Controls.Add(Me.mskcdtipocadastro)
        Me.Pagina1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pagina1.ForeColor = System.Drawing.SystemColors.Control
        Me.Pagina1.Location = New System.Drawing.Point(4, 4)
        Me.Pagina1.Name = "Pagina1"
        Me.Pagina1.Size = New System.Drawing.Size(593, 243)
        Me.Pagina1.TabIndex = 1
        Me.Pagina1.TabStop = False
        '
        'txtdstipocadastro
        '
        Me.txtdstipocadastro.Caption = "Chave:"
        Me.txtdstipocadastro.ConsiderNullAsZero = False
        Me.txtdstipocadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdstipocadastro.HelpButton = True
        Me.txtdstipocadastro.HelpContextID = 7
        Me.txtdstipocadastro.KeyPreview = True
        Me.txtdstipocadastro.Location = New System.Drawing.Point(116, 34)
        Me.txtdstipocadastro.MaxLength = 50
        Me.txtdstipocadastro.Name = "txtdstipocadastro"
        Me.txtdstipocadastro.Size = New System.Drawing.Size(435, 20)
        Me.txtdstipocadastro.TabIndex = 2
        '
        'tgrCadastro
        '
        Me.tgrCadastro.AutoRedraw = True
        Me.tgrCadastro.DataMode = SUControls.SUGridDataMode.Unbound
        Me.tgrCadastro.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrCadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrCadastro.KeyPreview = True
        SUGridColumn52.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn52.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn52.Field = "nrCampoBoletim"
        SUGridColumn52.Header = "Campo"
        SUGridColumn52.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn52.Length = 0
        SUGridColumn52.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn52.VListStyle = 0
        SUGridColumn52.Width = 7
        SUGridColumn52.ZeroIsValid = False
        SUGridColumn53.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn53.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn53.Field = "dtAlteracao"
        SUGridColumn53.Header = "Data"
        SUGridColumn53.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn53.Length = 0
        SUGridColumn53.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn53.VListStyle = 0
        SUGridColumn53.Width = 12
        SUGridColumn53.ZeroIsValid = False
        SUGridColumn54.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn54.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn54.Field = "hrAlteracao"
        SUGridColumn54.Header = "Hora"
        SUGridColumn54.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn54.Length = 0
        SUGridColumn54.Mask = "hh:mm:ss"
        SUGridColumn54.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn54.VListStyle = 0
        SUGridColumn54.Width = 10
        SUGridColumn54.ZeroIsValid = False
        SUGridColumn55.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn55.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn55.Field = "nmUsuario"
        SUGridColumn55.Header = "Usuário"
        SUGridColumn55.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn55.Length = 0
        SUGridColumn55.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn55.VListStyle = 0
        SUGridColumn55.Width = 17
        SUGridColumn55.ZeroIsValid = False
        SUGridColumn56.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn56.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn56.Field = "dsConteudoAnterior"
        SUGridColumn56.Header = "Conteúdo Anterior"
        SUGridColumn56.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn56.Length = 0
        SUGridColumn56.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn56.VListStyle = 0
        SUGridColumn56.Width = 31
        SUGridColumn56.ZeroIsValid = False
        SUGridColumn57.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn57.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn57.Field = "dsConteudoAtual"
        SUGridColumn57.Header = "Conteúdo Atual"
        SUGridColumn57.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn57.Length = 0
        SUGridColumn57.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn57.VListStyle = 0
        SUGridColumn57.Width = 31
        SUGridColumn57.ZeroIsValid = False
        SUGridLayout7.Columns.Add(SUGridColumn52)
        SUGridLayout7.Columns.Add(SUGridColumn53)
        SUGridLayout7.Columns.Add(SUGridColumn54)
        SUGridLayout7.Columns.Add(SUGridColumn55)
        SUGridLayout7.Columns.Add(SUGridColumn56)
        SUGridLayout7.Columns.Add(SUGridColumn57)
        Me.tgrCadastro.Layouts.Add(SUGridLayout7)
        Me.tgrCadastro.LineInsertType = SUControls.SUGridLineInsertType.Standard
        Me.tgrCadastro.Location = New System.Drawing.Point(4, 64)
        Me.tgrCadastro.Name = "tgrCadastro"
        Me.tgrCadastro.RemoveEmptyRowOnExit = True
        Me.tgrCadastro.Size = New System.Drawing.Size(585, 178)
        Me.tgrCadastro.TabIndex = 3
        '
        'mskcdtipocadastro
        '
        Me.mskcdtipocadastro.Caption = "Código da Tabela:"
        Me.mskcdtipocadastro.ConsiderNullAsZero = False
        Me.mskcdtipocadastro.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdtipocadastro.DescriptionLength = 33
        Me.mskcdtipocadastro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdtipocadastro.HelpButton = True
        Me.mskcdtipocadastro.HelpContextID = 21
        Me.mskcdtipocadastro.KeyPreview = True
        Me.mskcdtipocadastro.Location = New System.Drawing.Point(64, 8)
        Me.mskcdtipocadastro.Mask = "####"
        Me.mskcdtipocadastro.Name = "mskcdtipocadastro"
        Me.mskcdtipocadastro.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskcdtipocadastro.Size = New System.Drawing.Size(522, 20)
        Me.mskcdtipocadastro.TabIndex = 1
        '
        'picPrincipal_TabPage1
        '
        Me.picPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage1.Controls.Add(Me.Pagina2)
        Me.picPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage1.Name = "picPrincipal_TabPage1"
        Me.picPrincipal_TabPage1.Size = New System.Drawing.Size(601, 245)
        Me.picPrincipal_TabPage1.TabIndex = 1
        Me.picPrincipal_TabPage1.Text = "Por Campo            "
        '
        'Pagina2
        '
        Me.Pagina2.AutoRedraw = True
        Me.Pagina2.BackColor = System.Drawing.SystemColors.Control
        Me.Pagina2.BorderStyle = VB6BorderStyleConstants.vbBSSingle
        Me.Pagina2.Controls.Add(Me.tgrCampo)
        Me.Pagina2.Controls.Add(Me.mskcdtipocadastro1)
        Me.Pagina2.Controls.Add(Me.mskcdcampoboletim)
        Me.Pagina2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pagina2.ForeColor = System.Drawing.SystemColors.Control
        Me.Pagina2.Location = New System.Drawing.Point(4, 4)
        Me.Pagina2.Name = "Pagina2"
        Me.Pagina2.Size = New System.Drawing.Size(593, 247)
        Me.Pagina2.TabIndex = 6
        Me.Pagina2.TabStop = False
        Me.Pagina2.Visible = False
        '
        'tgrCampo
        '
        Me.tgrCampo.AutoRedraw = True
        Me.tgrCampo.DataMode = SUControls.SUGridDataMode.Unbound
        Me.tgrCampo.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrCampo.KeyPreview = True
        SUGridColumn58.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn58.Header = "Chave"
        SUGridColumn58.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn58.Length = 0
        SUGridColumn58.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn58.VListStyle = 0
        SUGridColumn58.Width = 20
        SUGridColumn58.ZeroIsValid = False
        SUGridColumn59.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn59.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn59.Field = "dtAlteracao"
        SUGridColumn59.Header = "Data"
        SUGridColumn59.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn59.Length = 0
        SUGridColumn59.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn59.VListStyle = 0
        SUGridColumn59.Width = 12
        SUGridColumn59.ZeroIsValid = False
        SUGridColumn60.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn60.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn60.Field = "hrAlteracao"
        SUGridColumn60.Header = "Hora"
        SUGridColumn60.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn60.Length = 0
        SUGridColumn60.Mask = "hh:mm:ss"
        SUGridColumn60.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn60.VListStyle = 0
        SUGridColumn60.Width = 10
        SUGridColumn60.ZeroIsValid = False
        SUGridColumn61.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn61.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn61.Field = "nmUsuario"
        SUGridColumn61.Header = "Usuário"
        SUGridColumn61.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn61.Length = 0
        SUGridColumn61.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn61.VListStyle = 0
        SUGridColumn61.Width = 14
        SUGridColumn61.ZeroIsValid = False
        SUGridColumn62.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn62.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn62.Field = "dsConteudoAnterior"
        SUGridColumn62.Header = "Conteúdo Anterior"
        SUGridColumn62.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn62.Length = 0
        SUGridColumn62.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn62.VListStyle = 0
        SUGridColumn62.Width = 26
        SUGridColumn62.ZeroIsValid = False
        SUGridColumn63.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn63.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn63.Field = "dsConteudoAtual"
        SUGridColumn63.Header = "Conteúdo Atual"
        SUGridColumn63.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn63.Length = 0
        SUGridColumn63.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn63.VListStyle = 0
        SUGridColumn63.Width = 26
        SUGridColumn63.ZeroIsValid = False
        SUGridColumn64.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn64.ColumnType = SUControls.SUGridColumnType.Numeric
        SUGridColumn64.Field = "nrCadastro"
        SUGridColumn64.Header = "Cadastro"
        SUGridColumn64.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn64.Length = 0
        SUGridColumn64.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn64.Visible = False
        SUGridColumn64.VListStyle = 0
        SUGridColumn64.Width = 18
        SUGridColumn64.ZeroIsValid = False
        SUGridLayout8.Columns.Add(SUGridColumn58)
        SUGridLayout8.Columns.Add(SUGridColumn59)
        SUGridLayout8.Columns.Add(SUGridColumn60)
        SUGridLayout8.Columns.Add(SUGridColumn61)
        SUGridLayout8.Columns.Add(SUGridColumn62)
        SUGridLayout8.Columns.Add(SUGridColumn63)
        SUGridLayout8.Columns.Add(SUGridColumn64)
        Me.tgrCampo.Layouts.Add(SUGridLayout8)
        Me.tgrCampo.LineInsertType = SUControls.SUGridLineInsertType.Standard
        Me.tgrCampo.Location = New System.Drawing.Point(4, 64)
        Me.tgrCampo.Name = "tgrCampo"
        Me.tgrCampo.RemoveEmptyRowOnExit = True
        Me.tgrCampo.Size = New System.Drawing.Size(585, 178)
        Me.tgrCampo.TabIndex = 8
        '
        'mskcdtipocadastro1
        '
        Me.mskcdtipocadastro1.Caption = "Código da Tabela:"
        Me.mskcdtipocadastro1.ConsiderNullAsZero = False
        Me.mskcdtipocadastro1.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdtipocadastro1.DescriptionLength = 33
        Me.mskcdtipocadastro1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdtipocadastro1.HelpButton = True
        Me.mskcdtipocadastro1.HelpContextID = 17
        Me.mskcdtipocadastro1.KeyPreview = True
        Me.mskcdtipocadastro1.Location = New System.Drawing.Point(64, 8)
        Me.mskcdtipocadastro1.Mask = "####"
        Me.mskcdtipocadastro1.Name = "mskcdtipocadastro1"
        Me.mskcdtipocadastro1.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskcdtipocadastro1.Size = New System.Drawing.Size(522, 20)
        Me.mskcdtipocadastro1.TabIndex = 6
        '
        'mskcdcampoboletim
        '
        Me.mskcdcampoboletim.Caption = "Código do Campo:"
        Me.mskcdcampoboletim.ConsiderNullAsZero = False
        Me.mskcdcampoboletim.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdcampoboletim.DescriptionLength = 33
        Me.mskcdcampoboletim.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdcampoboletim.HelpButton = True
        Me.mskcdcampoboletim.HelpContextID = 18
        Me.mskcdcampoboletim.KeyPreview = True
        Me.mskcdcampoboletim.Location = New System.Drawing.Point(64, 36)
        Me.mskcdcampoboletim.Mask = "###"
        Me.mskcdcampoboletim.Name = "mskcdcampoboletim"
        Me.mskcdcampoboletim.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskcdcampoboletim.Size = New System.Drawing.Size(522, 20)
        Me.mskcdcampoboletim.TabIndex = 7
        '
        'picPrincipal_TabPage2
        '
        Me.picPrincipal_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage2.Controls.Add(Me.Pagina3)
        Me.picPrincipal_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage2.Name = "picPrincipal_TabPage2"
        Me.picPrincipal_TabPage2.Size = New System.Drawing.Size(601, 245)
        Me.picPrincipal_TabPage2.TabIndex = 2
        Me.picPrincipal_TabPage2.Text = "Por Data de Alteração"
        '
        'Pagina3
        '
        Me.Pagina3.AutoRedraw = True
        Me.Pagina3.BackColor = System.Drawing.SystemColors.Control
        Me.Pagina3.BorderStyle = VB6BorderStyleConstants.vbBSSingle
        Me.Pagina3.Controls.Add(Me.tgrData)
        Me.Pagina3.Controls.Add(Me.mskdtfinal)
        Me.Pagina3.Controls.Add(Me.mskdtinicial)
        Me.Pagina3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pagina3.ForeColor = System.Drawing.SystemColors.Control
        Me.Pagina3.Location = New System.Drawing.Point(4, 4)
        Me.Pagina3.Name = "Pagina3"
        Me.Pagina3.Size = New System.Drawing.Size(593, 247)
        Me.Pagina3.TabIndex = 10
        Me.Pagina3.TabStop = False
        Me.Pagina3.Visible = False
        '
        'tgrData
        '
        Me.tgrData.AutoRedraw = True
        Me.tgrData.DataMode = SUControls.SUGridDataMode.Unbound
        Me.tgrData.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrData.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrData.KeyPreview = True
        SUGridColumn65.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn65.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn65.Field = "cdTipoCadastro"
        SUGridColumn65.Header = "T"
        SUGridColumn65.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn65.Length = 0
        SUGridColumn65.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn65.VListStyle = 0
        SUGridColumn65.Width = 2
        SUGridColumn65.ZeroIsValid = False
        SUGridColumn66.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn66.Header = "Cadastro"
        SUGridColumn66.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn66.Length = 0
        SUGridColumn66.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn66.VListStyle = 0
        SUGridColumn66.Width = 20
        SUGridColumn66.ZeroIsValid = False
        SUGridColumn67.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn67.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn67.Field = "nrCampoBoletim"
        SUGridColumn67.Header = "Campo"
        SUGridColumn67.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn67.Length = 0
        SUGridColumn67.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn67.VListStyle = 0
        SUGridColumn67.Width = 7
        SUGridColumn67.ZeroIsValid = False
        SUGridColumn68.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn68.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn68.Field = "dtAlteracao"
        SUGridColumn68.Header = "Data"
        SUGridColumn68.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn68.Length = 0
        SUGridColumn68.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn68.VListStyle = 0
        SUGridColumn68.Width = 12
        SUGridColumn68.ZeroIsValid = False
        SUGridColumn69.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn69.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn69.Field = "hrAlteracao"
        SUGridColumn69.Header = "Hora"
        SUGridColumn69.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn69.Length = 0
        SUGridColumn69.Mask = "hh:mm:ss"
        SUGridColumn69.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn69.VListStyle = 0
        SUGridColumn69.Width = 10
        SUGridColumn69.ZeroIsValid = False
        SUGridColumn70.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn70.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn70.Field = "nmUsuario"
        SUGridColumn70.Header = "Usuário"
        SUGridColumn70.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn70.Length = 0
        SUGridColumn70.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn70.VListStyle = 0
        SUGridColumn70.ZeroIsValid = False
        SUGridColumn71.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn71.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn71.Field = "dsConteudoAnterior"
        SUGridColumn71.Header = "Conteúdo Anterior"
        SUGridColumn71.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn71.Length = 0
        SUGridColumn71.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn71.VListStyle = 0
        SUGridColumn71.Width = 20
        SUGridColumn71.ZeroIsValid = False
        SUGridColumn72.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn72.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn72.Field = "dsConteudoAtual"
        SUGridColumn72.Header = "Conteúdo Atual"
        SUGridColumn72.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn72.Length = 0
        SUGridColumn72.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn72.VListStyle = 0
        SUGridColumn72.Width = 20
        SUGridColumn72.ZeroIsValid = False
        SUGridColumn84.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn84.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn84.Field = "nrCadastro"
        SUGridColumn84.Header = "Cadastro"
        SUGridColumn84.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn84.Length = 0
        SUGridColumn84.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn84.Visible = False
        SUGridColumn84.VListStyle = 0
        SUGridColumn84.Width = 18
        SUGridColumn84.ZeroIsValid = False
        SUGridLayout9.Columns.Add(SUGridColumn65)
        SUGridLayout9.Columns.Add(SUGridColumn66)
        SUGridLayout9.Columns.Add(SUGridColumn67)
        SUGridLayout9.Columns.Add(SUGridColumn68)
        SUGridLayout9.Columns.Add(SUGridColumn69)
        SUGridLayout9.Columns.Add(SUGridColumn70)
        SUGridLayout9.Columns.Add(SUGridColumn71)
        SUGridLayout9.Columns.Add(SUGridColumn72)
        SUGridLayout9.Columns.Add(SUGridColumn84)
        Me.tgrData.Layouts.Add(SUGridLayout9)
        Me.tgrData.LineInsertType = SUControls.SUGridLineInsertType.Standard
        Me.tgrData.Location = New System.Drawing.Point(4, 64)
        Me.tgrData.Name = "tgrData"
        Me.tgrData.RemoveEmptyRowOnExit = True
        Me.tgrData.Size = New System.Drawing.Size(585, 178)
        Me.tgrData.TabIndex = 13
        '
        'mskdtfinal
        '
        Me.mskdtfinal.Caption = "Data Final:"
        Me.mskdtfinal.ConsiderNullAsZero = False
        Me.mskdtfinal.DataType = SUControls.SUMaskDataType.DateDDMMYYYY
        Me.mskdtfinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtfinal.HelpContextID = 14
        Me.mskdtfinal.KeyPreview = True
        Me.mskdtfinal.Location = New System.Drawing.Point(100, 35)
        Me.mskdtfinal.Mask = "DD/MM/YYYY"
        Me.mskdtfinal.Name = "mskdtfinal"
        Me.mskdtfinal.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskdtfinal.Size = New System.Drawing.Size(145, 20)
        Me.mskdtfinal.TabIndex = 12
        '
        'mskdtinicial
        '
        Me.mskdtinicial.Caption = "Data Inicial:"
        Me.mskdtinicial.ConsiderNullAsZero = False
        Me.mskdtinicial.DataType = SUControls.SUMaskDataType.DateDDMMYYYY
        Me.mskdtinicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtinicial.HelpContextID = 15
        Me.mskdtinicial.KeyPreview = True
        Me.mskdtinicial.Location = New System.Drawing.Point(96, 8)
        Me.mskdtinicial.Mask = "DD/MM/YYYY"
        Me.mskdtinicial.Name = "mskdtinicial"
        Me.mskdtinicial.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskdtinicial.Size = New System.Drawing.Size(149, 20)
        Me.mskdtinicial.TabIndex = 11
        '
        'picPrincipal_TabPage3
        '
        Me.picPrincipal_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picPrincipal_TabPage3.Controls.Add(Me.Pagina4)
        Me.picPrincipal_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPrincipal_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picPrincipal_TabPage3.Name = "picPrincipal_TabPage3"
        Me.picPrincipal_TabPage3.Size = New System.Drawing.Size(601, 245)
        Me.picPrincipal_TabPage3.TabIndex = 3
        Me.picPrincipal_TabPage3.Text = "Por Usuário          "
        '
        'Pagina4
        '
        Me.Pagina4.AutoRedraw = True
        Me.Pagina4.BackColor = System.Drawing.SystemColors.Control
        Me.Pagina4.BorderStyle = VB6BorderStyleConstants.vbBSSingle
        Me.Pagina4.Controls.Add(Me.tgrUsuario)
        Me.Pagina4.Controls.Add(Me.mskdtfinalU)
        Me.Pagina4.Controls.Add(Me.mskdtinicialU)
        Me.Pagina4.Controls.Add(Me.mskcdusuario)
        Me.Pagina4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pagina4.ForeColor = System.Drawing.SystemColors.Control
        Me.Pagina4.Location = New System.Drawing.Point(4, 4)
        Me.Pagina4.Name = "Pagina4"
        Me.Pagina4.Size = New System.Drawing.Size(593, 247)
        Me.Pagina4.TabIndex = 14
        Me.Pagina4.TabStop = False
        Me.Pagina4.Visible = False
        '
        'tgrUsuario
        '
        Me.tgrUsuario.AutoRedraw = True
        Me.tgrUsuario.DataMode = SUControls.SUGridDataMode.Unbound
        Me.tgrUsuario.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrUsuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrUsuario.KeyPreview = True
        SUGridColumn73.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn73.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn73.Field = "cdTipoCadastro"
        SUGridColumn73.Header = "T"
        SUGridColumn73.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn73.Length = 0
        SUGridColumn73.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn73.VListStyle = 0
        SUGridColumn73.Width = 2
        SUGridColumn73.ZeroIsValid = False
        SUGridColumn74.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn74.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn74.Field = "nrCadastro"
        SUGridColumn74.Header = "Chave"
        SUGridColumn74.HeaderAlign = SUControls.SUGridAlignment.Center
        SUGridColumn74.Length = 0
        SUGridColumn74.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn74.VListStyle = 0
        SUGridColumn74.Width = 20
        SUGridColumn74.ZeroIsValid = False
        SUGridColumn75.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn75.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn75.Field = "nrCampoBoletim"
        SUGridColumn75.Header = "Campo"
        SUGridColumn75.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn75.Length = 0
        SUGridColumn75.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn75.VListStyle = 0
        SUGridColumn75.Width = 7
        SUGridColumn75.ZeroIsValid = False
        SUGridColumn76.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn76.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn76.Field = "dtAlteracao"
        SUGridColumn76.Header = "Data"
        SUGridColumn76.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn76.Length = 0
        SUGridColumn76.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn76.VListStyle = 0
        SUGridColumn76.Width = 12
        SUGridColumn76.ZeroIsValid = False
        SUGridColumn77.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn77.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn77.Field = "hrAlteracao"
        SUGridColumn77.Header = "Hora"
        SUGridColumn77.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn77.Length = 0
        SUGridColumn77.Mask = "hh:mm:ss"
        SUGridColumn77.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn77.VListStyle = 0
        SUGridColumn77.Width = 10
        SUGridColumn77.ZeroIsValid = False
        SUGridColumn78.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn78.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn78.Field = "dsConteudoAnterior"
        SUGridColumn78.Header = "Conteúdo Anterior"
        SUGridColumn78.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn78.Length = 0
        SUGridColumn78.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn78.VListStyle = 0
        SUGridColumn78.Width = 28
        SUGridColumn78.ZeroIsValid = False
        SUGridColumn79.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn79.ColumnType = SUControls.SUGridColumnType.None
        SUGridColumn79.Field = "dsConteudoAtual"
        SUGridColumn79.Header = "Conteúdo Atual"
        SUGridColumn79.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn79.Length = 0
        SUGridColumn79.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn79.VListStyle = 0
        SUGridColumn79.Width = 28
        SUGridColumn79.ZeroIsValid = False
        SUGridLayout10.Columns.Add(SUGridColumn73)
        SUGridLayout10.Columns.Add(SUGridColumn74)
        SUGridLayout10.Columns.Add(SUGridColumn75)
        SUGridLayout10.Columns.Add(SUGridColumn76)
        SUGridLayout10.Columns.Add(SUGridColumn77)
        SUGridLayout10.Columns.Add(SUGridColumn78)
        SUGridLayout10.Columns.Add(SUGridColumn79)
        Me.tgrUsuario.Layouts.Add(SUGridLayout10)
        Me.tgrUsuario.LineInsertType = SUControls.SUGridLineInsertType.Standard
        Me.tgrUsuario.Location = New System.Drawing.Point(4, 64)
        Me.tgrUsuario.Name = "tgrUsuario"
        Me.tgrUsuario.RemoveEmptyRowOnExit = True
        Me.tgrUsuario.Size = New System.Drawing.Size(585, 178)
        Me.tgrUsuario.TabIndex = 18
        '
        'mskdtfinalU
        '
        Me.mskdtfinalU.Caption = "Data Final:"
        Me.mskdtfinalU.ConsiderNullAsZero = False
        Me.mskdtfinalU.DataType = SUControls.SUMaskDataType.DateDDMMYYYY
        Me.mskdtfinalU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtfinalU.HelpContextID = 10
        Me.mskdtfinalU.KeyPreview = True
        Me.mskdtfinalU.Location = New System.Drawing.Point(264, 36)
        Me.mskdtfinalU.Mask = "DD/MM/YYYY"
        Me.mskdtfinalU.Name = "mskdtfinalU"
        Me.mskdtfinalU.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskdtfinalU.Size = New System.Drawing.Size(145, 20)
        Me.mskdtfinalU.TabIndex = 17
        '
        'mskdtinicialU
        '
        Me.mskdtinicialU.Caption = "Data Inicial:"
        Me.mskdtinicialU.ConsiderNullAsZero = False
        Me.mskdtinicialU.DataType = SUControls.SUMaskDataType.DateDDMMYYYY
        Me.mskdtinicialU.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtinicialU.HelpContextID = 11
        Me.mskdtinicialU.KeyPreview = True
        Me.mskdtinicialU.Location = New System.Drawing.Point(96, 36)
        Me.mskdtinicialU.Mask = "DD/MM/YYYY"
        Me.mskdtinicialU.Name = "mskdtinicialU"
        Me.mskdtinicialU.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskdtinicialU.Size = New System.Drawing.Size(149, 20)
        Me.mskdtinicialU.TabIndex = 16
        '
        'mskcdusuario
        '
        Me.mskcdusuario.Caption = "Código do Usuário:"
        Me.mskcdusuario.ConsiderNullAsZero = False
        Me.mskcdusuario.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdusuario.DescriptionLength = 32
        Me.mskcdusuario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdusuario.HelpButton = True
        Me.mskcdusuario.HelpContextID = 13
        Me.mskcdusuario.KeyPreview = True
        Me.mskcdusuario.Location = New System.Drawing.Point(60, 8)
        Me.mskcdusuario.Mask = "####"
        Me.mskcdusuario.Name = "mskcdusuario"
        Me.mskcdusuario.Scrollbars = SUControls.SUMaskScrollbars.sbNone
        Me.mskcdusuario.Size = New System.Drawing.Size(515, 20)
        Me.mskcdusuario.TabIndex = 14
        '
        'frmConsultaLog
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(619, 336)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picPrincipal)
        Me.HelpContextID = 492000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(82, 100)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmConsultaLog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Histórico de AcessoTabela"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal.ResumeLayout(False)
        Me.picPrincipal_TabPage0.ResumeLayout(False)
        CType(Me.Pagina1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina1.ResumeLayout(False)
        CType(Me.txtdstipocadastro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tgrCadastro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdtipocadastro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage1.ResumeLayout(False)
        CType(Me.Pagina2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina2.ResumeLayout(False)
        CType(Me.tgrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdtipocadastro1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdcampoboletim, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage2.ResumeLayout(False)
        CType(Me.Pagina3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina3.ResumeLayout(False)
        CType(Me.tgrData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtfinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtinicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPrincipal_TabPage3.ResumeLayout(False)
        CType(Me.Pagina4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pagina4.ResumeLayout(False)
        CType(Me.tgrUsuario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtfinalU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtinicialU, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdusuario, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents picPrincipal As SUControls.SUTab
    Public WithEvents picPrincipal_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Pagina1 As SUControls.SUPictureBox
    Public WithEvents txtdstipocadastro As SUControls.SUMask
    Public WithEvents tgrCadastro As SUControls.SUGrid
    Public WithEvents mskcdtipocadastro As SUControls.SUMask
    Public WithEvents picPrincipal_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents Pagina2 As SUControls.SUPictureBox
    Public WithEvents tgrCampo As SUControls.SUGrid
    Public WithEvents mskcdtipocadastro1 As SUControls.SUMask
    Public WithEvents mskcdcampoboletim As SUControls.SUMask
    Public WithEvents picPrincipal_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents Pagina3 As SUControls.SUPictureBox
    Public WithEvents tgrData As SUControls.SUGrid
    Public WithEvents mskdtfinal As SUControls.SUMask
    Public WithEvents mskdtinicial As SUControls.SUMask
    Public WithEvents picPrincipal_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents Pagina4 As SUControls.SUPictureBox
    Public WithEvents tgrUsuario As SUControls.SUGrid
    Public WithEvents mskdtfinalU As SUControls.SUMask
    Public WithEvents mskdtinicialU As SUControls.SUMask
    Public WithEvents mskcdusuario As SUControls.SUMask
End Class
