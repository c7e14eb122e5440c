<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalendarioMes
    Inherits SUControls.SUForm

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
        Me.mvMensal.StartOfWeek = VBLibrary.MSComCtl2.DayConstants.VbSunday
        Me.mvMensal.TabIndex = 0
        Me.mvMensal.TitleBackColor = System.Drawing.Color.Navy
        Me.mvMensal.TitleForeColor = System.Drawing.Color.White
        Me.mvMensal.TrailingForeColor = System.Drawing.Color.Silver
        '
        'frmCalendarioMes
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.None
        Me.ClientSize = New System.Drawing.Size(199, 191)
        Me.ControlBox = False
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(461, 203)
        Me.MaxButton = False
        Me.MinButton = False
        Me.Name = "frmCalendarioMes"
        Me.ShowInTaskbar = False
        Me.StartUpPosition = VBLibrary.VBRUN.StartUpPositionConstants.Manual
        Me.Text = "Calendário Mensal"
        Me.Controls.Add(Me.mvMensal)
        CType(Me.mvMensal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mvMensal As VBLibrary.VB6MonthView
End Class
