' Declares the form's tab pages and SUFrame containers as fields of a partial class that extends
' frmBase and implements ISUFormControlado for clrTransferenciaEmpresa.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.Extensions

Partial Public Class frmTransferenciaEmpresa
    Inherits Torravo.GP.frmBase
    Implements ISUFormControlado(Of clrTransferenciaEmpresa)

    ''' <summary>
    ''' WithEvents lets Handles clauses in this class bind to these controls' events, and Public
    ''' makes the controls reachable from outside the form.
    ''' </summary>
    Public WithEvents picTabs_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents frameInicioValidade As SUControls.SUFrame
    Public WithEvents Frame3D5 As SUControls.SUFrame
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents picTabs_TabPage1 As System.Windows.Forms.TabPage

End Class
