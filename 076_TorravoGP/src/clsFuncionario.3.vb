' Two database lookups for an employee contract, each building SQL from a registration number,
' contract sequence and a date. ExisteHistoricoLocalContacheque checks for a pay-slip location
' history row in a competence month. zzzDataAdmissao_Ferias checks whether any concession period
' starts before a date. Both use the global company database handles and keep no state between
' calls.
Option Strict Off
Option Explicit On

Imports GP.DAO
Imports GP.Dominio
Imports GP.Comum
Imports VBLibrary.VB6Methods
Imports SULibrary.modSUSQL

Partial Friend Class clsFuncionario

    Private Function ExisteHistoricoLocalContacheque(ByVal parCdMatricula As Integer, _
                                      ByVal parSqContrato As Short, _
                                      ByVal parNovaDtCompetencia As Date) As Boolean

        Dim objcontainer1 As New SULibrary.clsContainer
        Dim strsql As String

        strsql = "          SELECT top 1 cdMatricula FROM HistoricoLocalContraCheque "
        strsql = strsql & "  WHERE cdMatricula =  " & parCdMatricula

        strsql = strsql & "    AND sqContrato =  " & parSqContrato

        ' The date is reduced to day 01 of its month and written month-first inside # delimiters,
        ' so any day in the month matches the same stored row.
        strsql = strsql & "    AND dtCompetencia = #" & Format6("01/" & Format6(parNovaDtCompetencia, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"

        objcontainer1.LoadFromSQL(strsql, glbDatabaseEmpresaODBC, 0, False)

        ' TOP 1 returns at most one row, so only a zero Count matters.
        If objcontainer1.Count = 0 Then
            ExisteHistoricoLocalContacheque = False
        Else
            ExisteHistoricoLocalContacheque = True
        End If

    End Function

    Private Function zzzDataAdmissao_Ferias(ByVal parMatricula As Integer, _
                                            ByVal parContrato As Short, _
                                            ByVal parData As String) As Boolean

        'Retorna True se uma férias do periodo de concessao é negativa (menor que a data de admissão)
        Dim W_Sql As String
        Dim lngErro As Long
        Dim rsFerias As VBLibrary.DAORecordset = Nothing
        Dim vantes_admissao As Boolean = False


        W_Sql = "SELECT cdmatricula FROM PeriodoConcessao"

        W_Sql = W_Sql & " WHERE cdmatricula = " & parMatricula & " AND sqContrato = " & parContrato & " AND dtInicioConcessao < #" & Format6(parData, "mm/dd/yyyy", 0, 0) & "#"
        lngErro = supCreateRecordset(W_Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                     SULibrary.TipoRecordset.snpForwardOnly, glbPlataforma, rsFerias)

        ' If the recordset cannot be created, the function returns False and nothing is closed.
        If lngErro = 0 Then
            If Not rsFerias.EOF Then
                ' A row means some concession period began before parData, which gives False. An
                ' empty result gives True.
                vantes_admissao = False
            Else
                vantes_admissao = True
            End If
            rsFerias.Close()
        End If

        zzzDataAdmissao_Ferias = vantes_admissao


    End Function

End Class
