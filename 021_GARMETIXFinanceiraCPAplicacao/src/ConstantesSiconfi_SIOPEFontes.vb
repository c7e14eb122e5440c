''' <summary>
''' The source codes of the FUNDEB groups as they stand inside ES_ASPS_FONTE_RECURSO
''' ("d.g.fff.dddd.0000"): each one between its dots, so that "112" is found only as the source
''' group and never inside another code; with its detail ("116.0060") where the year splits the
''' source by detail.
''' </summary>
Partial Public Module ConstantesSiconfi_SIOPE

    Private Const cntMask_IdentificadorDeDuplicidade As String = "."
    Private Const cntString_116_0060 As String = cntMask_IdentificadorDeDuplicidade & "116" & cntMask_IdentificadorDeDuplicidade & "0060"
    Private Const cntString_116_0040 As String = cntMask_IdentificadorDeDuplicidade & "116" & cntMask_IdentificadorDeDuplicidade & "0040"
    Private Const cntString_117_0060 As String = cntMask_IdentificadorDeDuplicidade & "117" & cntMask_IdentificadorDeDuplicidade & "0060"
    Private Const cntString_117_0040 As String = cntMask_IdentificadorDeDuplicidade & "117" & cntMask_IdentificadorDeDuplicidade & "0040"
    Private Const cntString_129_0060 As String = cntMask_IdentificadorDeDuplicidade & "129" & cntMask_IdentificadorDeDuplicidade & "0060"
    Private Const cntString_129_0040 As String = cntMask_IdentificadorDeDuplicidade & "129" & cntMask_IdentificadorDeDuplicidade & "0040"

End Module
