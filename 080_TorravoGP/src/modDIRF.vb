' Holds two public shared Short values, which read as zero until assigned.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports GP.Comum
Imports SULibrary.Utilitarios

Partial Module modDIRF

    Public glbTipoRelatorioDirf As Short
    Public glbTipoFormatacaoDirf As Short

End Module
