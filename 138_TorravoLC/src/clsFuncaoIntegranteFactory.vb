' Picks the commission-function service from the municipality's state: MG, SP, PR and RS get their
' own subclasses, and any other state gets the base lists.
Imports [AS].Comum

Public Class clsFuncaoIntegranteFactory
    Friend Shared Function CriaIntanciaFuncaoIntegrante() As clsFuncaoIntegranteBaseService
        ' UF is read on every call, and no instance is kept.
        Select Case glbPrefeitura.UF
            Case enuUF.MG
                Return New clsFuncaoIntegranteServiceMG()
            Case enuUF.SP
                Return New clsFuncaoIntegranteServiceSP()
            Case enuUF.PR
                Return New clsFuncaoIntegranteServicePR()
            Case enuUF.RS
                Return New clsFuncaoIntegranteServiceRS()
            Case Else
                Return New clsFuncaoIntegranteBaseService()
        End Select
    End Function

End Class
