<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDadosIntegracaoGestaoDocumentos
    Inherits SUControls.SUForm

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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDadosIntegracaoGestaoDocumentos))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.trgDocumentos = New SUControls.SUGrid
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDocumentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.Text = "Limpa"
        SuButtonBarButton2.Picture = Global.Torravo.CP.My.Resources.Resources.BotaoVisualiza1Doc
        SuButtonBarButton2.Text = "Visualizar Documento Integrado"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Cancelar Documento"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(870, 39)
        Me.sbbButtonBar.TabIndex = 7
        '
        'trgDocumentos
        '
        Me.trgDocumentos.AutoRedraw = True
        Me.trgDocumentos.Editable = True
        Me.trgDocumentos.FillStyle = CType(0, VBLibrary.VBRUN.FillStyleConstants)
        Me.trgDocumentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDocumentos.Header = "Documentos"
        Me.trgDocumentos.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Base de Cálculo"
        SuGridColumn1.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn1.Mask = "&&&&&"
        SuGridColumn1.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn1.VListStyle = CType(0, Short)
        SuGridColumn1.Width = 19
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Alíquota"
        SuGridColumn2.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn2.Mask = "&&&&&"
        SuGridColumn2.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn2.VListStyle = CType(0, Short)
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Valor"
        SuGridColumn3.HeaderAlign = CType(1, SUControls.SUGridAlignment)
        SuGridColumn3.Mask = "&&&&&"
        SuGridColumn3.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SuGridColumn3.VListStyle = CType(0, Short)
        SuGridColumn3.Width = 18
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        Me.trgDocumentos.Layouts.Add(SuGridLayout1)
        Me.trgDocumentos.Location = New System.Drawing.Point(4, 45)
        Me.trgDocumentos.Name = "trgDocumentos"
        Me.trgDocumentos.Size = New System.Drawing.Size(860, 247)
        Me.trgDocumentos.TabIndex = 8
        Me.trgDocumentos.UserLayout = False
        '
        'frmDadosIntegracaoGestaoDocumentos
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(870, 302)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.trgDocumentos)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(77, 127)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmDadosIntegracaoGestaoDocumentos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gestão de Documentos"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDocumentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents trgDocumentos As SUControls.SUGrid
End Class
