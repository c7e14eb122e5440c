<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmeSocialRubrica
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        Call InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmeSocialRubrica))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.chkMostraToolTip = New SUControls.SUCheckBox()
        Me.trgRubrica = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgRubrica, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgRubrica.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkMostraToolTip
        '
        Me.chkMostraToolTip.BackColor = System.Drawing.SystemColors.Control
        Me.chkMostraToolTip.DataFormatValues = "5°@°°@°True°@°False°@°°@°0°@°0"
        Me.chkMostraToolTip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMostraToolTip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMostraToolTip.Location = New System.Drawing.Point(712, 39)
        Me.chkMostraToolTip.Name = "chkMostraToolTip"
        Me.chkMostraToolTip.Size = New System.Drawing.Size(229, 18)
        Me.chkMostraToolTip.TabIndex = 2
        Me.chkMostraToolTip.TabStop = False
        Me.chkMostraToolTip.Text = "Mostrar a descrição completa dos campos"
        Me.chkMostraToolTip.Value = 1
        '
        'trgRubrica
        '
        Me.trgRubrica.Editable = True
        Me.trgRubrica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRubrica.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgRubrica.HeaderFontStyle = SUControls.SUGridFontStyle.Bold
        Me.trgRubrica.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgRubrica.Layouts.Add(SUGridLayout1)
        Me.trgRubrica.LineInsertType = SUControls.SUGridLineInsertType.normal
        Me.trgRubrica.Location = New System.Drawing.Point(8, 59)
        Me.trgRubrica.MarqueeStyle = SUControls.SUGridMarqueeStyle.KeepHighlightHorizontal
        Me.trgRubrica.Name = "trgRubrica"
        Me.trgRubrica.Size = New System.Drawing.Size(921, 502)
        Me.trgRubrica.TabIndex = 0
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.ColumnType = SUControls.SUGridColumnType.Numeric
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.Char
        SUGridColumn1.Editable = True
        SUGridColumn1.FetchAttributes = False
        SUGridColumn1.Field = ""
        SUGridColumn1.FontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn1.Header = ""
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Normal
        SUGridColumn1.HelpButton = False
        SUGridColumn1.HelpContextID = 0
        SUGridColumn1.LeaveIfEmpty = False
        SUGridColumn1.LeaveIfZero = False
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = ""
        SUGridColumn1.Required = False
        SUGridColumn1.VListType = SUControls.SUGridVListType.None
        SUGridColumn1.Visible = True
        SUGridColumn1.Width = 24
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(938, 39)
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
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.Default = True
        SUButtonBarButton2.Enabled = True
        SUButtonBarButton2.Name = "sbbButtonBar_B02"
        SUButtonBarButton2.SeparatorAfter = False
        SUButtonBarButton2.Tag = ""
        SUButtonBarButton2.Text = "Limpa"
        SUButtonBarButton2.Visible = True
        '
        'frmeSocialRubrica
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(938, 569)
        Me.HelpContextID = 793000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(169, 82)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmeSocialRubrica"
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Verbas X Rubricas"
        Me.Controls.Add(Me.chkMostraToolTip)
        Me.Controls.Add(Me.trgRubrica)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgRubrica, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgRubrica.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents chkMostraToolTip As SUControls.SUCheckBox
    Public WithEvents trgRubrica As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
