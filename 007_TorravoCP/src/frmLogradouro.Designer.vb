<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogradouro
    Inherits SUControls.SUForm
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents trgPosicaoLogradouro As SUControls.SUGrid
    Public WithEvents mskcdLogradouro As SUControls.SUMask
    Public WithEvents txtnmLogradouro As SUControls.SUMask
    Public WithEvents mskCdMunicipioIBGE As SUControls.SUMask
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLogradouro))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem9 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.trgPosicaoLogradouro = New SUControls.SUGrid()
        Me.mskcdLogradouro = New SUControls.SUMask()
        Me.txtnmLogradouro = New SUControls.SUMask()
        Me.mskCdMunicipioIBGE = New SUControls.SUMask()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.trgPosicaoLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmLogradouro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdMunicipioIBGE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
        SuButtonBarButton3.AccessKey = "B"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.SeparatorAfter = True
        SuButtonBarButton3.Text = "Bairro"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.[Default] = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(541, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.trgPosicaoLogradouro)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 114)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(525, 173)
        Me.Frame3D1.TabIndex = 3
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Posição Logradouro"
        '
        'trgPosicaoLogradouro
        '
        Me.trgPosicaoLogradouro.AutoRedraw = True
        Me.trgPosicaoLogradouro.Editable = True
        Me.trgPosicaoLogradouro.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgPosicaoLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgPosicaoLogradouro.KeyPreview = True
        SuGridColumn1.Header = "Seq."
        SuGridColumn1.Length = 2
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.[False]
        SuGridVListItem1.Data = ""
        SuGridVListItem1.Text = "S"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VListDefault = 1
        SuGridColumn1.VListStyle = SUControls.SUGridVListStyle.False
        SuGridColumn1.Width = 5
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.RightCenter
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Bairro"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.LeftCenter
        SuGridColumn2.LeaveIfEmpty = True
        SuGridColumn2.LeaveIfZero = True
        SuGridColumn2.Mask = "#####"
        SuGridColumn2.Required = True
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.[False]
        SuGridVListItem2.Data = "N"
        SuGridVListItem2.Text = "N"
        SuGridVListItem3.Data = "O"
        SuGridVListItem3.Text = "O"
        SuGridVListItem4.Data = "S"
        SuGridVListItem4.Text = "S"
        SuGridColumn2.VList.Add(SuGridVListItem2)
        SuGridColumn2.VList.Add(SuGridVListItem3)
        SuGridColumn2.VList.Add(SuGridVListItem4)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = SUControls.SUGridVListStyle.False
        SuGridColumn2.Width = 8
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.LeftCenter
        SuGridColumn3.Header = "Descrição"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.LeftCenter
        SuGridColumn3.Length = 30
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.[False]
        SuGridVListItem5.Data = "A"
        SuGridVListItem5.Text = "A"
        SuGridColumn3.VList.Add(SuGridVListItem5)
        SuGridColumn3.VListDefault = 1
        SuGridColumn3.VListStyle = SUControls.SUGridVListStyle.False
        SuGridColumn3.Width = 30
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.RightCenter
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "CEP"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.RightCenter
        SuGridColumn4.Length = 8
        SuGridColumn4.Mask = "#####-###"
        SuGridColumn4.Required = True
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.[False]
        SuGridVListItem6.Data = "N"
        SuGridVListItem6.Text = "N"
        SuGridVListItem7.Data = "O"
        SuGridVListItem7.Text = "O"
        SuGridColumn4.VList.Add(SuGridVListItem6)
        SuGridColumn4.VList.Add(SuGridVListItem7)
        SuGridColumn4.VListDefault = 1
        SuGridColumn4.VListStyle = SUControls.SUGridVListStyle.False
        SuGridColumn4.Width = 11
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.LeftCenter
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Segmento Logradouro"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.LeftCenter
        SuGridColumn5.Length = 20
        SuGridColumn5.Required = True
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.[False]
        SuGridVListItem8.Data = "A"
        SuGridVListItem8.Text = "A"
        SuGridVListItem9.Data = "O"
        SuGridVListItem9.Text = "O"
        SuGridColumn5.VList.Add(SuGridVListItem8)
        SuGridColumn5.VList.Add(SuGridVListItem9)
        SuGridColumn5.VListDefault = 1
        SuGridColumn5.VListStyle = SUControls.SUGridVListStyle.False
        SuGridColumn5.Width = 22
        SuGridColumn5.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        Me.trgPosicaoLogradouro.Layouts.Add(SuGridLayout1)
        Me.trgPosicaoLogradouro.LineInsertType = SUControls.SUGridLineInsertType.End
        Me.trgPosicaoLogradouro.Location = New System.Drawing.Point(8, 20)
        Me.trgPosicaoLogradouro.Name = "trgPosicaoLogradouro"
        Me.trgPosicaoLogradouro.RemoveEmptyRowOnExit = True
        Me.trgPosicaoLogradouro.Size = New System.Drawing.Size(509, 142)
        Me.trgPosicaoLogradouro.TabIndex = 3
        '
        'mskcdLogradouro
        '
        Me.mskcdLogradouro.Alignment = SUControls.SUMaskAlignment.RightCenter
        Me.mskcdLogradouro.Caption = "Código:"
        Me.mskcdLogradouro.ConsiderNullAsZero = False
        Me.mskcdLogradouro.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdLogradouro.HelpButton = True
        Me.mskcdLogradouro.KeyPreview = True
        Me.mskcdLogradouro.Location = New System.Drawing.Point(40, 40)
        Me.mskcdLogradouro.Mask = "######"
        Me.mskcdLogradouro.Name = "mskcdLogradouro"
        Me.mskcdLogradouro.Scrollbars = SUControls.SUMaskScrollbars.Integer
        Me.mskcdLogradouro.Size = New System.Drawing.Size(117, 20)
        Me.mskcdLogradouro.TabIndex = 0
        '
        'txtnmLogradouro
        '
        Me.txtnmLogradouro.Caption = "Descrição:"
        Me.txtnmLogradouro.ConsiderNullAsZero = False
        Me.txtnmLogradouro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmLogradouro.KeyPreview = True
        Me.txtnmLogradouro.Location = New System.Drawing.Point(24, 88)
        Me.txtnmLogradouro.MaxLength = 50
        Me.txtnmLogradouro.Name = "txtnmLogradouro"
        Me.txtnmLogradouro.Size = New System.Drawing.Size(470, 20)
        Me.txtnmLogradouro.TabIndex = 2
        '
        'mskCdMunicipioIBGE
        '
        Me.mskCdMunicipioIBGE.Alignment = SUControls.SUMaskAlignment.RightCenter
        Me.mskCdMunicipioIBGE.Caption = "Município:"
        Me.mskCdMunicipioIBGE.ConsiderNullAsZero = False
        Me.mskCdMunicipioIBGE.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskCdMunicipioIBGE.DescriptionLength = 25
        Me.mskCdMunicipioIBGE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdMunicipioIBGE.HelpButton = True
        Me.mskCdMunicipioIBGE.KeyPreview = True
        Me.mskCdMunicipioIBGE.Location = New System.Drawing.Point(24, 64)
        Me.mskCdMunicipioIBGE.Mask = "#######"
        Me.mskCdMunicipioIBGE.Name = "mskCdMunicipioIBGE"
        Me.mskCdMunicipioIBGE.Size = New System.Drawing.Size(419, 20)
        Me.mskCdMunicipioIBGE.TabIndex = 1
        '
        'frmLogradouro
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(541, 293)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.mskcdLogradouro)
        Me.Controls.Add(Me.txtnmLogradouro)
        Me.Controls.Add(Me.mskCdMunicipioIBGE)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(83, 69)
        Me.MaxButton = False
        Me.Name = "frmLogradouro"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Logradouro"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.trgPosicaoLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmLogradouro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdMunicipioIBGE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
