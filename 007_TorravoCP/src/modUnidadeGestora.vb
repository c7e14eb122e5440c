' Queries the PPAUnidadeGestora table by management unit and effective date, keeping any query
' result in glbSnapShot. One function checks for an active Administração Direta conflict; the
' other loads the latest active row of a unit into a container.
Imports SULibrary
Imports VBLibrary

Module modUnidadeGestora

    ''' <summary>
    ''' Returns True only when the query runs and no conflict is found. It looks only at the single
    ''' most recent other unit of the same institution type, with code below 9998 and effective on
    ''' or before the date. A conflict means idSituacao is 0, which gives False plus a message. A
    ''' failed query also returns False, with no message.
    ''' </summary>
    Public Function fugExisteUGCadastradaAdmDiretaVigente(parUG As Int32, parDtVigencia As Date, parTipoInstituicao As Int32, Optional ByRef parMensagem As String = "") As Boolean
        Dim l_SQL As String = "SELECT TOP 1 * FROM PPAUnidadeGestora WHERE cdUnidadeGestora <> " & parUG & " AND cdUnidadeGestora < 9998 AND idTipoInstituicao = " & parTipoInstituicao
        Dim l_blnRetorno As Boolean = False

        ' The date is written as a month-first literal between # signs, so the comparison does not
        ' depend on regional settings.
        If supCreateRecordset(l_SQL & " AND dtVigencia <= #" & VB6Methods.Format6(parDtVigencia, "mm/dd/yyyy", 0, 0) & "#" & " ORDER BY dtVigencia DESC", 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.eDYNASET, glbPlataforma) = True Then
            If Not glbSnapShot.EOF AndAlso glbSnapShot("idSituacao").Value = 0 Then
                parMensagem = "M1206 - Já existe a unidade gestora (" & VB6Methods.Format6(glbSnapShot("cdUnidadeGestora").Value, "0000", 0, 0) & ") cadastrada como Administração Direta que está vigente a partir de " & glbSnapShot("dtVigencia").Value & "!"
                glbSnapShot.Close()
            Else
                glbSnapShot.Close()
                l_blnRetorno = True
            End If
        End If

        Return l_blnRetorno

    End Function

    Public Function fugRetornaUgSemFiltro(parUG As Int32, parContainerUG As clsContainer, Optional ByRef parMensagem As String = "") As Boolean

        fugRetornaUgSemFiltro = False

        ' The subquery finds each unit's latest effective date in a year up to glbExercicio, and
        ' the join brings back that whole row. If that latest row has idSituacao other than 0, no
        ' row comes back, even when an older row is active.
        glbSQL = "              SELECT PPAUnidadeGestora.*"
        glbSQL = glbSQL & "       FROM (SELECT UG.cdUnidadeGestora,"
        glbSQL = glbSQL & "                    Max (UG.dtVigencia) dtVigencia"
        glbSQL = glbSQL & "               FROM PPAUnidadeGestora UG"
        glbSQL = glbSQL & "              WHERE Year(UG.dtVigencia) <= " & glbExercicio
        glbSQL = glbSQL & "           GROUP BY UG.cdUnidadeGestora) FONTE"
        glbSQL = glbSQL & " INNER JOIN PPAUnidadeGestora"
        glbSQL = glbSQL & "         ON PPAUnidadeGestora.cdUnidadeGestora = FONTE.cdUnidadeGestora"
        glbSQL = glbSQL & "        AND PPAUnidadeGestora.dtVigencia = FONTE.dtVigencia"
        glbSQL = glbSQL & "      Where PPAUnidadeGestora.idSituacao = 0"
        glbSQL = glbSQL & "        AND PPAUnidadeGestora.cdUnidadeGestora = " & parUG

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.eDYNASET, glbPlataforma) = True Then
            If glbSnapShot.EOF Then
                parMensagem = "Unidade Gestora não cadastrada!"
                glbSnapShot.Close()
            Else
                ' On success the recordset is loaded into the caller's container and left open. It
                ' is closed only on the not-found path.
                parContainerUG.LoadFromRecordset(glbSnapShot, False)
                fugRetornaUgSemFiltro = True
            End If
        End If

    End Function

End Module
