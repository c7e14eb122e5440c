' Gathers supporting data for the accounting integration report and validates its date and option
' fields as the user leaves them. Each lookup builds its query in the shared glbSQL and opens a
' read-only recordset through supCreateRecordset. It then reads the rows and closes the recordset.
' If the recordset cannot be created, the routine returns early, and its target keeps whatever it
' held at that point. Results go to form-level state (LocNiveis, locTpCalculo) or come back as the
' function's return value.
Imports VBLibrary
Imports SULibrary

Partial Public Class frmDemonstrativoIntegracaoIC
    Inherits frmBase

    ''' <summary>
    ''' For each level i from 1 to locNivelInteg - 1, the lotação code is edited with the mask from
    ''' the current snpOrganograma row and cut to its first i levels. The mask is then stripped, and
    ''' matching Lotacao rows in the accounting organogram are appended to LocNiveis.
    ''' </summary>
    Private Sub MontaNiveis(PcdLotacao As Short, PdsMascara As String)
        Dim i As Short
        Dim sCdLotacao As Short

        ' Resets the array to a single slot on each call, so codes from an earlier call do not
        ' carry over.
        ReDim LocNiveis(0)

        ' When locNivelInteg is 1 or less the loop never runs, and LocNiveis keeps only its single
        ' slot.
        For i = 1 To locNivelInteg - 1

            glbSQL = "select * from Lotacao"
            glbSQL = glbSQL & " where CdOrganograma =" & LocCdOrganogramaContabil
            glbParametro = supRetornaNNiveisMascara(supEditaMascara(CStr(PcdLotacao), snpOrganograma("dsMascara").Value), i)
            glbSQL = glbSQL & " and cdLotacao ='" & supTiraMascara(glbParametro, sCdLotacao) & "'"

            Dim r As DAORecordset

            ' On failure the routine exits with only the levels gathered so far.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, r) Then
                Exit Sub
            End If

            While Not r.EOF
                ' Grows the array by one for each row, keeping earlier entries.
                ReDim Preserve LocNiveis(UBound6(LocNiveis, 1) + 1)
                LocNiveis(UBound6(LocNiveis, 1)) = r("cdLotacao").Value
                r.MoveNext()
            End While

            r.Close()

        Next

    End Sub

    Private Sub mskDtDe_Leave() Handles mskdtDe.Leave
        Try
            If Not supValidaCampo(mskdtDe) Then
                Exit Sub
            End If
            ' An empty field passes without the date checks.
            If Not supCampoPreenchido(mskdtDe) Then
                Exit Sub
            End If
            If Not IsDate6(mskdtDe.FormattedText) Then
                supSMsgBox("Data inválida.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskdtDe)
                Exit Sub
            End If
            ' DateDiff in months counts calendar-month boundaries. With glbDtRef in March, any
            ' February, March or April date passes, so 1 Feb against 31 Mar counts as -1.
            If Not (DateDiff6("m", glbDtRef, mskdtDe.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 0 Or DateDiff6("m", glbDtRef, mskdtDe.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = 1 Or DateDiff6("m", glbDtRef, mskdtDe.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) = -1) Then
                supSMsgBox("Data deve ser de Competência, Mês Anterior ou Mês Posterior!", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskdtDe)
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub optDtCompetencia_Leave() Handles optDtCompetencia.Leave
        Try
            supValidaCampo(optDtCompetencia)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub optDtPagto_Leave() Handles optDtPagto.Leave
        Try
            supValidaCampo(optDtPagto)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Function ProcuraTabelaCampo(PTipo As String, PCodigo As String) As String
        Dim r As DAORecordset

        ' Returns a single space when the recordset cannot be opened or no row matches.
        ProcuraTabelaCampo = " "
        glbSQL = "Select * from TipoClassificacaoContabilCampo, VariavelTabelaCampo "
        glbSQL = glbSQL & " where cdVariavelTipo = 1"
        ' Quotes are doubled so the value stays inside the SQL literal.
        glbSQL = glbSQL & " and cdTipoClassificacao = '" & Replace(PTipo, "'", "''") & "'"
        ' Keeps only fields flagged as credit or debit (-1 is the True value). They are joined to
        ' their table field through nrVariavelCampo = nrCampoObrigatorio.
        glbSQL = glbSQL & " and (inCredito = -1 or inDebito = -1)"
        glbSQL = glbSQL & " and  nrVariavelCampo = nrCampoObrigatorio "
        glbSQL = glbSQL & " and cdTabelaCampo = '" & Replace(PCodigo, "'", "''") & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, r) Then
            Exit Function
        End If

        If Not r.EOF Then
            ProcuraTabelaCampo = r("dsTabelaCampo").Value
        End If

        r.Close()

    End Function

    Private Sub TesteTpCalculo()
        Dim r As DAORecordset

        glbSQL = "select * from TipoCalculo where DsTipoCalculo = '" & Replace(cboTipoCalculo.Text, "'", "''") & "'"
        ' Looks the type up by its description in glbDatabase, not in the company database.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Leitura, glbPlataforma, r) Then
            Exit Sub
        End If

        If Not r.EOF Then
            locTpCalculo = r("cdTipoCalculo").Value
        Else
            'tipo de calculo inválido
            locTpCalculo = 9
        End If

        r.Close()

    End Sub

    ' ************************************************************************** 
    '   Procedure   : TipoClassificacao
    '   Description : Lê a descrição da Classificação
    ' *************************************************************************** 
    Private Function TipoClassificacao(PTipo As String) As String
        TipoClassificacao = ""
        ' Only the Access branch trims PTipo before comparing. Other platforms compare it
        ' unchanged.
        If glbPlataforma = Plataforma.Access Then
            glbSQL = "SELECT dsTipoClassificacao FROM TipoClassificacaoContabil "
            glbSQL = glbSQL & " where cdTipoIntegracao = 1"
            glbSQL = glbSQL & " and cdTipoClassificacao = '" & Replace(Trim(PTipo), "'", "''") & "'"
        Else
            glbSQL = "SELECT dsTipoClassificacao FROM TipoClassificacaoContabil "
            glbSQL = glbSQL & " where cdTipoIntegracao = 1"
            glbSQL = glbSQL & " and cdTipoClassificacao = '" & Replace(PTipo, "'", "''") & "'"
        End If

        ' Reuses the shared snpWork recordset and closes it at the end, so snpWork does not keep
        ' earlier contents across this call.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpWork) Then
            Exit Function
        End If

        If Not snpWork.EOF Then
            TipoClassificacao = snpWork("dsTipoClassificacao").Value
        End If

        snpWork.Close()

    End Function

End Class
