Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInstalValeTransporte
    Inherits Torravo.GP.frmBase

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picPercentual = New SUControls.SUPictureBox()
        Me.Frame1 = New SUControls.SUFrame()
        Me.trgPercursos = New SUControls.SUGrid()
        Me.optEmpresa = New SUControls.SUOptionButton()
        Me.optFilial = New SUControls.SUOptionButton()
        Me.mskCdNivel = New SUControls.SUMask()
        Me.lblDsNivel = New SUControls.SULabel()
        Me.trgPercentual = New SUControls.SUGrid()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.picDistinto = New SUControls.SUPictureBox()
        Me.chkDistinto = New SUControls.SUCheckBox()
        Me.fraDistinto = New SUControls.SUFrame()
        Me.Frame5 = New SUControls.SUFrame()
        Me.cboDtFalta = New SUControls.SUComboBox()
        Me.chkFaltasMesAnt = New SUControls.SUCheckBox()
        Me.chkFaltasMesSeg = New SUControls.SUCheckBox()
        Me.mskDiaInicioFaltas = New SUControls.SUMask()
        Me.Frame4 = New SUControls.SUFrame()
        Me.cboDtAfastamento = New SUControls.SUComboBox()
        Me.chkAfastMesAnt = New SUControls.SUCheckBox()
        Me.chkAfastMesSeg = New SUControls.SUCheckBox()
        Me.mskDiaInicioAfastamento = New SUControls.SUMask()
        Me.Frame3 = New SUControls.SUFrame()
        Me.cboDtFeriado = New SUControls.SUComboBox()
        Me.chkFeriadoMesAnt = New SUControls.SUCheckBox()
        Me.chkFeriadoMesSeg = New SUControls.SUCheckBox()
        Me.mskDiaInicioFeriado = New SUControls.SUMask()
        Me.Frame2 = New SUControls.SUFrame()
        Me.cboDtFerias = New SUControls.SUComboBox()
        Me.chkFeriasMesAnt = New SUControls.SUCheckBox()
        Me.chkFeriasMesSeg = New SUControls.SUCheckBox()
        Me.mskDiaInicioFerias = New SUControls.SUMask()
        Me.chkInFerias = New SUControls.SUCheckBox()
        Me.chkInAfastamento = New SUControls.SUCheckBox()
        Me.chkInFeriado = New SUControls.SUCheckBox()
        Me.chkInFalta = New SUControls.SUCheckBox()
        Me.Label1 = New SUControls.SULabel()
        Me.lblLabel1i4 = New SUControls.SULabel()
        Me.lblLabel1i3 = New SUControls.SULabel()
        Me.lblLabel1i2 = New SUControls.SULabel()
        Me.lblLabel1i1 = New SUControls.SULabel()
        Me.lblLabel2 = New SUControls.SULabel()
        Me.lblLabel1i0 = New SUControls.SULabel()
        Me.lbldtApuracao = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picPercentual, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPercentual.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.trgPercursos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgPercentual, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.picDistinto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picDistinto.SuspendLayout()
        Me.fraDistinto.SuspendLayout()
        Me.Frame5.SuspendLayout()
        CType(Me.mskDiaInicioFaltas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame4.SuspendLayout()
        CType(Me.mskDiaInicioAfastamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3.SuspendLayout()
        CType(Me.mskDiaInicioFeriado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        CType(Me.mskDiaInicioFerias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(3, 40)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(597, 310)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = 0S
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 26
        Me.picTabs.TabMaxWidth = 0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picPercentual)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(589, 282)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Percentual"
        '
        'picPercentual
        '
        Me.picPercentual.BackColor = System.Drawing.SystemColors.Control
        Me.picPercentual.BorderStyle = CType(1, Short)
        Me.picPercentual.Controls.Add(Me.Frame1)
        Me.picPercentual.Controls.Add(Me.trgPercentual)
        Me.picPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPercentual.ForeColor = System.Drawing.SystemColors.Control
        Me.picPercentual.Location = New System.Drawing.Point(4, 4)
        Me.picPercentual.Name = "picPercentual"
        Me.picPercentual.ScaleHeight = 4005.224!
        Me.picPercentual.ScaleMode = CType(0, Short)
        Me.picPercentual.ScaleWidth = 8549.895!
        Me.picPercentual.Size = New System.Drawing.Size(572, 271)
        Me.picPercentual.TabIndex = 3
        Me.picPercentual.TabStop = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.trgPercursos)
        Me.Frame1.Controls.Add(Me.optEmpresa)
        Me.Frame1.Controls.Add(Me.optFilial)
        Me.Frame1.Controls.Add(Me.mskCdNivel)
        Me.Frame1.Controls.Add(Me.lblDsNivel)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(92, 4)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(378, 129)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Percentual por:"
        '
        'trgPercursos
        '
        Me.trgPercursos.AutoRedraw = True
        Me.trgPercursos.Editable = True
        Me.trgPercursos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgPercursos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPercursos.InsertEmptyRowOnEnter = True
        Me.trgPercursos.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.sual_Center
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.sugcd_INTEGER
        SUGridColumn1.Header = "Percursos De"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.sual_Center
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "#0"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sugs_NO
        SUGridVListItem1.Data = "A"
        SUGridVListItem1.Text = "A"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 12
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.sual_Center
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.sugcd_INTEGER
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Até"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.sual_Center
        SUGridColumn2.Length = 0
        SUGridColumn2.Mask = "#0"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sugs_NO
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 10
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.sual_Center
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.sugcd_INTEGER
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Percentual"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.sual_Center
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "0.00"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sugs_NO
        SUGridVListItem2.Data = "N 3,2"
        SUGridVListItem2.Text = "N"
        SUGridVListItem3.Data = "O"
        SUGridVListItem3.Text = "O"
        SUGridVListItem4.Data = "S"
        SUGridVListItem4.Text = "S"
        SUGridColumn3.VList.Add(SUGridVListItem2)
        SUGridColumn3.VList.Add(SUGridVListItem3)
        SUGridColumn3.VList.Add(SUGridVListItem4)
        SUGridColumn3.VListDefault = 1
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 10
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.trgPercursos.Layouts.Add(SUGridLayout1)
        Me.trgPercursos.LineInsertType = SUControls.SUGridLineInsertType.sugt_DOWN
        Me.trgPercursos.Location = New System.Drawing.Point(88, 32)
        Me.trgPercursos.Name = "trgPercursos"
        Me.trgPercursos.RemoveEmptyRowOnExit = True
        Me.trgPercursos.Size = New System.Drawing.Size(224, 88)
        Me.trgPercursos.TabIndex = 44
        Me.trgPercursos.Visible = False
        '
        'optEmpresa
        '
        Me.optEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.optEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optEmpresa.Location = New System.Drawing.Point(10, 28)
        Me.optEmpresa.Name = "optEmpresa"
        Me.optEmpresa.Size = New System.Drawing.Size(79, 18)
        Me.optEmpresa.TabIndex = 0
        Me.optEmpresa.Text = "E&mpresa"
        Me.optEmpresa.UseVisualStyleBackColor = False
        '
        'optFilial
        '
        Me.optFilial.BackColor = System.Drawing.SystemColors.Control
        Me.optFilial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFilial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFilial.Location = New System.Drawing.Point(10, 64)
        Me.optFilial.Name = "optFilial"
        Me.optFilial.Size = New System.Drawing.Size(113, 19)
        Me.optFilial.TabIndex = 1
        Me.optFilial.TabStop = True
        Me.optFilial.Text = "L&otação"
        Me.optFilial.UseVisualStyleBackColor = False
        '
        'mskCdNivel
        '
        Me.mskCdNivel.Caption = "Nível:"
        Me.mskCdNivel.ConsiderNullAsZero = False
        Me.mskCdNivel.DataType = SUControls.SUMaskDataType.sutDataInteger
        Me.mskCdNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdNivel.HelpButton = True
        Me.mskCdNivel.KeyPreview = True
        Me.mskCdNivel.Location = New System.Drawing.Point(51, 84)
        Me.mskCdNivel.Mask = "#0"
        Me.mskCdNivel.Name = "mskCdNivel"
        Me.mskCdNivel.Scrollbars = SUControls.SUMaskScrollbars.sutHorizontal
        Me.mskCdNivel.Size = New System.Drawing.Size(80, 20)
        Me.mskCdNivel.TabIndex = 2
        Me.mskCdNivel.Visible = False
        '
        'lblDsNivel
        '
        Me.lblDsNivel.BackColor = System.Drawing.SystemColors.Control
        Me.lblDsNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsNivel.Location = New System.Drawing.Point(132, 87)
        Me.lblDsNivel.Name = "lblDsNivel"
        Me.lblDsNivel.Size = New System.Drawing.Size(236, 18)
        Me.lblDsNivel.TabIndex = 30
        Me.lblDsNivel.Visible = False
        '
        'trgPercentual
        '
        Me.trgPercentual.AutoRedraw = True
        Me.trgPercentual.Editable = True
        Me.trgPercentual.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPercentual.KeyPreview = True
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.sual_Left
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Lotação"
        SUGridColumn4.Length = 30
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sugs_NO
        SUGridVListItem5.Data = "A"
        SUGridVListItem5.Text = "A"
        SUGridColumn4.VList.Add(SUGridVListItem5)
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 29
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.sual_Left
        SUGridColumn5.Header = "Nome"
        SUGridColumn5.Length = 0
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sugs_NO
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 40
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.sual_Center
        SUGridColumn6.DataType = SUControls.SUGridColumnDataType.sugcd_INTEGER
        SUGridColumn6.Editable = True
        SUGridColumn6.Header = "%"
        SUGridColumn6.LeaveIfEmpty = True
        SUGridColumn6.LeaveIfZero = True
        SUGridColumn6.Length = 0
        SUGridColumn6.Mask = "##0.00"
        SUGridColumn6.Required = True
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sugs_NO
        SUGridVListItem6.Data = "N 3,2"
        SUGridVListItem6.Text = "N"
        SUGridVListItem7.Data = "O"
        SUGridVListItem7.Text = "O"
        SUGridVListItem8.Data = "S"
        SUGridVListItem8.Text = "S"
        SUGridColumn6.VList.Add(SUGridVListItem6)
        SUGridColumn6.VList.Add(SUGridVListItem7)
        SUGridColumn6.VList.Add(SUGridVListItem8)
        SUGridColumn6.VListDefault = 1
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 5
        SUGridColumn6.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn4)
        SUGridLayout2.Columns.Add(SUGridColumn5)
        SUGridLayout2.Columns.Add(SUGridColumn6)
        Me.trgPercentual.Layouts.Add(SUGridLayout2)
        Me.trgPercentual.LineInsertType = SUControls.SUGridLineInsertType.sugt_DOWN
        Me.trgPercentual.Location = New System.Drawing.Point(32, 139)
        Me.trgPercentual.Name = "trgPercentual"
        Me.trgPercentual.RemoveEmptyRowOnExit = True
        Me.trgPercentual.Size = New System.Drawing.Size(508, 124)
        Me.trgPercentual.TabIndex = 3
        Me.trgPercentual.Visible = False
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.picDistinto)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(589, 282)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Apuração por Períodos Distintos"
        '
        'picDistinto
        '
        Me.picDistinto.BackColor = System.Drawing.SystemColors.Control
        Me.picDistinto.BorderStyle = CType(1, Short)
        Me.picDistinto.Controls.Add(Me.chkDistinto)
        Me.picDistinto.Controls.Add(Me.fraDistinto)
        Me.picDistinto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picDistinto.ForeColor = System.Drawing.SystemColors.Control
        Me.picDistinto.Location = New System.Drawing.Point(4, 4)
        Me.picDistinto.Name = "picDistinto"
        Me.picDistinto.ScaleHeight = 4209.744!
        Me.picDistinto.ScaleMode = CType(0, Short)
        Me.picDistinto.ScaleWidth = 8549.895!
        Me.picDistinto.Size = New System.Drawing.Size(572, 269)
        Me.picDistinto.TabIndex = 4
        Me.picDistinto.TabStop = False
        Me.picDistinto.Visible = False
        '
        'chkDistinto
        '
        Me.chkDistinto.BackColor = System.Drawing.SystemColors.Control
        Me.chkDistinto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDistinto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDistinto.Location = New System.Drawing.Point(240, 24)
        Me.chkDistinto.Name = "chkDistinto"
        Me.chkDistinto.Size = New System.Drawing.Size(170, 18)
        Me.chkDistinto.TabIndex = 4
        Me.chkDistinto.Text = "&Considera Período Distinto"
        Me.chkDistinto.UseVisualStyleBackColor = False
        '
        'fraDistinto
        '
        Me.fraDistinto.BackColor = System.Drawing.SystemColors.Control
        Me.fraDistinto.Controls.Add(Me.Frame5)
        Me.fraDistinto.Controls.Add(Me.Frame4)
        Me.fraDistinto.Controls.Add(Me.Frame3)
        Me.fraDistinto.Controls.Add(Me.Frame2)
        Me.fraDistinto.Controls.Add(Me.chkInFerias)
        Me.fraDistinto.Controls.Add(Me.chkInAfastamento)
        Me.fraDistinto.Controls.Add(Me.chkInFeriado)
        Me.fraDistinto.Controls.Add(Me.chkInFalta)
        Me.fraDistinto.Controls.Add(Me.Label1)
        Me.fraDistinto.Controls.Add(Me.lblLabel1i4)
        Me.fraDistinto.Controls.Add(Me.lblLabel1i3)
        Me.fraDistinto.Controls.Add(Me.lblLabel1i2)
        Me.fraDistinto.Controls.Add(Me.lblLabel1i1)
        Me.fraDistinto.Controls.Add(Me.lblLabel2)
        Me.fraDistinto.Controls.Add(Me.lblLabel1i0)
        Me.fraDistinto.Controls.Add(Me.lbldtApuracao)
        Me.fraDistinto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDistinto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDistinto.Location = New System.Drawing.Point(9, 57)
        Me.fraDistinto.Name = "fraDistinto"
        Me.fraDistinto.Size = New System.Drawing.Size(553, 188)
        Me.fraDistinto.TabIndex = 5
        Me.fraDistinto.TabStop = False
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.Add(Me.cboDtFalta)
        Me.Frame5.Controls.Add(Me.chkFaltasMesAnt)
        Me.Frame5.Controls.Add(Me.chkFaltasMesSeg)
        Me.Frame5.Controls.Add(Me.mskDiaInicioFaltas)
        Me.Frame5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(102, 143)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(417, 34)
        Me.Frame5.TabIndex = 21
        Me.Frame5.TabStop = False
        '
        'cboDtFalta
        '
        Me.cboDtFalta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDtFalta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDtFalta.Location = New System.Drawing.Point(304, 9)
        Me.cboDtFalta.Name = "cboDtFalta"
        Me.cboDtFalta.Size = New System.Drawing.Size(108, 21)
        Me.cboDtFalta.Style = CType(2, Short)
        Me.cboDtFalta.TabIndex = 24
        '
        'chkFaltasMesAnt
        '
        Me.chkFaltasMesAnt.BackColor = System.Drawing.SystemColors.Control
        Me.chkFaltasMesAnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFaltasMesAnt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFaltasMesAnt.Location = New System.Drawing.Point(125, 11)
        Me.chkFaltasMesAnt.Name = "chkFaltasMesAnt"
        Me.chkFaltasMesAnt.Size = New System.Drawing.Size(26, 18)
        Me.chkFaltasMesAnt.TabIndex = 22
        Me.chkFaltasMesAnt.UseVisualStyleBackColor = False
        '
        'chkFaltasMesSeg
        '
        Me.chkFaltasMesSeg.BackColor = System.Drawing.SystemColors.Control
        Me.chkFaltasMesSeg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFaltasMesSeg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFaltasMesSeg.Location = New System.Drawing.Point(237, 11)
        Me.chkFaltasMesSeg.Name = "chkFaltasMesSeg"
        Me.chkFaltasMesSeg.Size = New System.Drawing.Size(26, 18)
        Me.chkFaltasMesSeg.TabIndex = 23
        Me.chkFaltasMesSeg.UseVisualStyleBackColor = False
        '
        'mskDiaInicioFaltas
        '
        Me.mskDiaInicioFaltas.ConsiderNullAsZero = False
        Me.mskDiaInicioFaltas.DataType = SUControls.SUMaskDataType.sutDataInteger
        Me.mskDiaInicioFaltas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDiaInicioFaltas.KeyPreview = True
        Me.mskDiaInicioFaltas.Location = New System.Drawing.Point(5, 9)
        Me.mskDiaInicioFaltas.Mask = "#0"
        Me.mskDiaInicioFaltas.Name = "mskDiaInicioFaltas"
        Me.mskDiaInicioFaltas.Scrollbars = SUControls.SUMaskScrollbars.sutHorizontal
        Me.mskDiaInicioFaltas.Size = New System.Drawing.Size(24, 20)
        Me.mskDiaInicioFaltas.TabIndex = 21
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.cboDtAfastamento)
        Me.Frame4.Controls.Add(Me.chkAfastMesAnt)
        Me.Frame4.Controls.Add(Me.chkAfastMesSeg)
        Me.Frame4.Controls.Add(Me.mskDiaInicioAfastamento)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(102, 103)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(417, 34)
        Me.Frame4.TabIndex = 16
        Me.Frame4.TabStop = False
        '
        'cboDtAfastamento
        '
        Me.cboDtAfastamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDtAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDtAfastamento.Location = New System.Drawing.Point(304, 9)
        Me.cboDtAfastamento.Name = "cboDtAfastamento"
        Me.cboDtAfastamento.Size = New System.Drawing.Size(108, 21)
        Me.cboDtAfastamento.Style = CType(2, Short)
        Me.cboDtAfastamento.TabIndex = 19
        '
        'chkAfastMesAnt
        '
        Me.chkAfastMesAnt.BackColor = System.Drawing.SystemColors.Control
        Me.chkAfastMesAnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAfastMesAnt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAfastMesAnt.Location = New System.Drawing.Point(125, 13)
        Me.chkAfastMesAnt.Name = "chkAfastMesAnt"
        Me.chkAfastMesAnt.Size = New System.Drawing.Size(26, 18)
        Me.chkAfastMesAnt.TabIndex = 17
        Me.chkAfastMesAnt.UseVisualStyleBackColor = False
        '
        'chkAfastMesSeg
        '
        Me.chkAfastMesSeg.BackColor = System.Drawing.SystemColors.Control
        Me.chkAfastMesSeg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAfastMesSeg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAfastMesSeg.Location = New System.Drawing.Point(237, 13)
        Me.chkAfastMesSeg.Name = "chkAfastMesSeg"
        Me.chkAfastMesSeg.Size = New System.Drawing.Size(26, 18)
        Me.chkAfastMesSeg.TabIndex = 18
        Me.chkAfastMesSeg.UseVisualStyleBackColor = False
        '
        'mskDiaInicioAfastamento
        '
        Me.mskDiaInicioAfastamento.ConsiderNullAsZero = False
        Me.mskDiaInicioAfastamento.DataType = SUControls.SUMaskDataType.sutDataInteger
        Me.mskDiaInicioAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDiaInicioAfastamento.KeyPreview = True
        Me.mskDiaInicioAfastamento.Location = New System.Drawing.Point(5, 9)
        Me.mskDiaInicioAfastamento.Mask = "#0"
        Me.mskDiaInicioAfastamento.Name = "mskDiaInicioAfastamento"
        Me.mskDiaInicioAfastamento.Scrollbars = SUControls.SUMaskScrollbars.sutHorizontal
        Me.mskDiaInicioAfastamento.Size = New System.Drawing.Size(24, 20)
        Me.mskDiaInicioAfastamento.TabIndex = 16
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.cboDtFeriado)
        Me.Frame3.Controls.Add(Me.chkFeriadoMesAnt)
        Me.Frame3.Controls.Add(Me.chkFeriadoMesSeg)
        Me.Frame3.Controls.Add(Me.mskDiaInicioFeriado)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(102, 64)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(417, 34)
        Me.Frame3.TabIndex = 11
        Me.Frame3.TabStop = False
        '
        'cboDtFeriado
        '
        Me.cboDtFeriado.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDtFeriado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDtFeriado.Location = New System.Drawing.Point(304, 9)
        Me.cboDtFeriado.Name = "cboDtFeriado"
        Me.cboDtFeriado.Size = New System.Drawing.Size(108, 21)
        Me.cboDtFeriado.Style = CType(2, Short)
        Me.cboDtFeriado.TabIndex = 14
        '
        'chkFeriadoMesAnt
        '
        Me.chkFeriadoMesAnt.BackColor = System.Drawing.SystemColors.Control
        Me.chkFeriadoMesAnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFeriadoMesAnt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFeriadoMesAnt.Location = New System.Drawing.Point(125, 12)
        Me.chkFeriadoMesAnt.Name = "chkFeriadoMesAnt"
        Me.chkFeriadoMesAnt.Size = New System.Drawing.Size(26, 18)
        Me.chkFeriadoMesAnt.TabIndex = 12
        Me.chkFeriadoMesAnt.UseVisualStyleBackColor = False
        '
        'chkFeriadoMesSeg
        '
        Me.chkFeriadoMesSeg.BackColor = System.Drawing.SystemColors.Control
        Me.chkFeriadoMesSeg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFeriadoMesSeg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFeriadoMesSeg.Location = New System.Drawing.Point(237, 12)
        Me.chkFeriadoMesSeg.Name = "chkFeriadoMesSeg"
        Me.chkFeriadoMesSeg.Size = New System.Drawing.Size(26, 18)
        Me.chkFeriadoMesSeg.TabIndex = 13
        Me.chkFeriadoMesSeg.UseVisualStyleBackColor = False
        '
        'mskDiaInicioFeriado
        '
        Me.mskDiaInicioFeriado.ConsiderNullAsZero = False
        Me.mskDiaInicioFeriado.DataType = SUControls.SUMaskDataType.sutDataInteger
        Me.mskDiaInicioFeriado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDiaInicioFeriado.KeyPreview = True
        Me.mskDiaInicioFeriado.Location = New System.Drawing.Point(5, 9)
        Me.mskDiaInicioFeriado.Mask = "#0"
        Me.mskDiaInicioFeriado.Name = "mskDiaInicioFeriado"
        Me.mskDiaInicioFeriado.Scrollbars = SUControls.SUMaskScrollbars.sutHorizontal
        Me.mskDiaInicioFeriado.Size = New System.Drawing.Size(24, 20)
        Me.mskDiaInicioFeriado.TabIndex = 11
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.cboDtFerias)
        Me.Frame2.Controls.Add(Me.chkFeriasMesAnt)
        Me.Frame2.Controls.Add(Me.chkFeriasMesSeg)
        Me.Frame2.Controls.Add(Me.mskDiaInicioFerias)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(102, 24)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(417, 34)
        Me.Frame2.TabIndex = 6
        Me.Frame2.TabStop = False
        '
        'cboDtFerias
        '
        Me.cboDtFerias.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDtFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDtFerias.Location = New System.Drawing.Point(304, 9)
        Me.cboDtFerias.Name = "cboDtFerias"
        Me.cboDtFerias.Size = New System.Drawing.Size(108, 21)
        Me.cboDtFerias.Style = CType(2, Short)
        Me.cboDtFerias.TabIndex = 9
        '
        'chkFeriasMesAnt
        '
        Me.chkFeriasMesAnt.BackColor = System.Drawing.SystemColors.Control
        Me.chkFeriasMesAnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFeriasMesAnt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFeriasMesAnt.Location = New System.Drawing.Point(125, 12)
        Me.chkFeriasMesAnt.Name = "chkFeriasMesAnt"
        Me.chkFeriasMesAnt.Size = New System.Drawing.Size(26, 18)
        Me.chkFeriasMesAnt.TabIndex = 7
        Me.chkFeriasMesAnt.UseVisualStyleBackColor = False
        '
        'chkFeriasMesSeg
        '
        Me.chkFeriasMesSeg.BackColor = System.Drawing.SystemColors.Control
        Me.chkFeriasMesSeg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFeriasMesSeg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFeriasMesSeg.Location = New System.Drawing.Point(237, 12)
        Me.chkFeriasMesSeg.Name = "chkFeriasMesSeg"
        Me.chkFeriasMesSeg.Size = New System.Drawing.Size(26, 18)
        Me.chkFeriasMesSeg.TabIndex = 8
        Me.chkFeriasMesSeg.UseVisualStyleBackColor = False
        '
        'mskDiaInicioFerias
        '
        Me.mskDiaInicioFerias.ConsiderNullAsZero = False
        Me.mskDiaInicioFerias.DataType = SUControls.SUMaskDataType.sutDataInteger
        Me.mskDiaInicioFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDiaInicioFerias.KeyPreview = True
        Me.mskDiaInicioFerias.Location = New System.Drawing.Point(5, 9)
        Me.mskDiaInicioFerias.Mask = "#0"
        Me.mskDiaInicioFerias.Name = "mskDiaInicioFerias"
        Me.mskDiaInicioFerias.Scrollbars = SUControls.SUMaskScrollbars.sutHorizontal
        Me.mskDiaInicioFerias.Size = New System.Drawing.Size(24, 20)
        Me.mskDiaInicioFerias.TabIndex = 6
        '
        'chkInFerias
        '
        Me.chkInFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkInFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInFerias.Location = New System.Drawing.Point(-24, 32)
        Me.chkInFerias.Name = "chkInFerias"
        Me.chkInFerias.Size = New System.Drawing.Size(58, 18)
        Me.chkInFerias.TabIndex = 5
        Me.chkInFerias.Text = "Fé&rias"
        Me.chkInFerias.UseVisualStyleBackColor = False
        Me.chkInFerias.Visible = False
        '
        'chkInAfastamento
        '
        Me.chkInAfastamento.BackColor = System.Drawing.SystemColors.Control
        Me.chkInAfastamento.Enabled = False
        Me.chkInAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInAfastamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInAfastamento.Location = New System.Drawing.Point(-56, 96)
        Me.chkInAfastamento.Name = "chkInAfastamento"
        Me.chkInAfastamento.Size = New System.Drawing.Size(97, 18)
        Me.chkInAfastamento.TabIndex = 20
        Me.chkInAfastamento.Text = "Afas&tamentos"
        Me.chkInAfastamento.UseVisualStyleBackColor = False
        Me.chkInAfastamento.Visible = False
        '
        'chkInFeriado
        '
        Me.chkInFeriado.BackColor = System.Drawing.SystemColors.Control
        Me.chkInFeriado.Enabled = False
        Me.chkInFeriado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInFeriado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInFeriado.Location = New System.Drawing.Point(-40, 56)
        Me.chkInFeriado.Name = "chkInFeriado"
        Me.chkInFeriado.Size = New System.Drawing.Size(82, 18)
        Me.chkInFeriado.TabIndex = 10
        Me.chkInFeriado.Text = "Feria&dos"
        Me.chkInFeriado.UseVisualStyleBackColor = False
        Me.chkInFeriado.Visible = False
        '
        'chkInFalta
        '
        Me.chkInFalta.BackColor = System.Drawing.SystemColors.Control
        Me.chkInFalta.Enabled = False
        Me.chkInFalta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInFalta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInFalta.Location = New System.Drawing.Point(-24, 128)
        Me.chkInFalta.Name = "chkInFalta"
        Me.chkInFalta.Size = New System.Drawing.Size(66, 18)
        Me.chkInFalta.TabIndex = 25
        Me.chkInFalta.Text = "Faltas"
        Me.chkInFalta.UseVisualStyleBackColor = False
        Me.chkInFalta.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = CType(0, Short)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(416, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 13)
        Me.Label1.TabIndex = 43
        Me.Label1.Text = "Com Base na Data"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLabel1i4
        '
        Me.lblLabel1i4.AutoSize = True
        Me.lblLabel1i4.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabel1i4.BackStyle = CType(0, Short)
        Me.lblLabel1i4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabel1i4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel1i4.Location = New System.Drawing.Point(63, 157)
        Me.lblLabel1i4.Name = "lblLabel1i4"
        Me.lblLabel1i4.Size = New System.Drawing.Size(38, 13)
        Me.lblLabel1i4.TabIndex = 38
        Me.lblLabel1i4.Text = "Faltas:"
        Me.lblLabel1i4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLabel1i3
        '
        Me.lblLabel1i3.AutoSize = True
        Me.lblLabel1i3.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabel1i3.BackStyle = CType(0, Short)
        Me.lblLabel1i3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabel1i3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel1i3.Location = New System.Drawing.Point(32, 117)
        Me.lblLabel1i3.Name = "lblLabel1i3"
        Me.lblLabel1i3.Size = New System.Drawing.Size(69, 13)
        Me.lblLabel1i3.TabIndex = 37
        Me.lblLabel1i3.Text = "Afastamento:"
        Me.lblLabel1i3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLabel1i2
        '
        Me.lblLabel1i2.AutoSize = True
        Me.lblLabel1i2.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabel1i2.BackStyle = CType(0, Short)
        Me.lblLabel1i2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabel1i2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel1i2.Location = New System.Drawing.Point(56, 77)
        Me.lblLabel1i2.Name = "lblLabel1i2"
        Me.lblLabel1i2.Size = New System.Drawing.Size(45, 13)
        Me.lblLabel1i2.TabIndex = 36
        Me.lblLabel1i2.Text = "Feriado:"
        Me.lblLabel1i2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLabel1i1
        '
        Me.lblLabel1i1.AutoSize = True
        Me.lblLabel1i1.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabel1i1.BackStyle = CType(0, Short)
        Me.lblLabel1i1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabel1i1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel1i1.Location = New System.Drawing.Point(63, 36)
        Me.lblLabel1i1.Name = "lblLabel1i1"
        Me.lblLabel1i1.Size = New System.Drawing.Size(38, 13)
        Me.lblLabel1i1.TabIndex = 35
        Me.lblLabel1i1.Text = "Férias:"
        Me.lblLabel1i1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLabel2
        '
        Me.lblLabel2.AutoSize = True
        Me.lblLabel2.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabel2.BackStyle = CType(0, Short)
        Me.lblLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel2.Location = New System.Drawing.Point(315, 10)
        Me.lblLabel2.Name = "lblLabel2"
        Me.lblLabel2.Size = New System.Drawing.Size(72, 13)
        Me.lblLabel2.TabIndex = 34
        Me.lblLabel2.Text = "Mês Seguinte"
        Me.lblLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblLabel1i0
        '
        Me.lblLabel1i0.AutoSize = True
        Me.lblLabel1i0.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabel1i0.BackStyle = CType(0, Short)
        Me.lblLabel1i0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabel1i0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel1i0.Location = New System.Drawing.Point(218, 10)
        Me.lblLabel1i0.Name = "lblLabel1i0"
        Me.lblLabel1i0.Size = New System.Drawing.Size(49, 13)
        Me.lblLabel1i0.TabIndex = 33
        Me.lblLabel1i0.Text = "Mês Ant."
        Me.lblLabel1i0.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldtApuracao
        '
        Me.lbldtApuracao.AutoSize = True
        Me.lbldtApuracao.BackColor = System.Drawing.SystemColors.Control
        Me.lbldtApuracao.BackStyle = CType(0, Short)
        Me.lbldtApuracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldtApuracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldtApuracao.Location = New System.Drawing.Point(96, 8)
        Me.lbldtApuracao.Name = "lbldtApuracao"
        Me.lbldtApuracao.Size = New System.Drawing.Size(53, 13)
        Me.lbldtApuracao.TabIndex = 32
        Me.lbldtApuracao.Text = "Dia Início"
        Me.lbldtApuracao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, Short)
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
        SUButtonBarButton3.AccessKey = "I"
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Text = "Imprime"
        SUButtonBarButton4.AccessKey = "L"
        SUButtonBarButton4.CausesValidation = False
        SUButtonBarButton4.Default = True
        SUButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(602, 39)
        Me.sbbButtonBar.TabIndex = 15
        '
        'frmInstalValeTransporte
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(602, 353)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.HelpContextID = 11220
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(201, 128)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmInstalValeTransporte"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização Vale Transporte"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picPercentual, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPercentual.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.trgPercursos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdNivel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgPercentual, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.picDistinto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picDistinto.ResumeLayout(False)
        Me.fraDistinto.ResumeLayout(False)
        Me.fraDistinto.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        CType(Me.mskDiaInicioFaltas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame4.ResumeLayout(False)
        CType(Me.mskDiaInicioAfastamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3.ResumeLayout(False)
        CType(Me.mskDiaInicioFeriado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        CType(Me.mskDiaInicioFerias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

    Public WithEvents picTabs As SUControls.SUTab
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents picPercentual As SUControls.SUPictureBox
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents trgPercursos As SUControls.SUGrid
    Public WithEvents optEmpresa As SUControls.SUOptionButton
    Public WithEvents optFilial As SUControls.SUOptionButton
    Public WithEvents mskCdNivel As SUControls.SUMask
    Public WithEvents lblDsNivel As SUControls.SULabel
    Public WithEvents trgPercentual As SUControls.SUGrid
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents picDistinto As SUControls.SUPictureBox
    Public WithEvents chkDistinto As SUControls.SUCheckBox
    Public WithEvents fraDistinto As SUControls.SUFrame
    Public WithEvents Frame5 As SUControls.SUFrame
    Public WithEvents cboDtFalta As SUControls.SUComboBox
    Public WithEvents chkFaltasMesAnt As SUControls.SUCheckBox
    Public WithEvents chkFaltasMesSeg As SUControls.SUCheckBox
    Public WithEvents mskDiaInicioFaltas As SUControls.SUMask
    Public WithEvents Frame4 As SUControls.SUFrame
    Public WithEvents cboDtAfastamento As SUControls.SUComboBox
    Public WithEvents chkAfastMesAnt As SUControls.SUCheckBox
    Public WithEvents chkAfastMesSeg As SUControls.SUCheckBox
    Public WithEvents mskDiaInicioAfastamento As SUControls.SUMask
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents cboDtFeriado As SUControls.SUComboBox
    Public WithEvents chkFeriadoMesAnt As SUControls.SUCheckBox
    Public WithEvents chkFeriadoMesSeg As SUControls.SUCheckBox
    Public WithEvents mskDiaInicioFeriado As SUControls.SUMask
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents cboDtFerias As SUControls.SUComboBox
    Public WithEvents chkFeriasMesAnt As SUControls.SUCheckBox
    Public WithEvents chkFeriasMesSeg As SUControls.SUCheckBox
    Public WithEvents mskDiaInicioFerias As SUControls.SUMask
    Public WithEvents chkInFerias As SUControls.SUCheckBox
    Public WithEvents chkInAfastamento As SUControls.SUCheckBox
    Public WithEvents chkInFeriado As SUControls.SUCheckBox
    Public WithEvents chkInFalta As SUControls.SUCheckBox
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents lblLabel1i4 As SUControls.SULabel
    Public WithEvents lblLabel1i3 As SUControls.SULabel
    Public WithEvents lblLabel1i2 As SUControls.SULabel
    Public WithEvents lblLabel1i1 As SUControls.SULabel
    Public WithEvents lblLabel2 As SUControls.SULabel
    Public WithEvents lblLabel1i0 As SUControls.SULabel
    Public WithEvents lbldtApuracao As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
