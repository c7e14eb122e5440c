' Declares two numbered enumerations, for a diagnostic type and a selection type, and the
' report-service contract. That contract covers adding messages and headers from a recordset row,
' producing analytic or summary output, forcing a sort, and reporting whether data exists.
Imports SULibrary
Public Enum enueSocialTipoDiagnostico
    Empregador = 1
    Empregado = 2

End Enum

Public Enum enuTipoDeSelecao
    Pessoa = 1
    Funcionario = 2
End Enum
<VBLibrary.VB6Annotation(UseClassSuffix:=True)>
Public Interface clsRelatorioService
    Sub AdicionarMensagemRelatorio(ByVal MSG As String, Optional ByVal subCabecalho As String = "")
    Sub AdicionarCabecalho(ByRef dados As VBLibrary.DAORecordset, ByVal TipoDiagnostico As Short, ByVal linha As String)
    Sub RelatorioAnalitico()
    Sub ForceSort()
    Sub RelatorioSintetico(ByRef Container As clsContainer)
    Function HasDados() As Boolean
End Interface
