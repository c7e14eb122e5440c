<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm48Parametrizacao
    Inherits frmBase

#Region " Windows Form Designer generated code "

    'required by the Windows Form Designer
    Public WithEvents fraPrincipal As SUControls.SUFrameNoBorder
    Public WithEvents mskdtFimValidade As SUControls.SUMask
    Public WithEvents mskdtInicioValidade As SUControls.SUMask
    Public WithEvents trgVerbas As SUControls.SUGrid
    Public WithEvents mskcdGrupoFaltaAfastamento As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraPrincipal = New SUControls.SUFrameNoBorder()
        Me.mskdtFimValidade = New SUControls.SUMask()
        Me.mskdtInicioValidade = New SUControls.SUMask()
        Me.trgVerbas = New SUControls.SUGrid()
        Me.mskcdGrupoFaltaAfastamento = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraPrincipal.SuspendLayout()
        CType(Me.mskdtFimValidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicioValidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdGrupoFaltaAfastamento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraPrincipal
        '
        Me.fraPrincipal.BackColor = System.Drawing.SystemColors.Control
        Me.fraPrincipal.Controls.Add(Me.mskdtFimValidade)
        Me.fraPrincipal.Controls.Add(Me.mskdtInicioValidade)
        Me.fraPrincipal.Controls.Add(Me.trgVerbas)
        Me.fraPrincipal.Controls.Add(Me.mskcdGrupoFaltaAfastamento)
        Me.fraPrincipal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPrincipal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPrincipal.Location = New System.Drawing.Point(4, 42)
        Me.fraPrincipal.Name = "fraPrincipal"
        Me.fraPrincipal.Size = New System.Drawing.Size(563, 147)
        Me.fraPrincipal.TabIndex = 0
        '
        'mskdtFimValidade
        '
        Me.mskdtFimValidade.Caption = "Data de Término de Validade:"
        Me.mskdtFimValidade.ConsiderNullAsZero = False
        Me.mskdtFimValidade.DataType = SUControls.SUMaskDataType.sumDate
        Me.mskdtFimValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFimValidade.KeyPreview = True
        Me.mskdtFimValidade.Location = New System.Drawing.Point(10, 24)
        Me.mskdtFimValidade.Mask = "DD/MM/YYYY"
        Me.mskdtFimValidade.Name = "mskdtFimValidade"
        Me.mskdtFimValidade.Size = New System.Drawing.Size(225, 20)
        Me.mskdtFimValidade.TabIndex = 2
        '
        'mskdtInicioValidade
        '
        Me.mskdtInicioValidade.Caption = "Data de Início de Validade:"
        Me.mskdtInicioValidade.ConsiderNullAsZero = False
        Me.mskdtInicioValidade.DataType = SUControls.SUMaskDataType.sumDate
        Me.mskdtInicioValidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicioValidade.KeyPreview = True
        Me.mskdtInicioValidade.Location = New System.Drawing.Point(21, 2)
        Me.mskdtInicioValidade.Mask = "DD/MM/YYYY"
        Me.mskdtInicioValidade.Name = "mskdtInicioValidade"
        Me.mskdtInicioValidade.Size = New System.Drawing.Size(213, 20)
        Me.mskdtInicioValidade.TabIndex = 1
        '
        'trgVerbas
        '
        Me.trgVerbas.AutoRedraw = True
        Me.trgVerbas.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas.KeyPreview = True
        SuGridColumn1.Header = "Código"
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sugBarNone
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.sugAlignLeft
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.sugAlignLeft
        SuGridColumn2.Length = 20
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sugBarNone
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 24
        SuGridColumn2.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        Me.trgVerbas.Layouts.Add(SuGridLayout1)
        Me.trgVerbas.LineInsertType = SUControls.SUGridLineInsertType.sugNoInsert
        Me.trgVerbas.Location = New System.Drawing.Point(8, 70)
        Me.trgVerbas.MarqueeStyle = SUControls.SUGridMarqueeStyle.sugMqNoSelect
        Me.trgVerbas.Name = "trgVerbas"
        Me.trgVerbas.RemoveEmptyRowOnExit = True
        Me.trgVerbas.Size = New System.Drawing.Size(550, 70)
        Me.trgVerbas.TabIndex = 4
        '
        'mskcdGrupoFaltaAfastamento
        '
        Me.mskcdGrupoFaltaAfastamento.Alignment = SUControls.SUMaskAlignment.sumLeftJustify
        Me.mskcdGrupoFaltaAfastamento.Caption = "Grupo de Faltas/Afastamentos:"
        Me.mskcdGrupoFaltaAfastamento.ConsiderNullAsZero = False
        Me.mskcdGrupoFaltaAfastamento.DataType = SUControls.SUMaskDataType.sumNumber
        Me.mskcdGrupoFaltaAfastamento.DescriptionLength = 30
        Me.mskcdGrupoFaltaAfastamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdGrupoFaltaAfastamento.HelpButton = True
        Me.mskcdGrupoFaltaAfastamento.KeyPreview = True
        Me.mskcdGrupoFaltaAfastamento.Location = New System.Drawing.Point(6, 46)
        Me.mskcdGrupoFaltaAfastamento.Mask = "####"
        Me.mskcdGrupoFaltaAfastamento.Name = "mskcdGrupoFaltaAfastamento"
        Me.mskcdGrupoFaltaAfastamento.Size = New System.Drawing.Size(551, 20)
        Me.mskcdGrupoFaltaAfastamento.TabIndex = 3
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(574, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'frm48Parametrizacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(574, 191)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraPrincipal)
        Me.HelpContextID = 793000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(201, 183)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frm48Parametrizacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização do Prêmio Assiduidade"
        Me.fraPrincipal.ResumeLayout(False)
        CType(Me.mskdtFimValidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicioValidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdGrupoFaltaAfastamento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
