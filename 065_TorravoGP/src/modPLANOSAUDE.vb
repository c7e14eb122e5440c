' Holds the module-level state for health plan processing: decimal amounts, short code fields,
' arrays, flags and a SQL text buffer, all shared by the module's members.
Imports SolmeRex.BancoDados
Imports SolmeRex.sdrbGlobal
Imports Torravo.GP.Eventos
Imports System.Data.SqlClient
Imports SolmeRex.Objetos.SolmeRex_UI
Imports SolmeRex.Objetos

Partial Public Module modPLANOSAUDE
    Private glfvlEmpresa As Decimal
    Private glfvlFuncionario As Decimal
    Private glfvlInscricao As Decimal
    Private locVlEmpresa As Decimal
    Private locvlFuncionario As Decimal
    Private locvlMensalidade As Decimal
    Private locvlInscricao As Decimal
    Private locvlINSS As Decimal
    Private locvlDespesa As Decimal
    Private loccdVerbaBaseEmpresa As Short
    Private loccdVerbaBaseFuncionario As Short
    Private loccdVerbaDifBaseFuncionario As Short
    Private loccdVerbaBaseFaixaPart As Short
    Private loccdVerbaInscricaoFuncionario As Short
    ''' <summary>
    ''' This array starts as Nothing until it is sized or assigned.
    ''' </summary>
    Private LocArrayVerbas() As glfArrayVerbas
    ''' <summary>
    ''' This is the only public field, so code outside the module can read or replace this array.
    ''' </summary>
    Public glfArrayDespesasPlanoSaude() As glfTipoDespesaPlanoSaudeVerba
    Private locinEmpresaParticipa As Short
    Private locinProgressaoAutomaticaFaixaEtaria As Short
    Private glfAchouInconsistencias As Boolean
    Private locQtidadeRegistros As Short
    Private LocExercicio_1 As Short
    Private LocExercicio_2 As Short
    Private LocExercicio_3 As Short

    Private LocSQL As String = ""

End Module
