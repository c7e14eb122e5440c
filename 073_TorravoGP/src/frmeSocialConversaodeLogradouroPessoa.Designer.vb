<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmeSocialConversaodeLogradouroPessoa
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmeSocialConversaodeLogradouroPessoa))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.trgConversaoLogradouro = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.trgConversaoLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgConversaoLogradouro.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbbButtonBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'trgConversaoLogradouro
        '
        Me.trgConversaoLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgConversaoLogradouro.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgConversaoLogradouro.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgConversaoLogradouro.Layouts.Add(SuGridLayout1)
        Me.trgConversaoLogradouro.Location = New System.Drawing.Point(32, 52)
        Me.trgConversaoLogradouro.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRowEx
        Me.trgConversaoLogradouro.Name = "trgConversaoLogradouro"
        Me.trgConversaoLogradouro.SelectedBackColor = System.Drawing.SystemColors.Highlight
        Me.trgConversaoLogradouro.SelectedForeColor = System.Drawing.SystemColors.HighlightText
        Me.trgConversaoLogradouro.Size = New System.Drawing.Size(427, 196)
        Me.trgConversaoLogradouro.TabIndex = 1
        Me.trgConversaoLogradouro.UserLayout = False
        '
        'SuGridLayout1
        '
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        '
        'SuGridColumn1
        '
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.Text
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.[Char]
        SuGridColumn1.Editable = True
        SuGridColumn1.FetchAttributes = False
        SuGridColumn1.Field = ""
        SuGridColumn1.FontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn1.Header = ""
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn1.HelpButton = False
        SuGridColumn1.HelpContextID = 0
        SuGridColumn1.LeaveIfEmpty = False
        SuGridColumn1.LeaveIfZero = False
        SuGridColumn1.Length = 5
        SuGridColumn1.Mask = Global.Microsoft.VisualBasic.ChrW(38) & Global.Microsoft.VisualBasic.ChrW(38) & Global.Microsoft.VisualBasic.ChrW(38) & Global.Microsoft.VisualBasic.ChrW(38) & Global.Microsoft.VisualBasic.ChrW(38)
        SuGridColumn1.Required = False
        SuGridColumn1.VListType = SUControls.SUGridVListType.StringGrid
        SuGridColumn1.Visible = True
        SuGridColumn1.Width = 15
        '
        'SuGridColumn2
        '
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.Text
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.[Char]
        SuGridColumn2.Editable = True
        SuGridColumn2.FetchAttributes = False
        SuGridColumn2.Field = ""
        SuGridColumn2.FontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn2.Header = ""
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.Regular
        SuGridColumn2.HelpButton = False
        SuGridColumn2.HelpContextID = 0
        SuGridColumn2.LeaveIfEmpty = False
        SuGridColumn2.LeaveIfZero = False
        SuGridColumn2.Length = 5
        SuGridColumn2.Mask = Global.Microsoft.VisualBasic.ChrW(38) & Global.Microsoft.VisualBasic.ChrW(38) & Global.Microsoft.VisualBasic.ChrW(38) & Global.Microsoft.VisualBasic.ChrW(38) & Global.Microsoft.VisualBasic.ChrW(38)
        SuGridColumn2.Required = False
        SuGridColumn2.VListType = SUControls.SUGridVListType.StringGrid
        SuGridColumn2.Visible = True
        SuGridColumn2.Width = 15
        '
        'sbbButtonBar
        '
        Me.CancelButton = Me.sbbButtonBar
        Me.sbbButtonBar.Align = Global.VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.CausesValidation = False
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(496, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'SuButtonBarButton1
        '
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.CausesValidation = True
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Name = "sbbButtonBar_B01"
        SuButtonBarButton1.SeparatorAfter = False
        SuButtonBarButton1.Tag = ""
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton1.Visible = True
        '
        'SuButtonBarButton2
        '
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Name = "sbbButtonBar_B02"
        SuButtonBarButton2.SeparatorAfter = False
        SuButtonBarButton2.Tag = ""
        SuButtonBarButton2.Text = "Exclui"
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
        'frmeSocialConversaodeLogradouroPessoa
        '
        Me.BorderStyle = Global.VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(496, 274)
        Me.HelpContextID = 139701
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(245, 137)
        Me.MDIChild = True
        Me.MaxButton = False
        Me.Name = "frmeSocialConversaodeLogradouroPessoa"
        Me.StartUpPosition = Global.VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Tag = "menuTempoServico2T"
        Me.Text = "Conversão de Logradouros da Pessoa"
        Me.Controls.Add(Me.trgConversaoLogradouro)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.SetChildIndex(Me.sbbButtonBar, 0)
        CType(Me.trgConversaoLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.trgConversaoLogradouro.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbbButtonBar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents trgConversaoLogradouro As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
