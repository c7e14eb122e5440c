''' <summary>
''' Lists image formats as integer codes, with zero for an unknown format.
''' </summary>
Public Enum eImageType As Integer
    itUNKNOWN = 0
    itGIF = 1
    itJPEG = 2
    itPNG = 3
    itBMP = 4
End Enum
