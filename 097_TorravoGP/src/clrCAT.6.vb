' Declares a button bar, a mask input and five labels as interface-typed WithEvents fields, so
' methods can handle their events through Handles clauses.
Imports GPClass
Imports SulLibrary.SUDateExt
Imports SUCollection = SULibrary.SUCollection
Imports SULibrary
Imports GP.DadosProcedimento
Imports GP
Imports SUControls

Partial Public Class clrCAT
    Inherits SUControlador

    ''' <summary>
    ''' Assigning a new object to a WithEvents field detaches its Handles methods from the old
    ''' object and attaches them to the new one.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskUF As SUControls.ISUMask
    Public WithEvents lblComunicPolic As SUControls.ISULabel
    Public WithEvents lblObito As SUControls.ISULabel
    Public WithEvents lblCatParcial As SUControls.ISULabel
    Public WithEvents lblAfastado As SUControls.ISULabel
    Public WithEvents lblIdInter As SUControls.ISULabel
End Class
