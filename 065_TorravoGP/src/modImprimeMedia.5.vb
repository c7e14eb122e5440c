' Copies at most one FichaFinanceira row into the work table named by locFichaWork for the current
' history-of-averages entry, trying several candidate rows in turn.
' InsertFichaWork_GravaValorFicha reads the current rows of SnpRelatorio and snpHistoricoMedia. It
' builds each query in the shared glbSQL and reads each result from the shared glbSnapShot, which
' supCreateRecordset fills. When it finds a source row, it hands that row to SqlInsert, which
' writes a copy marked as generated. Both functions return False when a statement fails to run.
Option Strict Off
Option Explicit On


Imports GP.Calculo
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports GP.Toast

Partial Public Module modImprimeMedia

    ''' <summary>
    ''' Tries three sources in order. First comes the row already saved for this calculation. Next
    ''' comes the base row of the same month, with inRetificacao 'B' and sqHabilitacao 0. Last, for
    ''' open-period vacation averages, comes the base row of the month of dtFimPeriodo. Returns True
    ''' when nothing had to be copied or no source row was found.
    ''' </summary>
    Private Function InsertFichaWork_GravaValorFicha(ByVal LocInRetificacao As String) As Boolean

        ' Exiting here leaves the result at its default of False, so a competence month after a
        ' valid dtRescisao gets no row and reports the same as a failed query.
        If IsDate(SnpRelatorio.Fields("dtRescisao").Value) Then
            If snpHistoricoMedia.Fields("DtCompetencia").Value > SnpRelatorio.Fields("dtRescisao").Value Then
                Exit Function
            End If
        End If

        ' The first lookup wants a row for this calculation sequence (LocSqCalculo), with
        ' calculation type 1, 9 or 10 and the requested correction flag. Dates are written as
        ' mm/dd/yyyy between # signs, the date literal form this query text uses.
        glbSQL = "Select * from FichaFinanceira"
        glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio.Fields("cdMatricula").Value
        glbSQL = glbSQL & "   and sqContrato = " & SnpRelatorio.Fields("Sqcontrato").Value
        glbSQL = glbSQL & "   and dtCompetencia = #" & Format6(snpHistoricoMedia.Fields("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND   tpCalculo in (" & 1 & "," & 9 & "," & 10 & ")"
        glbSQL = glbSQL & "   and sqHabilitacao = " & LocSqCalculo

        glbSQL = glbSQL & "   and cdVerba = " & snpHistoricoMedia.Fields("cdVerbaIncidencia").Value
        glbSQL = glbSQL & "   and inRetificacao = '" & Replace(LocInRetificacao, "'", "''") & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpen, glbPlataforma) Then
            InsertFichaWork_GravaValorFicha = False
            Exit Function
        End If

        ' When no row exists for this calculation, the code falls back to the base row of the same
        ' month. Ordering by tpCalculo descending makes top 1 take the highest calculation type,
        ' e.g. type 9 before type 1.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            glbSQL = "Select top 1 * from FichaFinanceira"
            glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio.Fields("cdMatricula").Value
            glbSQL = glbSQL & "   and sqContrato = " & SnpRelatorio.Fields("Sqcontrato").Value
            glbSQL = glbSQL & "   and dtCompetencia = #" & Format6(snpHistoricoMedia.Fields("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   and tpCalculo > 0"
            glbSQL = glbSQL & "   and sqHabilitacao = 0"
            glbSQL = glbSQL & "   and cdVerba = " & snpHistoricoMedia.Fields("cdVerbaIncidencia").Value
            glbSQL = glbSQL & "   and inRetificacao = 'B'"
            glbSQL = glbSQL & " order by tpCalculo Desc"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpen, glbPlataforma) Then
                InsertFichaWork_GravaValorFicha = False
                Exit Function
            End If
            ' Open-period vacation averages with no base row in the competence month retry with a
            ' date string built from 01 followed by the month and year of dtFimPeriodo.
            If glbSnapShot.EOF And snpHistoricoMedia.Fields("cdTipoMedia").Value = enuTipoMedia.enuFeriasPeriodoAberto Then
                glbSQL = "Select top 1 * from FichaFinanceira"
                glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio.Fields("cdMatricula").Value
                glbSQL = glbSQL & "   and sqContrato = " & SnpRelatorio.Fields("Sqcontrato").Value
                glbSQL = glbSQL & "   and dtCompetencia = #" & Format6("01/" & Format6(snpHistoricoMedia.Fields("dtFimPeriodo").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   and tpCalculo > 0"
                glbSQL = glbSQL & "   and sqHabilitacao = 0"
                glbSQL = glbSQL & "   and cdVerba = " & snpHistoricoMedia.Fields("cdVerbaIncidencia").Value
                glbSQL = glbSQL & "   and inRetificacao = 'B'"
                glbSQL = glbSQL & " order by tpCalculo Desc"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpen, glbPlataforma) Then
                    InsertFichaWork_GravaValorFicha = False
                    Exit Function
                End If
            End If

            ' The last fallback query that ran decides the outcome. A row it found is copied, the
            ' insert result is returned, and the open-period check below is skipped.
            If Not glbSnapShot.EOF Then
                InsertFichaWork_GravaValorFicha = SqlInsert(glbSnapShot, locFichaWork, LocSqCalculo)
                Exit Function
            End If
        End If

        ' This point is reached when the first lookup already found a row, or when no fallback row
        ' was found. An existing row for this calculation is never copied again.
        glbSnapShot.Close()

        ' Comparing yyyy/mm strings orders months correctly because both parts are zero-padded, so
        ' yyyy/11 sorts after yyyy/09. This block therefore runs only when the period ends in a
        ' later month than glcDataCalculo.
        If snpHistoricoMedia.Fields("cdTipoMedia").Value = enuTipoMedia.enuFeriasPeriodoAberto Then
            If Format6(snpHistoricoMedia.Fields("dtFimPeriodo").Value, "yyyy/mm", 0, 0) > Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                glbSQL = "Select top 1 * from FichaFinanceira"
                glbSQL = glbSQL & " where cdMatricula = " & SnpRelatorio.Fields("cdMatricula").Value
                glbSQL = glbSQL & "   and sqContrato = " & SnpRelatorio.Fields("Sqcontrato").Value
                glbSQL = glbSQL & "   and dtCompetencia = #" & Format6("01/" & Format6(snpHistoricoMedia.Fields("dtFimPeriodo").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & "   and tpCalculo > 0"
                glbSQL = glbSQL & "   and sqHabilitacao = 0"
                glbSQL = glbSQL & "   and cdVerba = " & snpHistoricoMedia.Fields("cdVerbaIncidencia").Value
                glbSQL = glbSQL & "   and inRetificacao = 'B'"
                glbSQL = glbSQL & " order by tpCalculo Desc"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpen, glbPlataforma) Then
                    InsertFichaWork_GravaValorFicha = False
                    Exit Function
                End If

                If Not glbSnapShot.EOF Then
                    InsertFichaWork_GravaValorFicha = SqlInsert(glbSnapShot, locFichaWork, LocSqCalculo)
                    Exit Function
                End If
                glbSnapShot.Close()
            End If
        End If

        ' True also covers the case where no source row existed, so the result does not show
        ' whether a copy was made.
        InsertFichaWork_GravaValorFicha = True

    End Function

    ''' <summary>
    ''' Builds one INSERT into nmTabela that copies the source row's values. It forces tpCalculo to
    ''' 9, sets sqHabilitacao to sqCalculo, uses the competence date as dtPagamento and marks
    ''' inGerado 'S'. The parameter hides the shared glbSnapShot of the same name, so only the row
    ''' passed in is read.
    ''' </summary>
    Private Function SqlInsert(ByVal glbSnapShot As VBLibrary.DAORecordset, ByVal nmTabela As String, ByVal sqCalculo As Integer) As Boolean
        glbSQL = "INSERT INTO " & nmTabela
        glbSQL = glbSQL & "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, qtHorasIntegral, qtHorasMensal, InHabilitadoMovto) VALUES ("
        glbSQL = glbSQL & glbSnapShot.Fields("cdMatricula").Value & ", "
        glbSQL = glbSQL & glbSnapShot.Fields("Sqcontrato").Value & ", "
        glbSQL = glbSQL & "#" & Format6(glbSnapShot.Fields("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#, "
        glbSQL = glbSQL & 9 & ", "
        glbSQL = glbSQL & sqCalculo & ", "
        glbSQL = glbSQL & glbSnapShot.Fields("cdVerba").Value & ", "
        ' Text fields are quoted with any embedded single quotes doubled. Appending an empty
        ' string turns the field value into text before Replace runs.
        glbSQL = glbSQL & "'" & Replace(glbSnapShot.Fields("inRetificacao").Value & "", "'", "''") & "'" & ", "
        glbSQL = glbSQL & "#" & Format6(glbSnapShot.Fields("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#, "
        glbSQL = glbSQL & "'" & Replace(glbSnapShot.Fields("vlComplemento").Value & "", "'", "''") & "'" & ", "
        ' Numeric fields pass through supConverteNumeroFormatoAmericano and are written without
        ' quotes, unlike vlComplemento above, which goes in as quoted text.
        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot.Fields("vlBaseCalculo").Value) & ", "
        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot.Fields("vlIntegral").Value) & ", "
        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot.Fields("vlMensal").Value) & ", "
        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot.Fields("qtIntegral").Value) & ", "
        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot.Fields("qtMensal").Value) & ", "
        glbSQL = glbSQL & "'" & "S'" & ", "
        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot.Fields("vlAuxiliar").Value) & ", "
        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot.Fields("qtHorasIntegral").Value) & ", "
        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(glbSnapShot.Fields("qtHorasMensal").Value) & ", "
        glbSQL = glbSQL & "'" & Replace(glbSnapShot.Fields("InHabilitadoMovto").Value & "", "'", "''") & "')"
        ' The insert runs through supCreateRecordset with the snpDelete type, the mode used here
        ' for a statement that returns no rows. A failure gives False.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDelete, glbPlataforma) Then
            SqlInsert = False
            Exit Function
        End If
        SqlInsert = True
    End Function

End Module
