' Checks, and optionally applies, a new admission date taken from a parameter object. Both public
' functions first load data through zzzInicializaDados and then run zzzDataAdmissao_Verifica.
' DataAdmissaoAltera calls zzzDataAdmissao_Altera only after verification passes.
Imports GP
Imports GP.Comum
Imports GP.Dominio
Imports GP.DAO
Imports LayoutsESocial

Imports SULibrary
Imports VBLibrary


Partial Friend Class clsFuncionario

    Private glfDataFolha As String = ""
    Private glfDataMenorFichaFinanceira As String = ""
    Private glfParametros As Object

    Private glfFuncionario As SULibrary.clsContainer
    Public Event Critica As CriticaEventHandler
    Public Event Notifica As NotificaEventHandler
    Private WithEvents glfClasseHistorico As clsHistorico
    'DATA ADMISSÃO--------------------------------------------------------------------
    Public Function DataAdmissaoAltera(parParametros As Object) As Boolean

        Dim lbRetorno As Boolean = False

        zzzNotifica("Consistindo a Nova Data de Admissão")

        If Not zzzInicializaDados(parParametros) Then
            ' A failed initialization stops the call only when zzzCritica returns False. If it
            ' returns True, verification still runs.
            If Not zzzCritica("Não foi possível verificar os dados.", True) Then
                lbRetorno = False
                GoTo zSaia
            End If
        End If

        If Not zzzDataAdmissao_Verifica() Then
            lbRetorno = False
            GoTo zSaia
        End If

        ' Alteration runs only after verification succeeds, so a date rejected by
        ' zzzDataAdmissao_Verifica never reaches this step.
        If Not zzzDataAdmissao_Altera() Then
            lbRetorno = False
            GoTo zSaia
        End If

        lbRetorno = True

' Single exit point: every failure path jumps here with lbRetorno still False.
zSaia:
        Return lbRetorno
    End Function
    ''' <summary>
    ''' Same sequence as DataAdmissaoAltera, but without the progress notification and the
    ''' alteration step.
    ''' </summary>
    Public Function DataAdmissaoVerifica(parParametros As Object) As Boolean

        Dim lbRetorno As Boolean = False

        If Not zzzInicializaDados(parParametros) Then
            If Not zzzCritica("Não foi possível verificar os dados.", True) Then
                lbRetorno = False
                GoTo zSaia
            End If
        End If

        If Not zzzDataAdmissao_Verifica() Then
            lbRetorno = False
            GoTo zSaia
        End If

        lbRetorno = True

zSaia:
        Return lbRetorno
    End Function

End Class
