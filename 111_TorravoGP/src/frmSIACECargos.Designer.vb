<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSIACECargos

    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrSIACECargos)

    Private components As System.ComponentModel.IContainer

    'Descrição:  Método de tratamento de Dispose do objeto 
    'Parametros: 
    '   Entradas: Flag de dispose 
    '   Saídas: N/A 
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

    'Descrição: Faz a inicialização grafica dos componentes contidos nesta tela 
    'Parametros: 
    '   Entradas: N/A 
    '   Saídas: N/A 
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraOutros = New SUControls.SUFrame()
        Me.tgrOut = New SUControls.SUGrid()
        Me.fraSecretarios = New SUControls.SUFrame()
        Me.tgrSec = New SUControls.SUGrid()
        Me.mskcdCargoPrefeito = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdCargoVice = New SUControls.SUMask()
        Me.fraOutros.SuspendLayout()
        CType(Me.tgrOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraSecretarios.SuspendLayout()
        CType(Me.tgrSec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCargoPrefeito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdCargoVice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraOutros
        '
        Me.fraOutros.BackColor = System.Drawing.SystemColors.Control
        Me.fraOutros.Controls.Add(Me.tgrOut)
        Me.fraOutros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOutros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOutros.Location = New System.Drawing.Point(16, 248)
        Me.fraOutros.Name = "fraOutros"
        Me.fraOutros.Size = New System.Drawing.Size(425, 129)
        Me.fraOutros.TabIndex = 5
        Me.fraOutros.TabStop = False
        Me.fraOutros.Text = "Cargos dos Outros Agentes Políticos"
        '
        'tgrOut
        '
        Me.tgrOut.AutoRedraw = True
        Me.tgrOut.Editable = True
        Me.tgrOut.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrOut.HelpContextID = 204000
        Me.tgrOut.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.RightJustify
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Número
        SUGridColumn1.Editable = True
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.Header = "Cargo"
        SUGridColumn1.HelpButton = True
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "####"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 10
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.Header = "Descrição"
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "A"
        SUGridVListItem1.Text = "A"
        SUGridColumn2.VList.Add(SUGridVListItem1)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 40
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.tgrOut.Layouts.Add(SUGridLayout1)
        Me.tgrOut.LineInsertType = SUControls.SUGridLineInsertType.Before
        Me.tgrOut.Location = New System.Drawing.Point(8, 16)
        Me.tgrOut.Name = "tgrOut"
        Me.tgrOut.RemoveEmptyRowOnExit = True
        Me.tgrOut.Size = New System.Drawing.Size(407, 106)
        Me.tgrOut.TabIndex = 6
        '
        'fraSecretarios
        '
        Me.fraSecretarios.BackColor = System.Drawing.SystemColors.Control
        Me.fraSecretarios.Controls.Add(Me.tgrSec)
        Me.fraSecretarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSecretarios.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSecretarios.Location = New System.Drawing.Point(16, 104)
        Me.fraSecretarios.Name = "fraSecretarios"
        Me.fraSecretarios.Size = New System.Drawing.Size(425, 129)
        Me.fraSecretarios.TabIndex = 3
        Me.fraSecretarios.TabStop = False
        Me.fraSecretarios.Text = "Cargos dos Secretários"
        '
        'tgrSec
        '
        Me.tgrSec.AutoRedraw = True
        Me.tgrSec.Editable = True
        Me.tgrSec.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrSec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrSec.HelpContextID = 204000
        Me.tgrSec.KeyPreview = True
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.RightJustify
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Número
        SUGridColumn3.Editable = True
        SUGridColumn3.Field = "cdVerba"
        SUGridColumn3.Header = "Cargo"
        SUGridColumn3.HelpButton = True
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "####"
        SUGridColumn3.Required = True
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 10
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.LeftJustify
        SUGridColumn4.Field = "dsVerba"
        SUGridColumn4.Header = "Descrição"
        SUGridColumn4.Length = 0
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem2.Data = "A"
        SUGridVListItem2.Text = "A"
        SUGridColumn4.VList.Add(SUGridVListItem2)
        SUGridColumn4.VListDefault = 1
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 40
        SUGridColumn4.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn3)
        SUGridLayout2.Columns.Add(SUGridColumn4)
        Me.tgrSec.Layouts.Add(SUGridLayout2)
        Me.tgrSec.LineInsertType = SUControls.SUGridLineInsertType.Before
        Me.tgrSec.Location = New System.Drawing.Point(8, 16)
        Me.tgrSec.Name = "tgrSec"
        Me.tgrSec.RemoveEmptyRowOnExit = True
        Me.tgrSec.Size = New System.Drawing.Size(407, 106)
        Me.tgrSec.TabIndex = 4
        '
        'mskcdCargoPrefeito
        '
        Me.mskcdCargoPrefeito.Caption = "Cargo do Prefeito:"
        Me.mskcdCargoPrefeito.ConsiderNullAsZero = False
        Me.mskcdCargoPrefeito.DataType = SUControls.SUMaskDataType.Numérico
        Me.mskcdCargoPrefeito.DescriptionLength = 22
        Me.mskcdCargoPrefeito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCargoPrefeito.HelpButton = True
        Me.mskcdCargoPrefeito.HelpContextID = 317010
        Me.mskcdCargoPrefeito.KeyPreview = True
        Me.mskcdCargoPrefeito.Location = New System.Drawing.Point(32, 48)
        Me.mskcdCargoPrefeito.Mask = "####"
        Me.mskcdCargoPrefeito.Name = "mskcdCargoPrefeito"
        Me.mskcdCargoPrefeito.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdCargoPrefeito.Size = New System.Drawing.Size(406, 20)
        Me.mskcdCargoPrefeito.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(453, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'mskcdCargoVice
        '
        Me.mskcdCargoVice.Caption = "Cargo do Vice-prefeito:"
        Me.mskcdCargoVice.ConsiderNullAsZero = False
        Me.mskcdCargoVice.DataType = SUControls.SUMaskDataType.Numérico
        Me.mskcdCargoVice.DescriptionLength = 22
        Me.mskcdCargoVice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdCargoVice.HelpButton = True
        Me.mskcdCargoVice.HelpContextID = 317010
        Me.mskcdCargoVice.KeyPreview = True
        Me.mskcdCargoVice.Location = New System.Drawing.Point(12, 72)
        Me.mskcdCargoVice.Mask = "####"
        Me.mskcdCargoVice.Name = "mskcdCargoVice"
        Me.mskcdCargoVice.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdCargoVice.Size = New System.Drawing.Size(426, 20)
        Me.mskcdCargoVice.TabIndex = 2
        '
        'frmSIACECargos
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(453, 390)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraOutros)
        Me.Controls.Add(Me.fraSecretarios)
        Me.Controls.Add(Me.mskcdCargoPrefeito)
        Me.Controls.Add(Me.mskcdCargoVice)
        Me.HelpContextID = 317000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(306, 551)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSIACECargos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cargos"
        Me.fraOutros.ResumeLayout(False)
        CType(Me.tgrOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraSecretarios.ResumeLayout(False)
        CType(Me.tgrSec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCargoPrefeito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdCargoVice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraOutros As SUControls.SUFrame
    Public WithEvents tgrOut As SUControls.SUGrid
    Public WithEvents fraSecretarios As SUControls.SUFrame
    Public WithEvents tgrSec As SUControls.SUGrid
    Public WithEvents mskcdCargoPrefeito As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdCargoVice As SUControls.SUMask
End Class
