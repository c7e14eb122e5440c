' Contract that reads a bank-account type by code and UF, or returns the matching SQL for a UF
' without a database.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface ITipoContaBancariaDao
    Inherits IDisposable

#Region "Métodos"

    Function Obter(ByVal parCodigo As Int32, ByVal parUF As String, ByVal parDataBasePPA As DAODatabase) As TipoContaBancaria

    Function ObterSQLConsulta(ByVal parUF As String) As String

#End Region

End Interface
