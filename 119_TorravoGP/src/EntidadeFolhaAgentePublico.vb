''' <summary>
''' One complement value of an item of a public agent's payroll, as the AUDESP file generation
''' reads it: the contract, the item with its court code, the payroll's month (DataCompetencia,
''' yyyyMM, the month paid) and the month selected for the file (DataSelecao, yyyyMM).
''' </summary>
Public Class EntidadeFolhaAgentePublico
    Public Property CdMatricula As Integer
    Public Property SqContrato As Integer
    Public Property CodigoTCE As Integer
    Public Property Verba As Integer
    Public Property DataCompetencia As String
    Public Property DataSelecao As String
    Public Property VlComplemento As String

    Public Sub New(ByVal parCdMatricula As Integer, ByVal parSqContrato As Integer, ByVal parCodigoTCE As Integer, ByVal parVerba As Integer,
                   ByVal parDataCompetencia As String, ByVal parDataSelecao As String, ByVal parVlComplemento As String)
        CdMatricula = parCdMatricula
        SqContrato = parSqContrato
        CodigoTCE = parCodigoTCE
        Verba = parVerba
        DataCompetencia = parDataCompetencia
        DataSelecao = parDataSelecao
        VlComplemento = parVlComplemento
    End Sub
End Class
