<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFDConteudoInformado
    Inherits frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFDConteudoInformado))
        Dim GridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.trgGrid = New SUControls.SUGrid
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskDescricao = New SUControls.SUMask
        Me.mskCodigo = New SUControls.SUMask
        CType(Me.trgGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgGrid.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        CType(Me.mskDescricao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCodigo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trgGrid
        '
        Me.trgGrid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgGrid.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgGrid.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgGrid.Layouts.Add(GridLayout1)
        Me.trgGrid.LineInsertType = SUControls.SUGridLineInsertType.giAutomatic
        Me.trgGrid.Location = New System.Drawing.Point(8, 104)
        Me.trgGrid.MarqueeStyle = SUControls.SUGridMarqueeStyle.giDottedCellBorder
        Me.trgGrid.Name = "trgGrid"
        Me.trgGrid.RemoveEmptyRowOnExit = True
        Me.trgGrid.Size = New System.Drawing.Size(669, 232)
        Me.trgGrid.TabIndex = 3
        Me.trgGrid.UserLayout = False
        GridLayout1.Columns.Add(SUGridColumn1)
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.giLeftJustify
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.giCTCheckBox
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.giCTCharacter
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.giFontNormal
        SUGridColumn1.Header = "Descrição"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.giLeftJustify
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.giFontNormal
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 100
        SUGridColumn1.Mask = ""
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.giFixedList
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 100
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(683, 39)
        Me.sbbButtonBar.TabIndex = 1
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.CausesValidation = True
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Enabled = False
        SUButtonBarButton1.Name = "sbbButtonBar_B01"
        SUButtonBarButton1.SeparatorAfter = False
        SUButtonBarButton1.Tag = ""
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton1.Visible = True
        SUButtonBarButton2.AccessKey = "E"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = False
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Exclui"
        SUButtonBarButton2.Visible = True
        SUButtonBarButton3.AccessKey = "L"
        SUButtonBarButton3.CausesValidation = False
        SUButtonBarButton3.Default = True
        SUButtonBarButton3.Enabled = True
        SUButtonBarButton3.Name = "sbbButtonBar_B03"
        SUButtonBarButton3.SeparatorAfter = False
        SUButtonBarButton3.Tag = ""
        SUButtonBarButton3.Text = "Limpa"
        SUButtonBarButton3.Visible = True
        '
        'mskDescricao
        '
        Me.mskDescricao.Caption = "Descrição:"
        Me.mskDescricao.ConsiderNullAsZero = False
        Me.mskDescricao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDescricao.Location = New System.Drawing.Point(8, 72)
        Me.mskDescricao.MaxLength = 30
        Me.mskDescricao.Name = "mskDescricao"
        Me.mskDescricao.Size = New System.Drawing.Size(326, 19)
        Me.mskDescricao.TabIndex = 2
        Me.mskDescricao.Text = ""
        '
        'mskCodigo
        '
        Me.mskCodigo.Alignment = SUControls.SUMaskAlignment.giRightJustify
        Me.mskCodigo.Caption = "Código:"
        Me.mskCodigo.ConsiderNullAsZero = False
        Me.mskCodigo.DataType = SUControls.SUMaskDataType.giMaskDataLong
        Me.mskCodigo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCodigo.HelpButton = True
        Me.mskCodigo.Location = New System.Drawing.Point(24, 48)
        Me.mskCodigo.Mask = "####"
        Me.mskCodigo.Name = "mskCodigo"
        Me.mskCodigo.Size = New System.Drawing.Size(101, 19)
        Me.mskCodigo.TabIndex = 0
        Me.mskCodigo.Text = ""
        '
        'frmFDConteudoInformado
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(683, 341)
        Me.HelpContextID = 969000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(281, 162)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmFDConteudoInformado"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Cadastro de Conteúdo Informado"
        Me.Controls.Add(Me.trgGrid)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDescricao)
        Me.Controls.Add(Me.mskCodigo)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgGrid.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        CType(Me.mskDescricao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCodigo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents trgGrid As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDescricao As SUControls.SUMask
    Public WithEvents mskCodigo As SUControls.SUMask

End Class
