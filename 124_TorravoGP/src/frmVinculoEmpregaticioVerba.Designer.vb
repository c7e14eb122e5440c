<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVinculoEmpregaticioVerba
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
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim XSUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim XSUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim XSUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim XSUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim XSUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim XSUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim XSUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim XSUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim XSUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim XSUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim XSUGridColumn14 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim XSUGridColumn15 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim XSUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim XSUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim XSUGridColumn16 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim XSUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim XSUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim XSUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim XSUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim XSUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.SSTabVerbas = New SUControls.SUTab()
        Me.SSTabVerbas_TabPage0 = New System.Windows.Forms.TabPage()
        Me.trgVerba = New SUControls.SUGrid()
        Me.SSTabVerbas_TabPage1 = New System.Windows.Forms.TabPage()
        Me.trgVerbasAdtoFerias = New SUControls.SUGrid()
        Me.SSTabVerbas_TabPage2 = New System.Windows.Forms.TabPage()
        Me.trgFeriasVencidas = New SUControls.SUGrid()
        Me.SSTabVerbas_TabPage3 = New System.Windows.Forms.TabPage()
        Me.mskcdVerbaMedia13 = New SUControls.SUMask()
        Me.mskcdVerbaMedia = New SUControls.SUMask()
        Me.mskcdVerbaFerias13 = New SUControls.SUMask()
        Me.mskcdVerbaFerias = New SUControls.SUMask()
        Me.mskcdVinculoEmpregaticio = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.SSTabVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas.SuspendLayout()
        Me.SSTabVerbas_TabPage0.SuspendLayout()
        CType(Me.trgVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas_TabPage1.SuspendLayout()
        CType(Me.trgVerbasAdtoFerias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas_TabPage2.SuspendLayout()
        CType(Me.trgFeriasVencidas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabVerbas_TabPage3.SuspendLayout()
        CType(Me.mskcdVerbaMedia13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaFerias13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVerbaFerias, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdVinculoEmpregaticio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTabVerbas
        '
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage0)
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage1)
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage2)
        Me.SSTabVerbas.Controls.Add(Me.SSTabVerbas_TabPage3)
        Me.SSTabVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas.ItemSize = New System.Drawing.Size(62, 20)
        Me.SSTabVerbas.Location = New System.Drawing.Point(4, 80)
        Me.SSTabVerbas.Multiline = True
        Me.SSTabVerbas.Name = "SSTabVerbas"
        Me.SSTabVerbas.SelectedIndex = 0
        Me.SSTabVerbas.ShowToolTips = True
        Me.SSTabVerbas.Size = New System.Drawing.Size(714, 279)
        Me.SSTabVerbas.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.SSTabVerbas.Tab = CType(0, Short)
        Me.SSTabVerbas.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.SSTabVerbas.TabIndex = 3
        Me.SSTabVerbas.TabMaxWidth = 0!
        '
        'SSTabVerbas_TabPage0
        '
        Me.SSTabVerbas_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage0.Controls.Add(Me.trgVerba)
        Me.SSTabVerbas_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage0.Name = "SSTabVerbas_TabPage0"
        Me.SSTabVerbas_TabPage0.Size = New System.Drawing.Size(706, 251)
        Me.SSTabVerbas_TabPage0.TabIndex = 0
        Me.SSTabVerbas_TabPage0.Text = "Geral"
        '
        'trgVerba
        '
        Me.trgVerba.AutoRedraw = True
        Me.trgVerba.Editable = True
        Me.trgVerba.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerba.KeyPreview = True
        XSUGridColumn2.Header = "Origem"
        XSUGridColumn2.Length = 0
        XSUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suNone
        XSUGridColumn2.VListStyle = 0
        XSUGridColumn2.Width = 8
        XSUGridColumn2.ZeroIsValid = False
        XSUGridColumn1.Alignment = SUControls.SUGridAlignment.suLeft
        XSUGridColumn1.Header = "Cat."
        XSUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.suLeft
        XSUGridColumn1.Length = 4
        XSUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suNone
        XSUGridColumn1.VListStyle = 0
        XSUGridColumn1.Width = 4
        XSUGridColumn1.ZeroIsValid = False
        XSUGridColumn3.Alignment = SUControls.SUGridAlignment.suLeft
        XSUGridColumn3.Header = "Ref."
        XSUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.suLeft
        XSUGridColumn3.Length = 4
        XSUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suNone
        XSUGridColumn3.VListStyle = 0
        XSUGridColumn3.Width = 4
        XSUGridColumn3.ZeroIsValid = False
        XSUGridColumn4.Alignment = SUControls.SUGridAlignment.suLeft
        XSUGridColumn4.Header = "Descrição"
        XSUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.suLeft
        XSUGridColumn4.Length = 0
        XSUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.suNone
        XSUGridColumn4.VListStyle = 0
        XSUGridColumn4.Width = 30
        XSUGridColumn4.ZeroIsValid = False
        XSUGridColumn5.Alignment = SUControls.SUGridAlignment.suRight
        XSUGridColumn5.DataType = SUControls.SUGridColumnDataType.suNumeric
        XSUGridColumn5.Editable = True
        XSUGridColumn5.Header = "Destino"
        XSUGridColumn5.LeaveIfEmpty = True
        XSUGridColumn5.LeaveIfZero = True
        XSUGridColumn5.Length = 4
        XSUGridColumn5.Mask = "####"
        XSUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.suNone
        XSUGridColumn5.VListStyle = 0
        XSUGridColumn5.Width = 9
        XSUGridColumn5.ZeroIsValid = True
        XSUGridColumn7.Alignment = SUControls.SUGridAlignment.suLeft
        XSUGridColumn7.Header = "Cat."
        XSUGridColumn7.HeaderAlign = SUControls.SUGridAlignment.suLeft
        XSUGridColumn7.Length = 4
        XSUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.suNone
        XSUGridColumn7.VListStyle = 0
        XSUGridColumn7.Width = 4
        XSUGridColumn7.ZeroIsValid = False
        XSUGridColumn6.Alignment = SUControls.SUGridAlignment.suLeft
        XSUGridColumn6.Header = "Ref."
        XSUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.suLeft
        XSUGridColumn6.Length = 4
        XSUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.suNone
        XSUGridColumn6.VListStyle = 0
        XSUGridColumn6.Width = 4
        XSUGridColumn6.ZeroIsValid = False
        XSUGridColumn8.Alignment = SUControls.SUGridAlignment.suLeft
        XSUGridColumn8.Header = "Descrição"
        XSUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.suLeft
        XSUGridColumn8.Length = 30
        XSUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.suNone
        XSUGridColumn8.VListStyle = 0
        XSUGridColumn8.Width = 28
        XSUGridColumn8.ZeroIsValid = False
        SUGridLayout1.Columns.Add(XSUGridColumn2)
        SUGridLayout1.Columns.Add(XSUGridColumn1)
        SUGridLayout1.Columns.Add(XSUGridColumn3)
        SUGridLayout1.Columns.Add(XSUGridColumn4)
        SUGridLayout1.Columns.Add(XSUGridColumn5)
        SUGridLayout1.Columns.Add(XSUGridColumn7)
        SUGridLayout1.Columns.Add(XSUGridColumn6)
        SUGridLayout1.Columns.Add(XSUGridColumn8)
        Me.trgVerba.Layouts.Add(SUGridLayout1)
        Me.trgVerba.LineInsertType = SUControls.SUGridLineInsertType.suAppend
        Me.trgVerba.Location = New System.Drawing.Point(44, 6)
        Me.trgVerba.Name = "trgVerba"
        Me.trgVerba.RemoveEmptyRowOnExit = True
        Me.trgVerba.Size = New System.Drawing.Size(607, 253)
        Me.trgVerba.TabIndex = 4
        '
        'SSTabVerbas_TabPage1
        '
        Me.SSTabVerbas_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage1.Controls.Add(Me.trgVerbasAdtoFerias)
        Me.SSTabVerbas_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage1.Name = "SSTabVerbas_TabPage1"
        Me.SSTabVerbas_TabPage1.Size = New System.Drawing.Size(706, 251)
        Me.SSTabVerbas_TabPage1.TabIndex = 1
        Me.SSTabVerbas_TabPage1.Text = "Adto Férias Verbas Analíticas"
        '
        'trgVerbasAdtoFerias
        '
        Me.trgVerbasAdtoFerias.AutoRedraw = True
        Me.trgVerbasAdtoFerias.Editable = True
        Me.trgVerbasAdtoFerias.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbasAdtoFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbasAdtoFerias.KeyPreview = True
        XSUGridColumn13.Header = "Situação"
        XSUGridColumn13.Mask = "&&&&&"
        XSUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.suNone
        XSUGridColumn13.VListStyle = 0
        XSUGridColumn13.Width = 25
        XSUGridColumn13.ZeroIsValid = False
        XSUGridColumn12.Header = "Origem"
        XSUGridColumn12.Length = 0
        XSUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.suNone
        XSUGridColumn12.VListStyle = 0
        XSUGridColumn12.Width = 7
        XSUGridColumn12.ZeroIsValid = False
        XSUGridColumn14.Alignment = SUControls.SUGridAlignment.suLeft
        XSUGridColumn14.Header = "Descrição"
        XSUGridColumn14.HeaderAlign = SUControls.SUGridAlignment.suLeft
        XSUGridColumn14.Length = 0
        XSUGridColumn14.Scrollbar = SUControls.SUGridScrollBar.suNone
        XSUGridColumn14.VListStyle = 0
        XSUGridColumn14.Width = 23
        XSUGridColumn14.ZeroIsValid = False
        XSUGridColumn15.Alignment = SUControls.SUGridAlignment.suRight
        XSUGridColumn15.DataType = SUControls.SUGridColumnDataType.suNumeric
        XSUGridColumn15.Editable = True
        XSUGridColumn15.Header = "Destino"
        XSUGridColumn15.LeaveIfZero = True
        XSUGridColumn15.Length = 4
        XSUGridColumn15.Mask = "####"
        XSUGridColumn15.Scrollbar = SUControls.SUGridScrollBar.suNone
        XSUGridColumn15.VListStyle = 0
        XSUGridColumn15.Width = 9
        XSUGridColumn15.ZeroIsValid = True
        XSUGridColumn17.Alignment = SUControls.SUGridAlignment.suLeft
        XSUGridColumn17.Header = "Descrição"
        XSUGridColumn17.HeaderAlign = SUControls.SUGridAlignment.suLeft
        XSUGridColumn17.Length = 30
        XSUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.suNone
        XSUGridColumn17.VListStyle = 0
        XSUGridColumn17.Width = 20
        XSUGridColumn17.ZeroIsValid = False
        XSUGridColumn18.DataType = SUControls.SUGridColumnDataType.suNumeric
        XSUGridColumn18.Editable = True
        XSUGridColumn18.Header = "Líq. Pago"
        XSUGridColumn18.LeaveIfEmpty = True
        XSUGridColumn18.Length = 4
        XSUGridColumn18.Mask = "####"
        XSUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.suNone
        XSUGridColumn18.VListStyle = 0
        XSUGridColumn18.Width = 9
        XSUGridColumn18.ZeroIsValid = False
        XSUGridColumn16.Header = "Descrição"
        XSUGridColumn16.Mask = "&&&&&"
        XSUGridColumn16.Scrollbar = SUControls.SUGridScrollBar.suNone
        XSUGridColumn16.VListStyle = 0
        XSUGridColumn16.Width = 30
        XSUGridColumn16.ZeroIsValid = False
        SUGridLayout2.Columns.Add(XSUGridColumn13)
        SUGridLayout2.Columns.Add(XSUGridColumn12)
        SUGridLayout2.Columns.Add(XSUGridColumn14)
        SUGridLayout2.Columns.Add(XSUGridColumn15)
        SUGridLayout2.Columns.Add(XSUGridColumn17)
        SUGridLayout2.Columns.Add(XSUGridColumn18)
        SUGridLayout2.Columns.Add(XSUGridColumn16)
        Me.trgVerbasAdtoFerias.Layouts.Add(SUGridLayout2)
        Me.trgVerbasAdtoFerias.LineInsertType = SUControls.SUGridLineInsertType.suAppend
        Me.trgVerbasAdtoFerias.Location = New System.Drawing.Point(44, 6)
        Me.trgVerbasAdtoFerias.Name = "trgVerbasAdtoFerias"
        Me.trgVerbasAdtoFerias.RemoveEmptyRowOnExit = True
        Me.trgVerbasAdtoFerias.Size = New System.Drawing.Size(607, 253)
        Me.trgVerbasAdtoFerias.TabIndex = 5
        '
        'SSTabVerbas_TabPage2
        '
        Me.SSTabVerbas_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage2.Controls.Add(Me.trgFeriasVencidas)
        Me.SSTabVerbas_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage2.Name = "SSTabVerbas_TabPage2"
        Me.SSTabVerbas_TabPage2.Size = New System.Drawing.Size(706, 251)
        Me.SSTabVerbas_TabPage2.TabIndex = 2
        Me.SSTabVerbas_TabPage2.Text = "Férias Vencidas na Rescisão"
        '
        'trgFeriasVencidas
        '
        Me.trgFeriasVencidas.AutoRedraw = True
        Me.trgFeriasVencidas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFeriasVencidas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFeriasVencidas.KeyPreview = True
        XSUGridColumn19.Editable = True
        XSUGridColumn19.Length = 0
        XSUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.suNone
        XSUGridColumn19.VListStyle = 0
        XSUGridColumn19.ZeroIsValid = False
        XSUGridColumn20.Editable = True
        XSUGridColumn20.Mask = "&&&&&"
        XSUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.suNone
        XSUGridColumn20.VListStyle = 0
        XSUGridColumn20.ZeroIsValid = False
        SUGridLayout3.Columns.Add(XSUGridColumn19)
        SUGridLayout3.Columns.Add(XSUGridColumn20)
        Me.trgFeriasVencidas.Layouts.Add(SUGridLayout3)
        Me.trgFeriasVencidas.LineInsertType = SUControls.SUGridLineInsertType.suAppend
        Me.trgFeriasVencidas.Location = New System.Drawing.Point(48, 4)
        Me.trgFeriasVencidas.Name = "trgFeriasVencidas"
        Me.trgFeriasVencidas.RemoveEmptyRowOnExit = True
        Me.trgFeriasVencidas.Size = New System.Drawing.Size(607, 253)
        Me.trgFeriasVencidas.TabIndex = 6
        '
        'SSTabVerbas_TabPage3
        '
        Me.SSTabVerbas_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.SSTabVerbas_TabPage3.Controls.Add(Me.mskcdVerbaMedia13)
        Me.SSTabVerbas_TabPage3.Controls.Add(Me.mskcdVerbaMedia)
        Me.SSTabVerbas_TabPage3.Controls.Add(Me.mskcdVerbaFerias13)
        Me.SSTabVerbas_TabPage3.Controls.Add(Me.mskcdVerbaFerias)
        Me.SSTabVerbas_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabVerbas_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.SSTabVerbas_TabPage3.Name = "SSTabVerbas_TabPage3"
        Me.SSTabVerbas_TabPage3.Size = New System.Drawing.Size(706, 251)
        Me.SSTabVerbas_TabPage3.TabIndex = 3
        Me.SSTabVerbas_TabPage3.Text = "Férias em Dobro"
        '
        'mskcdVerbaMedia13
        '
        Me.mskcdVerbaMedia13.Alignment = SUControls.SUMaskAlignment.suRight
        Me.mskcdVerbaMedia13.Caption = "Verba de Média 1/3:"
        Me.mskcdVerbaMedia13.ConsiderNullAsZero = False
        Me.mskcdVerbaMedia13.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskcdVerbaMedia13.DescriptionLength = 30
        Me.mskcdVerbaMedia13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaMedia13.HelpButton = True
        Me.mskcdVerbaMedia13.KeyPreview = True
        Me.mskcdVerbaMedia13.Location = New System.Drawing.Point(20, 108)
        Me.mskcdVerbaMedia13.Mask = "####"
        Me.mskcdVerbaMedia13.Name = "mskcdVerbaMedia13"
        Me.mskcdVerbaMedia13.Scrollbars = SUControls.SUMaskScrollbars.suVerticalScrollbar
        Me.mskcdVerbaMedia13.Size = New System.Drawing.Size(506, 20)
        Me.mskcdVerbaMedia13.TabIndex = 10
        '
        'mskcdVerbaMedia
        '
        Me.mskcdVerbaMedia.Alignment = SUControls.SUMaskAlignment.suRight
        Me.mskcdVerbaMedia.Caption = "Verba de Média:"
        Me.mskcdVerbaMedia.ConsiderNullAsZero = False
        Me.mskcdVerbaMedia.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskcdVerbaMedia.DescriptionLength = 30
        Me.mskcdVerbaMedia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaMedia.HelpButton = True
        Me.mskcdVerbaMedia.KeyPreview = True
        Me.mskcdVerbaMedia.Location = New System.Drawing.Point(40, 84)
        Me.mskcdVerbaMedia.Mask = "####"
        Me.mskcdVerbaMedia.Name = "mskcdVerbaMedia"
        Me.mskcdVerbaMedia.Scrollbars = SUControls.SUMaskScrollbars.suVerticalScrollbar
        Me.mskcdVerbaMedia.Size = New System.Drawing.Size(486, 20)
        Me.mskcdVerbaMedia.TabIndex = 9
        '
        'mskcdVerbaFerias13
        '
        Me.mskcdVerbaFerias13.Alignment = SUControls.SUMaskAlignment.suRight
        Me.mskcdVerbaFerias13.Caption = "Verba de Férias 1/3:"
        Me.mskcdVerbaFerias13.ConsiderNullAsZero = False
        Me.mskcdVerbaFerias13.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskcdVerbaFerias13.DescriptionLength = 30
        Me.mskcdVerbaFerias13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaFerias13.HelpButton = True
        Me.mskcdVerbaFerias13.KeyPreview = True
        Me.mskcdVerbaFerias13.Location = New System.Drawing.Point(20, 60)
        Me.mskcdVerbaFerias13.Mask = "####"
        Me.mskcdVerbaFerias13.Name = "mskcdVerbaFerias13"
        Me.mskcdVerbaFerias13.Scrollbars = SUControls.SUMaskScrollbars.suVerticalScrollbar
        Me.mskcdVerbaFerias13.Size = New System.Drawing.Size(506, 20)
        Me.mskcdVerbaFerias13.TabIndex = 8
        '
        'mskcdVerbaFerias
        '
        Me.mskcdVerbaFerias.Alignment = SUControls.SUMaskAlignment.suRight
        Me.mskcdVerbaFerias.Caption = "Verba de Férias:"
        Me.mskcdVerbaFerias.ConsiderNullAsZero = False
        Me.mskcdVerbaFerias.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskcdVerbaFerias.DescriptionLength = 30
        Me.mskcdVerbaFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVerbaFerias.HelpButton = True
        Me.mskcdVerbaFerias.KeyPreview = True
        Me.mskcdVerbaFerias.Location = New System.Drawing.Point(40, 36)
        Me.mskcdVerbaFerias.Mask = "####"
        Me.mskcdVerbaFerias.Name = "mskcdVerbaFerias"
        Me.mskcdVerbaFerias.Scrollbars = SUControls.SUMaskScrollbars.suVerticalScrollbar
        Me.mskcdVerbaFerias.Size = New System.Drawing.Size(486, 20)
        Me.mskcdVerbaFerias.TabIndex = 7
        Me.mskcdVerbaFerias.Tag = "10"
        '
        'mskcdVinculoEmpregaticio
        '
        Me.mskcdVinculoEmpregaticio.Alignment = SUControls.SUMaskAlignment.suRight
        Me.mskcdVinculoEmpregaticio.Caption = "Vínculo:"
        Me.mskcdVinculoEmpregaticio.ConsiderNullAsZero = False
        Me.mskcdVinculoEmpregaticio.DataType = SUControls.SUMaskDataType.suNumeric
        Me.mskcdVinculoEmpregaticio.DescriptionLength = 40
        Me.mskcdVinculoEmpregaticio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdVinculoEmpregaticio.HelpButton = True
        Me.mskcdVinculoEmpregaticio.KeyPreview = True
        Me.mskcdVinculoEmpregaticio.Location = New System.Drawing.Point(39, 50)
        Me.mskcdVinculoEmpregaticio.Mask = "#0"
        Me.mskcdVinculoEmpregaticio.Name = "mskcdVinculoEmpregaticio"
        Me.mskcdVinculoEmpregaticio.Scrollbars = SUControls.SUMaskScrollbars.suVerticalScrollbar
        Me.mskcdVinculoEmpregaticio.Size = New System.Drawing.Size(535, 20)
        Me.mskcdVinculoEmpregaticio.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        XSUButtonBarButton1.AccessKey = "G"
        XSUButtonBarButton1.Default = True
        XSUButtonBarButton1.Enabled = False
        XSUButtonBarButton1.Text = "Grava"
        XSUButtonBarButton2.AccessKey = "E"
        XSUButtonBarButton2.CausesValidation = False
        XSUButtonBarButton2.Default = True
        XSUButtonBarButton2.Enabled = False
        XSUButtonBarButton2.Text = "Exclui"
        XSUButtonBarButton3.AccessKey = "L"
        XSUButtonBarButton3.CausesValidation = False
        XSUButtonBarButton3.Default = True
        XSUButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(XSUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(XSUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(XSUButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(725, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'frmVinculoEmpregaticioVerba
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(725, 371)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.SSTabVerbas)
        Me.Controls.Add(Me.mskcdVinculoEmpregaticio)
        Me.HelpContextID = 112021
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(183, 145)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmVinculoEmpregaticioVerba"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas por Vínculo Empregatício"
        CType(Me.SSTabVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas.ResumeLayout(False)
        Me.SSTabVerbas_TabPage0.ResumeLayout(False)
        CType(Me.trgVerba, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas_TabPage1.ResumeLayout(False)
        CType(Me.trgVerbasAdtoFerias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas_TabPage2.ResumeLayout(False)
        CType(Me.trgFeriasVencidas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabVerbas_TabPage3.ResumeLayout(False)
        CType(Me.mskcdVerbaMedia13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaMedia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaFerias13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVerbaFerias, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdVinculoEmpregaticio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents SSTabVerbas As SUControls.SUTab
    Public WithEvents SSTabVerbas_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents trgVerba As SUControls.SUGrid
    Public WithEvents SSTabVerbas_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents trgVerbasAdtoFerias As SUControls.SUGrid
    Public WithEvents SSTabVerbas_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents trgFeriasVencidas As SUControls.SUGrid
    Public WithEvents SSTabVerbas_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents mskcdVerbaMedia13 As SUControls.SUMask
    Public WithEvents mskcdVerbaMedia As SUControls.SUMask
    Public WithEvents mskcdVerbaFerias13 As SUControls.SUMask
    Public WithEvents mskcdVerbaFerias As SUControls.SUMask
    Public WithEvents mskcdVinculoEmpregaticio As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
