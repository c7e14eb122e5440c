''' <summary>
''' Set by the grids' CellValidate handlers (frmPPAGerentePrograma, frmProjetosAndamento) and by
''' clsFiltro's validation: False when the cell's value passed, True when it was refused.
''' </summary>
Public Module modErroValidate

    Public glbErroValidate As Boolean

End Module
