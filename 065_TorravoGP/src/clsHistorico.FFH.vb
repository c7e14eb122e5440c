Partial Public Class clsHistorico

    ''' <summary>
    ''' The financial record's employment-type section (H_FichaFinanceira, section 2): the
    ''' HistoricoVinculo entry of the month in glfDtInicioHistorico takes the header's
    ''' cdVinculoEmpregaticio, as zzzFFH_GrupoFuncional does for the functional group.
    ''' </summary>
    Private Function zzzFFH_VinculoEmpregaticio() As Boolean
        Return zzzFFH_HistoricoMensal("HistoricoVinculo", "dtInicio", "cdVinculoEmpregaticio", locServico(enuHeader.enuH_cdVinculoEmpregaticio))
    End Function

    ''' <summary>The harmful-agent section (section 3): HistoricoAgenteNocivo, likewise.</summary>
    Private Function zzzFFH_AgenteNocivo() As Boolean
        Return zzzFFH_HistoricoMensal("HistoricoAgenteNocivo", "dtHistorico", "cdAgenteNocivo", locServico(enuHeader.enuH_cdAgenteNocivo))
    End Function

    ''' <summary>
    ''' The month's entry of a one-code history (zzzFFH_GrupoFuncional's steps): months from the
    ''' reference month on count as done; a latest entry from an earlier month gets a new entry
    ''' for this month with parCodigo and, when the next month is still before the reference
    ''' month, one for the next month with the code it had; an entry of this month is updated
    ''' the same way; no entry starts the history with parCodigo.
    ''' </summary>
    Private Function zzzFFH_HistoricoMensal(ByVal parTabela As String, ByVal parCampoData As String, ByVal parCampoCodigo As String, ByVal parCodigo As Object) As Boolean
        Dim locRecordset As DAORecordset = Nothing
        Dim locInsere As String = "INSERT INTO " & parTabela & " (CdMatricula, sqContrato, " & parCampoData & ", " & parCampoCodigo & ") VALUES (" &
                                  CStr(glfcdMatricula) & ", " & CStr(glfSqcontrato) & ", #"

        zzzFFH_HistoricoMensal = False

        If Format6(glfDtInicioHistorico, "yyyymm", 0, 0) >= Format6(glbDtRef, "yyyymm", 0, 0) Then
            zzzFFH_HistoricoMensal = True
            Exit Function
        End If

        If Not supCreateRecordset("SELECT top 1 " & parCampoData & ", " & parCampoCodigo &
                        " FROM " & parTabela &
                        " where cdMatricula =" & glfcdMatricula &
                        " and sqContrato =" & CInt(glfSqcontrato) &
                        " and " & parCampoData & " <= #" & Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#" &
                        " Order By " & parCampoData & " DESC",
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenStatic, glbPlataforma, locRecordset) Then
            Exit Function
        End If
        Dim locProximoMes As String = Format6(DateAdd6("m", 1, glfDtInicioHistorico), "mm/dd/yyyy", 0, 0)
        If locRecordset.EOF = False Then
            Dim locMesEntrada As String = Format6(locRecordset(parCampoData).Value, "yyyymm", 0, 0)
            If locMesEntrada < Format6(glfDtInicioHistorico, "yyyymm", 0, 0) Then
                If Not supCreateRecordset(locInsere & Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#, " & parCodigo & ")",
                                   0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then
                    locRecordset.Close()
                    Exit Function
                End If
            Else
                If Not supCreateRecordset("UPDATE " & parTabela & " SET " & parCampoCodigo & " = " & parCodigo &
                                   " where cdMatricula =" & CStr(glfcdMatricula) &
                                   " and sqContrato =" & CStr(glfSqcontrato) &
                                   " and " & parCampoData & " = #" & Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#",
                                   0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then
                    locRecordset.Close()
                    Exit Function
                End If
            End If
            If Format6(DateAdd6("m", 1, glfDtInicioHistorico), "yyyymm", 0, 0) < Format6(glbDtRef, "yyyymm", 0, 0) Then
                supCreateRecordset(locInsere & locProximoMes & "#, " & locRecordset(parCampoCodigo).Value & ")",
                                   128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma)
            End If
            locRecordset.Close()
        Else
            If Not supCreateRecordset(locInsere & Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#, " & parCodigo & ")",
                               0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenDynamic, glbPlataforma) Then
                locRecordset.Close()
                Exit Function
            End If
            locRecordset.Close()
        End If

        zzzFFH_HistoricoMensal = True
    End Function

End Class
