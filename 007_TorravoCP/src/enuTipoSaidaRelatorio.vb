''' <summary>
''' Output kinds are 1 to 3. An unset variable holds 0, which is no member.
''' </summary>
Public Enum enuTipoSaidaRelatorio
    enuTexto = 1
    enuExcel = 2
    enuGerador = 3

    ' Other names the reports give the spreadsheet output (the annexes' XLS, the PPA's planilha)
    Excel = enuExcel
    ExcelBR = enuExcel
    Excel_97__2003 = enuExcel
    Planilha = enuExcel
    REP_IMPRESSAO_XLS = enuExcel
    RelatorioXLS = enuExcel
    XLS = enuExcel
    enuPlanilha = enuExcel
    enuSaidaExcel = enuExcel
    enuTST_XLS = enuExcel
    enuTipoSaidaExcel = enuExcel
    sstPlanilha = enuExcel
    sudtPlanilha = enuExcel
    trExcel = enuExcel
    tsr_Excel = enuExcel
    ' The annexes' names for the generator output, where fugImprimeInformacaoAdicionalRelatorio
    ' fills the note and signature into the container they read back (RREO 01, 06)
    Container = enuGerador
    Tela = enuGerador
    TipoSaidaOBJETO = enuGerador

End Enum
