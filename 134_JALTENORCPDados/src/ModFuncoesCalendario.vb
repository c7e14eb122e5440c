' Date helpers and a calendar popup for SUMask fields. The popup passes the date in and out
' through the globals glbDtCalendario, glbTopCalendario and glbLeftCalendario, which
' CPGeral.frmCalendario shares.
Imports JALTENOR.CP.Dominio
Imports Torravo.CP
Imports SUControls
Imports VBLibrary

Public Module ModFuncoesCalendario


    ''' <summary>Funcao que retorna o ultimo dia de um determinado mês.</summary>
    Public Function FugObterUltimoDiaMes(ByVal parMes As Short, ByVal parAno As Short) As Date

        ' Month 0 means December of the previous year, so (0, 2024) gives 31/12/2023.
        If parMes = 0 Then
            parMes = 12
            parAno = parAno - 1
        End If
        Return Format(New Date(parAno, parMes, Date.DaysInMonth(parAno, parMes)), "dd/MM/yyyy")
    End Function

    Public Function FugObterPrimeiroDiaMes(ByVal parMes As Short, ByVal parAno As Short) As Date
        Return Format(New Date(parAno, parMes, "01"), "dd/MM/yyyy")
    End Function

    Public Function FugObterAnoData(ByVal parData As Date) As Integer

        Return Year(parData)

    End Function

    ''' <summary>
    ''' Places the modal calendar beside the field and blocks until it closes. It then copies the
    ''' chosen date back only if it is a valid date after 1 January 1900.
    ''' </summary>
    Public Sub SubMostraTelaCalendario(ByVal parCampo As SUMask, ByVal parTopo As Integer, ByVal parEsquerda As Integer)

        glbDtCalendario = parCampo.Text
        glbTopCalendario = parCampo.Top + 1260 + parTopo
        glbLeftCalendario = parCampo.Left + parCampo.Width + 270 + parEsquerda
        If glbLeftCalendario > Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        CPGeral.frmCalendario.Show(vbModal, Nothing)
        If IsDate6(glbDtCalendario) Then
            If CDate(glbDtCalendario) > #1/1/1900# Then parCampo.Text = glbDtCalendario
        End If
    End Sub

End Module
