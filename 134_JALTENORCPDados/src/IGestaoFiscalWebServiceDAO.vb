' Reads a fiscal-management report for one period given as the string parAnoBimestre. The main
' record and publicity come from the PPA database handle, and the fiscal components from the Mvto
' handle.
Imports System
Imports JALTENOR.CP.Dominio
Imports System.Collections.Generic

Public Interface IGestaoFiscalWebServiceDAO
    Inherits IDisposable


    Function ObterDadosGestaoFiscal(parAnoBimestre As String, parDataBasePPA As VBLibrary.DAODatabase) As GestaoFiscalDTO
    Function ObterDadosComponenteFiscal(ByVal parAnoBimestre As String, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of ComponenteFiscalDTO)
    Function ObterDadosPublicidade(ByVal parAnoBimestre As String, ByVal parDataBasePPA As VBLibrary.DAODatabase) As List(Of PublicidadeRelatorioFiscalDTO)

End Interface
