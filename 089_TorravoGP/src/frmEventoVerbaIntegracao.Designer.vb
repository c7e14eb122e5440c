Imports SUControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEventoVerbaIntegracao
    Inherits frmBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEventoVerbaIntegracao))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tgrnrCampo.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.tgrnrCampo.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.tgrnrCampo.HelpContextID = 112214
        Me.tgrnrCampo.HorzScrollBar = CType(0, Short)
        Me.tgrnrCampo.Layouts.Add(SuGridLayout1)
        Me.tgrnrCampo.LineInsertType = CType(0, Short)
        Me.tgrnrCampo.Location = New System.Drawing.Point(8, 46)
        Me.tgrnrCampo.MarqueeStyle = CType(3, Short)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.Size = New System.Drawing.Size(701, 286)
        Me.tgrnrCampo.TabIndex = 0
        Me.tgrnrCampo.Tag = "0"
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        '
        'SuGridColumn1
        '
        SuGridColumn1.Alignment = CType(1, Short)
        SuGridColumn1.ColumnType = CType(1, Short)
        SuGridColumn1.DataType = CType(1, Short)
        SuGridColumn1.Editable = False
        SuGridColumn1.FetchAttributes = False
        SuGridColumn1.Field = ""
        SuGridColumn1.FontStyle = CType(0, Short)
        SuGridColumn1.Header = "Código"
        SuGridColumn1.HeaderAlign = CType(1, Short)
        SuGridColumn1.HeaderFontStyle = CType(0, Short)
        SuGridColumn1.HelpButton = False
        SuGridColumn1.HelpContextID = 0
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "###"
        SuGridColumn1.Required = False
        SuGridColumn1.VListType = CType(0, Short)
        SuGridColumn1.Visible = True
        SuGridColumn1.Width = 8
        '
        'SuGridColumn2
        '
        SuGridColumn2.Alignment = CType(0, Short)
        SuGridColumn2.ColumnType = CType(1, Short)
        SuGridColumn2.DataType = CType(0, Short)
        SuGridColumn2.Editable = False
        SuGridColumn2.FetchAttributes = False
        SuGridColumn2.Field = ""
        SuGridColumn2.FontStyle = CType(0, Short)
        SuGridColumn2.Header = "Fato Contábil"
        SuGridColumn2.HeaderAlign = CType(0, Short)
        SuGridColumn2.HeaderFontStyle = CType(0, Short)
        SuGridColumn2.HelpButton = False
        SuGridColumn2.HelpContextID = 0
        SuGridColumn2.LeaveIfEmpty = False
        SuGridColumn2.LeaveIfZero = False
        SuGridColumn2.Length = 30
        SuGridColumn2.Mask = ""
        SuGridColumn2.Required = False
        SuGridColumn2.VListType = CType(0, Short)
        SuGridColumn2.Visible = True
        SuGridColumn2.Width = 50
        '
        'SuGridColumn3
        '
        SuGridColumn3.Alignment = CType(0, Short)
        SuGridColumn3.ColumnType = CType(1, Short)
        SuGridColumn3.DataType = CType(0, Short)
        SuGridColumn3.Editable = False
        SuGridColumn3.FetchAttributes = False
        SuGridColumn3.Field = ""
        SuGridColumn3.FontStyle = CType(0, Short)
        SuGridColumn3.Header = "Tipo do Registro"
        SuGridColumn3.HeaderAlign = CType(0, Short)
        SuGridColumn3.HeaderFontStyle = CType(0, Short)
        SuGridColumn3.HelpButton = False
        SuGridColumn3.HelpContextID = 0
        SuGridColumn3.LeaveIfEmpty = False
        SuGridColumn3.LeaveIfZero = False
        SuGridColumn3.Length = 50
        SuGridColumn3.Mask = " "
        SuGridColumn3.Required = False
        SuGridColumn3.VListType = CType(0, Short)
        SuGridColumn3.Visible = True
        SuGridColumn3.Width = 25
        '
        'SuGridColumn4
        '
        SuGridColumn4.Alignment = CType(0, Short)
        SuGridColumn4.ColumnType = CType(1, Short)
        SuGridColumn4.DataType = CType(0, Short)
        SuGridColumn4.Editable = False
        SuGridColumn4.FetchAttributes = False
        SuGridColumn4.Field = ""
        SuGridColumn4.FontStyle = CType(0, Short)
        SuGridColumn4.Header = "Natureza da Conta"
        SuGridColumn4.HeaderAlign = CType(0, Short)
        SuGridColumn4.HeaderFontStyle = CType(0, Short)
        SuGridColumn4.HelpButton = False
        SuGridColumn4.HelpContextID = 0
        SuGridColumn4.LeaveIfEmpty = False
        SuGridColumn4.LeaveIfZero = False
        SuGridColumn4.Length = 1
        SuGridColumn4.Mask = ""
        SuGridColumn4.Required = False
        SuGridColumn4.VListType = CType(0, Short)
        SuGridColumn4.Visible = True
        SuGridColumn4.Width = 17
        '
        'SuGridColumn5
        '
        SuGridColumn5.Alignment = CType(1, Short)
        SuGridColumn5.ColumnType = CType(1, Short)
        SuGridColumn5.DataType = CType(1, Short)
        SuGridColumn5.Editable = True
        SuGridColumn5.FetchAttributes = False
        SuGridColumn5.Field = ""
        SuGridColumn5.FontStyle = CType(0, Short)
        SuGridColumn5.Header = "Verba"
        SuGridColumn5.HeaderAlign = CType(1, Short)
        SuGridColumn5.HeaderFontStyle = CType(0, Short)
        SuGridColumn5.HelpButton = False
        SuGridColumn5.HelpContextID = 0
        SuGridColumn5.LeaveIfEmpty = True
        SuGridColumn5.LeaveIfZero = False
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "####"
        SuGridColumn5.Required = False
        SuGridColumn5.VListType = CType(0, Short)
        SuGridColumn5.Visible = True
        SuGridColumn5.Width = 10
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = CType(1, Short)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(716, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'SuButtonBarButton1
        '
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = True
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton1.Visible = True
        '
        'SuButtonBarButton2
        '
        SuButtonBarButton2.AccessKey = "I"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = True
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Imprime"
        SuButtonBarButton2.Visible = True
        '
        'SuButtonBarButton3
        '
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Enabled = True
        SuButtonBarButton3.Name = "sbbButtonBar_B03"
        SuButtonBarButton3.SeparatorAfter = False
        SuButtonBarButton3.Tag = ""
        SuButtonBarButton3.Text = "Limpa"
        SuButtonBarButton3.Visible = True
        '
        'frmEventoVerbaIntegracao
        '
        Me.BorderStyle = CType(1, Short)
        Me.ClientSize = New System.Drawing.Size(716, 352)
        Me.HelpContextID = 372000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(92, 208)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmEventoVerbaIntegracao"
        Me.StartUpPosition = CType(0, Short)
        Me.Text = "Verbas da Folha por Fato Contábil"
        Me.Controls.Add(Me.tgrnrCampo)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tgrnrCampo.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents tgrnrCampo As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
