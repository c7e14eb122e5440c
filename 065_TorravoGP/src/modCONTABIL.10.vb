' Tags rows of a payroll-values table with a retention code, one retention code and accounting
' sequence at a time. Each pending retention code is expanded into its incidence codes, which
' select the table rows to inspect. Those rows are walked per employee registration and contract
' to find the row with the largest monthly value. Its code is then written into cdVerbaRetencao of
' the matching retention-listed rows. Queries run through supCreateRecordset, which refills the
' shared glbSnapShot, so each result is read and closed before the next query starts.
Imports VBLibrary
Imports SULibrary

Partial Public Module modCONTABIL

    ''' <summary>
    ''' PTipoIntegracao is concatenated into table and column names (Variavel plus its value), so it
    ''' must form a valid table suffix. PTabela must have the columns referenced below. Any failed
    ''' statement ends the procedure at once.
    ''' </summary>
    Public Sub ProcessaVerbasRetencaoFichaxxx(ByVal PTipoIntegracao, ByVal PTabela)
        Dim mvarSnapShotVerbas As DAORecordset
        Dim mvarMatricula As Integer
        Dim mvarSqContrato As Short
        Dim mvarVlVerba As Double
        Dim mvarCdVerbas As String = ""
        Dim mvarDtCompetencia As String = ""
        Dim mvarTpCalculo As Short
        Dim mvarSqHabilitacao As Short
        Dim mvarCdVerba As Short
        Dim mvarinRetificacao As String = ""
        Dim mvarIndice As Integer
        Dim mvarCdVerbas2 As String = ""

        ' Nulls are turned into 0 before any tagging, so rows never chosen below keep 0 rather
        ' than null.
        glbSQL = "Update " & PTabela
        glbSQL &= " set cdVerbaRetencao = 0 where cdVerbaRetencao is null"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Aberto, glbPlataforma) Then Exit Sub
        ' The subquery drops retention codes that already appear as cdVerba in the integration's
        ' Variavel table. Grouping yields each code and sequence pair once.
        glbSQL = "Select cdVerbaRetencao,nrSequenciaIndicadorContabil from VerbaRetencao"
        glbSQL &= " where cdTipoIntegracao =" & PTipoIntegracao
        glbSQL &= " and cdVerbaRetencao not in "
        glbSQL &= " (Select Variavel" & PTipoIntegracao & ".cdVerba from Variavel" & PTipoIntegracao
        glbSQL &= " where Variavel" & PTipoIntegracao & ".cdVerba = VerbaRetencao.cdVerbaRetencao) "
        glbSQL &= " group by cdVerbaRetencao,nrSequenciaIndicadorContabil"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then Exit Sub
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Exit Sub
        End If
        ' A clone is taken because every later supCreateRecordset call reuses glbSnapShot.
        ' Iterating it directly would be overwritten by the inner queries.
        Dim mvarSnapShot As DAORecordset = glbSnapShot.Clone
        glbSnapShot.Close()
        While Not mvarSnapShot.EOF
            ' Gathers the codes that have this retention code as their incidence into a
            ' comma-terminated list, for example "10,11,".
            glbSQL = "Select * from VerbaIncidencia "
            glbSQL &= " where cdIncidencia =" & mvarSnapShot("cdVerbaRetencao").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then Exit Sub
            mvarCdVerbas = ""
            While Not glbSnapShot.EOF
                mvarCdVerbas &= glbSnapShot("cdVerba").Value & ","
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()
            ' Len6 returns a number that is used as a truth value, so a code with no incidence
            ' rows is skipped entirely and nothing is updated for it.
            If VB6Methods.Len6(mvarCdVerbas) Then
                ' Collects a second list of codes, the ones recorded for this retention code and
                ' sequence in VerbaRetencao and absent from Variavel with the same sequence. Only
                ' rows whose cdVerba is in this list are updated later.
                glbSQL = "Select cdVerba,cdVerbaRetencao,nrSequenciaIndicadorContabil from VerbaRetencao"
                glbSQL &= " where cdTipoIntegracao =" & PTipoIntegracao
                glbSQL &= "   and nrSequenciaIndicadorContabil = " & mvarSnapShot("nrSequenciaIndicadorContabil").Value
                glbSQL &= "   and cdVerbaRetencao = " & mvarSnapShot("cdVerbaRetencao").Value
                glbSQL &= " and cdVerbaRetencao not in "
                glbSQL &= " (Select Variavel" & PTipoIntegracao & ".cdVerba from Variavel" & PTipoIntegracao
                glbSQL &= " where Variavel" & PTipoIntegracao & ".cdVerba = VerbaRetencao.cdVerbaRetencao "
                glbSQL &= " and Variavel" & PTipoIntegracao & ".nrSequenciaIndicadorContabil = VerbaRetencao.nrSequenciaIndicadorContabil) "
                glbSQL &= " group by cdVerba,cdVerbaRetencao,nrSequenciaIndicadorContabil"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then Exit Sub
                mvarCdVerbas2 = ""
                While Not glbSnapShot.EOF
                    mvarCdVerbas2 &= glbSnapShot("cdVerba").Value & ","
                    glbSnapShot.MoveNext()
                End While
                glbSnapShot.Close()
                glbSQL = "Select * from " & PTabela
                glbSQL &= " where nrSequenciaIndicadorContabil = " & mvarSnapShot("nrSequenciaIndicadorContabil").Value
                ' Mid with length minus one strips the trailing comma, so "10,11," becomes
                ' "10,11". The ordering puts each registration and contract together with
                ' ascending monthly values.
                glbSQL &= " and cdVerba in(" & Mid(mvarCdVerbas, 1, VB6Methods.Len6(mvarCdVerbas) - 1) & ")"
                glbSQL &= " order by cdMatricula,sqContrato,vlMensal"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, mvarSnapShotVerbas) Then Exit Sub
                ' Counts rows only to show progress as "n de RecordCount".
                mvarIndice = 0
                While Not mvarSnapShotVerbas.EOF
                    mvarIndice += 1
                    Call InstanciaProgressoCria("Processando...", 0, False, "Verba Retenção => " & mvarSnapShot("cdVerbaRetencao").Value & " Matr. " & mvarSnapShotVerbas("cdMatricula").Value & "/" & mvarSnapShotVerbas("Sqcontrato").Value & "(" & mvarIndice & " de " & mvarSnapShotVerbas.RecordCount & ")", "", "", "", False)
                    ' DoEvents lets the progress window repaint during the long loop.
                    VB6Methods.DoEvents6()
                    'Se a matricula logo diferente da passada atualiza
                    If CStr(mvarMatricula) & CStr(mvarSqContrato) <> CStr(mvarSnapShotVerbas("cdMatricula").Value) & CStr(mvarSnapShotVerbas("Sqcontrato").Value) And mvarMatricula > 0 Then
                        '*******************************
                        'Atualiza o registro
                        '*******************************
                        glbSQL = "Update " & PTabela
                        ' Writes the chosen row's cdVerba as the retention code on every row of
                        ' that registration, contract, competence, calculation type, qualification
                        ' and rectification flag whose cdVerba is in the second list.
                        glbSQL &= " set cdVerbaRetencao = " & mvarCdVerba
                        glbSQL &= " where cdMatricula =" & mvarMatricula
                        glbSQL &= "   and sqContrato =" & mvarSqContrato
                        ' Dates are sent as #mm/dd/yyyy# literals in the month-first order that
                        ' #-delimited SQL dates expect.
                        glbSQL &= "   and dtCompetencia =#" & VB6Methods.Format6(mvarDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL &= "   and tpCalculo =" & mvarTpCalculo
                        glbSQL &= "   and sqHabilitacao =" & mvarSqHabilitacao
                        glbSQL &= "   and cdVerba in (" & Mid(mvarCdVerbas2, 1, VB6Methods.Len6(mvarCdVerbas2) - 1) & ")"
                        glbSQL &= "   and inRetificacao = '" & mvarinRetificacao & "'"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Aberto, glbPlataforma) Then Exit Sub
                        mvarVlVerba = 0
                        mvarMatricula = mvarSnapShotVerbas("cdMatricula").Value
                        mvarSqContrato = mvarSnapShotVerbas("Sqcontrato").Value
                        mvarVlVerba = mvarSnapShotVerbas("vlMensal").Value
                        mvarDtCompetencia = mvarSnapShotVerbas("DtCompetencia").Value
                        mvarTpCalculo = mvarSnapShotVerbas("tpCalculo").Value
                        mvarSqHabilitacao = mvarSnapShotVerbas("sqHabilitacao").Value
                        mvarCdVerba = mvarSnapShotVerbas("cdVerba").Value
                        mvarinRetificacao = mvarSnapShotVerbas("inRetificacao").Value
                    ElseIf mvarSnapShotVerbas("vlMensal").Value > mvarVlVerba And mvarSnapShotVerbas("inRetificacao").Value = "B" Then
                        mvarVlVerba = mvarSnapShotVerbas("vlMensal").Value
                        mvarDtCompetencia = mvarSnapShotVerbas("DtCompetencia").Value
                        mvarTpCalculo = mvarSnapShotVerbas("tpCalculo").Value
                        mvarSqHabilitacao = mvarSnapShotVerbas("sqHabilitacao").Value
                        mvarCdVerba = mvarSnapShotVerbas("cdVerba").Value
                        mvarinRetificacao = mvarSnapShotVerbas("inRetificacao").Value
                        mvarMatricula = mvarSnapShotVerbas("cdMatricula").Value
                        mvarSqContrato = mvarSnapShotVerbas("Sqcontrato").Value
                    End If
                    mvarSnapShotVerbas.MoveNext()
                End While
                mvarSnapShotVerbas.Close()
                ' Flushes the last group, which the loop never closes, since no following row
                ' changes the key. A remembered value of 0 means no candidate and no update.
                If mvarVlVerba > 0 Then
                    '*******************************
                    'Atualiza o registro
                    '*******************************
                    glbSQL = "Update " & PTabela
                    glbSQL &= " set cdVerbaRetencao = " & mvarCdVerba
                    glbSQL &= " where cdMatricula =" & mvarMatricula
                    glbSQL &= "   and sqContrato =" & mvarSqContrato
                    glbSQL &= "   and dtCompetencia =#" & VB6Methods.Format6(mvarDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL &= "   and tpCalculo =" & mvarTpCalculo
                    glbSQL &= "   and sqHabilitacao =" & mvarSqHabilitacao
                    glbSQL &= "   and cdVerba in (" & Mid(mvarCdVerbas2, 1, VB6Methods.Len6(mvarCdVerbas2) - 1) & ")"
                    glbSQL &= "   and inRetificacao = '" & mvarinRetificacao & "'"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Aberto, glbPlataforma) Then Exit Sub
                End If
            End If
            mvarSnapShot.MoveNext()
        End While
        mvarSnapShot.Close()
        ' The progress window is removed only on normal completion.
        Call InstanciaProgressoDestroi()
        VB6Methods.DoEvents6()
    End Sub

End Module
