<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCSPFormasFixacao
#Region "Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.ObjectIsInitializing = False
    End Sub

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing Then
	            If Not components Is Nothing Then
	                components.Dispose()
	            End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTCSPFormasFixacao))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.frmAgente = New SUControls.SUFrame()
        Me.cmdProximo = New SUControls.SUFocusButton()
        Me.cmdAnterior = New SUControls.SUFocusButton()
        Me.cmdPrimeiro = New SUControls.SUFocusButton()
        Me.cmdUltimo = New SUControls.SUFocusButton()
        Me.txtDsAgente = New SUControls.SUMask()
        Me.mskcdAgente = New SUControls.SUMask()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.frmCargos = New SUControls.SUFrame()
        Me.tgrnrCampo = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.frmAgente.SuspendLayout()
        CType(Me.txtDsAgente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAgente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmCargos.SuspendLayout()
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmAgente
        '
        Me.frmAgente.BackColor = System.Drawing.SystemColors.Control
        Me.frmAgente.Controls.Add(Me.cmdProximo)
        Me.frmAgente.Controls.Add(Me.cmdAnterior)
        Me.frmAgente.Controls.Add(Me.cmdPrimeiro)
        Me.frmAgente.Controls.Add(Me.cmdUltimo)
        Me.frmAgente.Controls.Add(Me.txtDsAgente)
        Me.frmAgente.Controls.Add(Me.mskcdAgente)
        Me.frmAgente.Controls.Add(Me.mskdtCompetencia)
        Me.frmAgente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmAgente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmAgente.Location = New System.Drawing.Point(8, 41)
        Me.frmAgente.Name = "frmAgente"
        Me.frmAgente.Size = New System.Drawing.Size(457, 95)
        Me.frmAgente.TabIndex = 0
        Me.frmAgente.TabStop = False
        Me.frmAgente.Text = "Cargo"
        '
        'cmdProximo
        '
        Me.cmdProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProximo.Image = CType(resources.GetObject("cmdProximo.Image"), System.Drawing.Image)
        Me.cmdProximo.Location = New System.Drawing.Point(165, 12)
        Me.cmdProximo.Name = "cmdProximo"
        Me.cmdProximo.Picture = CType(resources.GetObject("cmdProximo.Picture"), System.Drawing.Image)
        Me.cmdProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdProximo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdProximo.TabIndex = 5
        Me.cmdProximo.TabStop = False
        Me.cmdProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProximo.UseVisualStyleBackColor = False
        '
        'cmdAnterior
        '
        Me.cmdAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnterior.Image = CType(resources.GetObject("cmdAnterior.Image"), System.Drawing.Image)
        Me.cmdAnterior.Location = New System.Drawing.Point(149, 12)
        Me.cmdAnterior.Name = "cmdAnterior"
        Me.cmdAnterior.Picture = CType(resources.GetObject("cmdAnterior.Picture"), System.Drawing.Image)
        Me.cmdAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAnterior.TabIndex = 6
        Me.cmdAnterior.TabStop = False
        Me.cmdAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAnterior.UseVisualStyleBackColor = False
        '
        'cmdPrimeiro
        '
        Me.cmdPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrimeiro.Image = CType(resources.GetObject("cmdPrimeiro.Image"), System.Drawing.Image)
        Me.cmdPrimeiro.Location = New System.Drawing.Point(132, 12)
        Me.cmdPrimeiro.Name = "cmdPrimeiro"
        Me.cmdPrimeiro.Picture = CType(resources.GetObject("cmdPrimeiro.Picture"), System.Drawing.Image)
        Me.cmdPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdPrimeiro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPrimeiro.TabIndex = 7
        Me.cmdPrimeiro.TabStop = False
        Me.cmdPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPrimeiro.UseVisualStyleBackColor = False
        '
        'cmdUltimo
        '
        Me.cmdUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUltimo.Image = CType(resources.GetObject("cmdUltimo.Image"), System.Drawing.Image)
        Me.cmdUltimo.Location = New System.Drawing.Point(181, 12)
        Me.cmdUltimo.Name = "cmdUltimo"
        Me.cmdUltimo.Picture = CType(resources.GetObject("cmdUltimo.Picture"), System.Drawing.Image)
        Me.cmdUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdUltimo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdUltimo.TabIndex = 8
        Me.cmdUltimo.TabStop = False
        Me.cmdUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdUltimo.UseVisualStyleBackColor = False
        '
        'txtDsAgente
        '
        Me.txtDsAgente.Caption = "Descrição:"
        Me.txtDsAgente.ConsiderNullAsZero = False
        Me.txtDsAgente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsAgente.HelpContextID = 325020
        Me.txtDsAgente.KeyPreview = True
        Me.txtDsAgente.Location = New System.Drawing.Point(23, 35)
        Me.txtDsAgente.MaxLength = 50
        Me.txtDsAgente.Name = "txtDsAgente"
        Me.txtDsAgente.Size = New System.Drawing.Size(413, 20)
        Me.txtDsAgente.TabIndex = 1
        '
        'mskcdAgente
        '
        Me.mskcdAgente.Caption = "Código:"
        Me.mskcdAgente.ConsiderNullAsZero = False
        Me.mskcdAgente.DataType = SUControls.SUMaskDataType.INTEGER
        Me.mskcdAgente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAgente.HelpButton = True
        Me.mskcdAgente.HelpContextID = 325010
        Me.mskcdAgente.KeyPreview = True
        Me.mskcdAgente.Location = New System.Drawing.Point(39, 12)
        Me.mskcdAgente.Mask = "###"
        Me.mskcdAgente.Name = "mskcdAgente"
        Me.mskcdAgente.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskcdAgente.Size = New System.Drawing.Size(93, 20)
        Me.mskcdAgente.TabIndex = 0
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Ano:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.DATE
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.HelpContextID = 205010
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(50, 59)
        Me.mskdtCompetencia.Mask = "YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtCompetencia.Size = New System.Drawing.Size(75, 20)
        Me.mskdtCompetencia.TabIndex = 2
        '
        'frmCargos
        '
        Me.frmCargos.BackColor = System.Drawing.SystemColors.Control
        Me.frmCargos.Controls.Add(Me.tgrnrCampo)
        Me.frmCargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmCargos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmCargos.Location = New System.Drawing.Point(8, 144)
        Me.frmCargos.Name = "frmCargos"
        Me.frmCargos.Size = New System.Drawing.Size(456, 223)
        Me.frmCargos.TabIndex = 3
        Me.frmCargos.TabStop = False
        Me.frmCargos.Text = "Cargos"
        '
        'tgrnrCampo
        '
        Me.tgrnrCampo.AutoRedraw = True
        Me.tgrnrCampo.Editable = True
        Me.tgrnrCampo.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrnrCampo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrnrCampo.HelpContextID = 325040
        Me.tgrnrCampo.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.DATE
        SUGridColumn1.Editable = True
        SUGridColumn1.Field = "cdVerba"
        SUGridColumn1.Header = "Data do Movimento"
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.LeaveIfZero = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "DD/MM/YYYY"
        SUGridColumn1.Required = True
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.vsNone
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "A"
        SUGridVListItem2.Data = "O"
        SUGridVListItem2.Text = "O"
        SUGridVListItem3.Data = "S"
        SUGridVListItem3.Text = "S"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VList.Add(SUGridVListItem3)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 17
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Editable = True
        SUGridColumn2.Field = "dsVerba"
        SUGridColumn2.Header = "Forma de Fixação"
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.vsNone
        SUGridVListItem4.Data = "0"
        SUGridVListItem4.Text = " "
        SUGridVListItem5.Data = "1"
        SUGridVListItem5.Text = "1 - Em Espécie"
        SUGridVListItem6.Data = "2"
        SUGridVListItem6.Text = "2 - Percentual do subsídio"
        SUGridVListItem7.Data = "3"
        SUGridVListItem7.Text = "3 - Outros"
        SUGridColumn2.VList.Add(SUGridVListItem4)
        SUGridColumn2.VList.Add(SUGridVListItem5)
        SUGridColumn2.VList.Add(SUGridVListItem6)
        SUGridColumn2.VList.Add(SUGridVListItem7)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 17
        SUGridColumn2.VListTranslate = True
        SUGridColumn2.VListType = SUControls.SUGridVListType.vltSUPANUM
        SUGridColumn2.Width = 20
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.tgrnrCampo.Layouts.Add(SUGridLayout1)
        Me.tgrnrCampo.LineInsertType = SUControls.SUGridLineInsertType.Sequential
        Me.tgrnrCampo.Location = New System.Drawing.Point(26, 16)
        Me.tgrnrCampo.Name = "tgrnrCampo"
        Me.tgrnrCampo.RemoveEmptyRowOnExit = True
        Me.tgrnrCampo.Size = New System.Drawing.Size(418, 178)
        Me.tgrnrCampo.TabIndex = 3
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(470, 39)
        Me.sbbButtonBar.TabIndex = 9
        '
        'frmTCSPFormasFixacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(470, 379)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.frmAgente)
        Me.Controls.Add(Me.frmCargos)
        Me.HelpContextID = 325000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(162, 252)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCSPFormasFixacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Agentes Políticos - Formas de Fixação"
        Me.frmAgente.ResumeLayout(False)
        CType(Me.txtDsAgente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAgente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmCargos.ResumeLayout(False)
        CType(Me.tgrnrCampo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
#Region "Upgrade Support "
	Public WithEvents frmAgente As SUControls.SUFrame
	Public WithEvents cmdProximo As SUControls.SUFocusButton
	Public WithEvents cmdAnterior As SUControls.SUFocusButton
	Public WithEvents cmdPrimeiro As SUControls.SUFocusButton
	Public WithEvents cmdUltimo As SUControls.SUFocusButton
	Public WithEvents txtDsAgente As SUControls.SUMask
	Public WithEvents mskcdAgente As SUControls.SUMask
	Public WithEvents mskdtCompetencia As SUControls.SUMask
	Public WithEvents frmCargos As SUControls.SUFrame
	Public WithEvents tgrnrCampo As SUControls.SUGrid
	Public WithEvents sbbButtonBar As SUControls.SUButtonBar
#End Region 
End Class
