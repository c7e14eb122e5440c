<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMovimentoAfastamentoIntervalo
    Inherits Torravo.GP.frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    'Observação: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.trgIntervalo = New SUControls.SUGrid()
        CType(Me.trgIntervalo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.trgIntervalo.SuspendLayout()
        Me.SuspendLayout
        '
        'trgIntervalo
        '
        Me.trgIntervalo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgIntervalo.HeaderBackColor = System.Drawing.SystemColors.Control
        Me.trgIntervalo.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.trgIntervalo.HorzScrollBar = SUControls.SUGridScrollBar.sbNone
        Me.trgIntervalo.Layouts.Add(SuGridLayout1)
        Me.trgIntervalo.LineInsertType = SUControls.SUGridLineInsertType.litTop
        Me.trgIntervalo.Location = New System.Drawing.Point(0, 0)
        Me.trgIntervalo.MarqueeStyle = SUControls.SUGridMarqueeStyle.msNoMarquee
        Me.trgIntervalo.Name = "trgIntervalo"
        Me.trgIntervalo.Size = New System.Drawing.Size(321, 88)
        Me.trgIntervalo.TabIndex = 0
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.gdaCenter
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.gtEdit
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.gtNumeric
        SuGridColumn1.Editable = false
        SuGridColumn1.FetchAttributes = false
        SuGridColumn1.Field = ""
        SuGridColumn1.FontStyle = SUControls.SUGridFontStyle.gfNone
        SuGridColumn1.Header = "Intervalo"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.gdaCenter
        SuGridColumn1.HeaderFontStyle = SUControls.SUGridFontStyle.gfBold
        SuGridColumn1.HelpButton = false
        SuGridColumn1.HelpContextID = 0
        SuGridColumn1.LeaveIfEmpty = false
        SuGridColumn1.LeaveIfZero = false
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "##"
        SuGridColumn1.Required = false
        SuGridColumn1.VListType = SUControls.SUGridVListType.None
        SuGridColumn1.Visible = true
        SuGridColumn1.Width = 11
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.gdaCenter
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.gtEdit
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.gtDate
        SuGridColumn2.Editable = false
        SuGridColumn2.FetchAttributes = false
        SuGridColumn2.Field = ""
        SuGridColumn2.FontStyle = SUControls.SUGridFontStyle.gfNone
        SuGridColumn2.Header = "Data Início"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.gdaCenter
        SuGridColumn2.HeaderFontStyle = SUControls.SUGridFontStyle.gfBold
        SuGridColumn2.HelpButton = false
        SuGridColumn2.HelpContextID = 0
        SuGridColumn2.LeaveIfEmpty = false
        SuGridColumn2.LeaveIfZero = false
        SuGridColumn2.Length = 10
        SuGridColumn2.Mask = ""
        SuGridColumn2.Required = true
        SuGridColumn2.VListType = SUControls.SUGridVListType.None
        SuGridColumn2.Visible = true
        SuGridColumn2.Width = 14
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.gdaCenter
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.gtEdit
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.gtNumeric
        SuGridColumn3.Editable = false
        SuGridColumn3.FetchAttributes = false
        SuGridColumn3.Field = ""
        SuGridColumn3.FontStyle = SUControls.SUGridFontStyle.gfNone
        SuGridColumn3.Header = "Nr. Dias"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.gdaCenter
        SuGridColumn3.HeaderFontStyle = SUControls.SUGridFontStyle.gfBold
        SuGridColumn3.HelpButton = false
        SuGridColumn3.HelpContextID = 0
        SuGridColumn3.LeaveIfEmpty = false
        SuGridColumn3.LeaveIfZero = false
        SuGridColumn3.Length = 4
        SuGridColumn3.Mask = "####"
        SuGridColumn3.Required = false
        SuGridColumn3.VListType = SUControls.SUGridVListType.None
        SuGridColumn3.Visible = true
        SuGridColumn3.Width = 10
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.gdaCenter
        SuGridColumn4.ColumnType = SUControls.SUGridColumnType.gtEdit
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.gtDate
        SuGridColumn4.Editable = false
        SuGridColumn4.FetchAttributes = false
        SuGridColumn4.Field = "dtFimIntervalo"
        SuGridColumn4.FontStyle = SUControls.SUGridFontStyle.gfNone
        SuGridColumn4.Header = "Data Fim"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.gdaCenter
        SuGridColumn4.HeaderFontStyle = SUControls.SUGridFontStyle.gfBold
        SuGridColumn4.HelpButton = false
        SuGridColumn4.HelpContextID = 0
        SuGridColumn4.LeaveIfEmpty = false
        SuGridColumn4.LeaveIfZero = false
        SuGridColumn4.Length = 10
        SuGridColumn4.Mask = ""
        SuGridColumn4.Required = false
        SuGridColumn4.VListType = SUControls.SUGridVListType.None
        SuGridColumn4.Visible = true
        SuGridColumn4.Width = 13
        '
        'frmMovimentoAfastamentoIntervalo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbBSNone
        Me.ClientSize = New System.Drawing.Size(332, 92)
        Me.ControlBox = false
        Me.Location = New System.Drawing.Point(411, 368)
        Me.MaxButton = false
        Me.MinButton = false
        Me.Name = "frmMovimentoAfastamentoIntervalo"
        Me.ShowInTaskbar = false
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Intervalos de Afastamento"
        Me.Controls.Add(Me.trgIntervalo)
        CType(Me.trgIntervalo, System.ComponentModel.ISupportInitialize).EndInit
        Me.trgIntervalo.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Public WithEvents trgIntervalo As SUControls.SUGrid
End Class
