''' <summary>The framework's printing state shared by the programs.</summary>
Public Module modSUPRINT

    ''' <summary>The file on disk the last report was printed to (set by the program that prints it).</summary>
    Public glbNomeArquivoDisco As String = ""
    ''' <summary>Set when the user cancels a report or document being made; the programs stop there.</summary>
    Public glbRelatorioCancelado As Boolean
End Module

''' <summary>A printer's settings as kept while a program changes them to print (the fields of the
''' system's DEVMODE that are kept: the printer, which settings are set, orientation, paper size and
''' its length and width in tenths of a millimetre).</summary>
Public Structure typDEVMODE
    Public dmDeviceName As String
    Public dmFields As Integer
    Public dmOrientation As Short
    Public dmPaperSize As Short
    Public dmPaperLength As Short
    Public dmPaperWidth As Short
End Structure
