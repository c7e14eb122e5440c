Imports SUControls

''' <summary>The framework's grid constants.</summary>
Public Module modSUGRID

    ' Alignments of a clsGridData column's title and cells.
    Public Const vbGridAlignLeft As SUGridAlignment = SUGridAlignment.sugAlignLeft
    Public Const vbGridAlignLeftCenter As SUGridAlignment = SUGridAlignment.sugAlignLeft
    Public Const vbGridAlignRight As SUGridAlignment = SUGridAlignment.sugAlignRight
End Module
