Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.Rotina
Imports SULibrary.TipoRecordset
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Partial Public Class clrEntidadeExternaPagtoDirf
    Inherits SULibrary.SUControlador
End Class
