<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCalendario
#Region "Código gerado pelo Windows Form Designer"
    Inherits frmBase

    'O Form substitui o método Dispose para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer. 
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.mvMensal = New VBLibrary.VB6MonthView()
        CType(Me.mvMensal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mvMensal
        '
        Me.mvMensal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mvMensal.ForeColor = System.Drawing.Color.Black
        Me.mvMensal.Location = New System.Drawing.Point(1, 0)
        Me.mvMensal.MaxSelectionCount = 1
        Me.mvMensal.MonthBackColor = System.Drawing.Color.White
        Me.mvMensal.Name = "mvMensal"
        Me.mvMensal.SelectionRange = New System.Windows.Forms.SelectionRange(New Date(2005, 10, 14, 0, 0, 0, 0), New Date(2005, 10, 14, 0, 0, 0, 0))
        Me.mvMensal.ShowToday = False
        Me.mvMensal.Size = New System.Drawing.Size(166, 158)
        Me.mvMensal.StartOfWeek = VBLibrary.MSComCtl2.DayConstants.mvwSunday
        Me.mvMensal.TabIndex = 0
        Me.mvMensal.TitleBackColor = System.Drawing.Color.Navy
        Me.mvMensal.TitleForeColor = System.Drawing.Color.White
        Me.mvMensal.TrailingForeColor = System.Drawing.Color.Silver
        '
        'frmCalendario
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbBSNone
        Me.ClientSize = New System.Drawing.Size(199, 191)
        Me.ControlBox = False
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(461, 203)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmCalendario"
        Me.ShowInTaskbar = False
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.vbStartUpManual
        Me.Text = "Calendário Mensal"
        Me.Controls.Add(Me.mvMensal)
        CType(Me.mvMensal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mvMensal As VBLibrary.VB6MonthView
#End Region
End Class
