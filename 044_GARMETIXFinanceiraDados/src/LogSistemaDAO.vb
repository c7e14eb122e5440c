' Writes one audit row to LOG_SISTEMA for each action the system records. Before the insert, the
' free-text fields are trimmed to the column widths noted in the code. Log entries whose
' idSistemaEntrada is zero are skipped. The insert also stamps the current date and time, the
' release number, the machine name and the logged-in user, all taken from global properties rather
' than from the log object.
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Public Class LogSistemaDAO
    Implements ILogSistemaDAO
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)

    End Sub

    ''' <summary>
    ''' ByRef and in-place assignment mean the caller's LogSistema carries the trimmed values after
    ''' Adicionar runs.
    ''' </summary>
    Private Sub subAjustaTamanhoCampos(ByRef parLogSistema As LogSistema)
        ' Campo com 40 caracteres
        If parLogSistema.dsFuncao.Length > 40 Then
            parLogSistema.dsFuncao = Left(parLogSistema.dsFuncao, 40)
        End If
        'removendo aspas simples da string
        parLogSistema.dsTarefa = Replace(parLogSistema.dsTarefa, "'", "")
        ' campo com 200 caracteres 
        If parLogSistema.dsTarefa.Length > 200 Then
            parLogSistema.dsTarefa = Left(parLogSistema.dsTarefa, 200)
        End If
    End Sub

    Function Adicionar(ByVal parLogSistema As LogSistema, ByVal parDataBase As DAODatabase) As Boolean Implements ILogSistemaDAO.Adicionar
        ' A zero idSistemaEntrada returns True without touching the database, so callers see such
        ' an entry as logged successfully.
        If parLogSistema.idSistemaEntrada = 0 Then
            ' DESCONSIDERANDO PARA O LOG
            Return True
        Else
            subAjustaTamanhoCampos(parLogSistema)

            Return modSUSQL.supExecutaSQL("INSERT INTO LOG_SISTEMA (" &
                                      " idSistemaEntrada," &
                                      " cdUnidadeGestora," &
                                      " cdUsuario," &
                                      " cdFuncionalidade," &
                                      " dtMovimento," &
                                      " dtAtual," &
                                      " dsFuncao," &
                                      " dsTarefa," &
                                      " VERSAO_RELEASE," &
                                      " COMPUTADOR," &
                                      " LOGIN_COMPUTADOR" &
                             " ) VALUES (" &
                                      CStr(parLogSistema.idSistemaEntrada) & ", " &
                                      CStr(parLogSistema.cdUnidadeGestora) & ", " &
                                      CStr(parLogSistema.cdUsuario) & ", " &
                                      CStr(parLogSistema.cdFuncionalidade) & ", " &
                                      fugAjustaConsultaSQLComData(parLogSistema.dtMovimento) & ", " &
                                      fugAjustaConsultaSQLComDataHoraMilisegundos(fugObterDataCorrente()) & ", " &
                                      fugAjustaConsultaSQLComString(parLogSistema.dsFuncao) & ", " &
                                      fugAjustaConsultaSQLComString(parLogSistema.dsTarefa) & ", " &
                                      fugAjustaConsultaSQLComString(ParametrosSistema.NumeroRelease) & ", " &
                                      fugAjustaConsultaSQLComString(PropriedadesComputador.Nome) & ", " &
                                      fugAjustaConsultaSQLComString(PropriedadesComputador.UsuarioLogado) &
                             ")", 512, parDataBase)
        End If
    End Function

End Class
