''' <summary>
''' Trace levels a query may ask for in supCreateRecordset's options argument (frmPPAProdutos passes
''' enltNothing there, where the other callers pass 0): enltNothing asks for no trace.
''' </summary>
Public Module LogTraceModule

    Public Enum enLogTraceModule
        enltNothing = 0
    End Enum

End Module
