' Writes the records for a cheque-printing run and switches on the screen controls that govern it.
' GravaHeaderCheque finds or creates the ChequeHeader row for the competence date, calculation
' type and (unless tpCalculo is 3) habilitation sequence, and leaves the emission number in
' locSequencia. GravaCheque reads that number when it inserts a Cheque row for the selected
' employee or cancels that employee's cheques from other emissions, so the header has to be
' written first. Both build their SQL as text in glbSQL, write dates as #mm/dd/yyyy# literals and
' run inside a transaction. funVerificaChaveEstrangeira looks up a foreign-key value for the
' current TabPosicaoCampo entry with a query built from its CampoBaseDados description.
Imports SUControls

Imports VBLibrary
Imports SULibrary
Imports GP.Comum

Partial Public Class clrImprimeCheque
    Inherits SUControlador


    ''' <summary>
    ''' Panel controls read by GravaHeaderCheque, where the payment-type and division-type option
    ''' buttons decide whether a header stores a cheque count, the typed quantity or a fixed cheque
    ''' value; the Habilita routines below enable them.
    ''' </summary>
    Public WithEvents mskDtEmissao As ISUMask
    Public WithEvents txtMatriculaInicial As ISUMask
    Public WithEvents mskSequenciaInicial As ISUMask
    Public WithEvents optTipoPagamento_001 As ISUOptionButton
    Public WithEvents optTipoDivisao_000 As ISUOptionButton
    Public WithEvents mskQuantidadeCheques As ISUMask
    Public WithEvents mskValorCheque As ISUMask
    Public WithEvents fraTipoPagamento As ISUFrame
    Public WithEvents optTipoPagamento_000 As ISUOptionButton
    Public WithEvents fraRecuperacao As ISUFrame
    Public WithEvents fraTipoDivisao As ISUFrame
    Public WithEvents optTipoDivisao_001 As ISUOptionButton
    Public WithEvents mskValorMinimo As ISUMask

#Region "Funções privadas"

    ''' <summary>
    ''' Records one cheque for the employee in the current snpSelecao row, using locSequencia as the
    ''' emission number and locnrCheque as the cheque number.
    ''' </summary>
    Private Sub GravaCheque()

        Dim snpCheque As DAORecordset

        Call supBeginTrans()

        ' Only cheques already emitted and numbered (sqEmissao and nrCheque above zero) for this
        ' employee, contract, competence, calculation type and bank are matched.
        glbSQL = "Select * FROM Cheque WHERE cdMatricula = " & snpSelecao("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpSelecao("sqContrato").Value

        glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6(locDataCompetencia, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# AND tpCalculo = " & locTpCalculo

        ' When tpCalculo is 3 the habilitation filter is left out, so cheques from every
        ' habilitation sequence are matched; Val turns a non-numeric combo text into 0.
        If locTpCalculo <> 3 Then
            glbSQL = glbSQL & " AND sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If

        glbSQL = glbSQL & " AND nrBanco = " & Val(mskBanco.Text)
        glbSQL = glbSQL & " AND sqEmissao > 0 "
        glbSQL = glbSQL & " AND nrCheque > 0 "

        ' If the query cannot be opened the routine returns before locnrCheque is advanced.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpCheque) Then
            Exit Sub
        End If

        ' With no earlier cheque on this key, a new row is inserted carrying the current emission
        ' and cheque numbers.
        If snpCheque.EOF Then

            glbSQL = "INSERT INTO Cheque ("
            glbSQL = glbSQL & "cdMatricula, "
            glbSQL = glbSQL & "sqContrato, "
            glbSQL = glbSQL & "dtCompetencia, "
            glbSQL = glbSQL & "tpCalculo, "
            glbSQL = glbSQL & "sqHabilitacao, "
            glbSQL = glbSQL & "nrBanco, "
            glbSQL = glbSQL & "sqEmissao, "
            glbSQL = glbSQL & "nrCheque, "
            glbSQL = glbSQL & "vlCheque, "
            glbSQL = glbSQL & "inCancelado, "
            glbSQL = glbSQL & "tpCheque) "

            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & LocMatricula
            glbSQL = glbSQL & ", " & locSqContrato
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(locDataCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", " & locTpCalculo
            glbSQL = glbSQL & ", " & locSqHabilitacao
            glbSQL = glbSQL & ", " & Val(mskBanco.Text)
            glbSQL = glbSQL & ", " & locSequencia
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locnrCheque)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValorCheque)
            ' inCancelado starts as a blank; tpCheque is N only when the combo text is exactly
            ' "Cheque nominal", otherwise P.
            glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
            If cboTipoCheque.Text = "Cheque nominal" Then
                glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
            Else
                glbSQL = glbSQL & ", """ & supDuplicaAspas("P") & """"
            End If
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pesquisa, glbPlataforma) Then


            End If

        Else
            ' With existing cheques, each row not already marked S and belonging to another
            ' emission is cancelled, and no new row is inserted; rows of the current emission stay
            ' as they are. Example: rows with sqEmissao 1 and 2 while locSequencia is 3 are both
            ' set to S.
            While Not snpCheque.EOF
                If snpCheque("inCancelado").Value <> "S" And snpCheque("sqEmissao").Value <> locSequencia Then
                    glbSQL = "UPDATE Cheque SET "
                    glbSQL = glbSQL & "inCancelado = """ & supDuplicaAspas("S") & """"
                    glbSQL = glbSQL & " WHERE "
                    ' The WHERE clause repeats every key column of the row being read, so only
                    ' that one cheque is updated.
                    glbSQL = glbSQL & "cdMatricula = " & snpCheque("cdMatricula").Value
                    glbSQL = glbSQL & " AND sqContrato = " & snpCheque("sqContrato").Value
                    glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6(snpCheque("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND tpCalculo = " & snpCheque("tpCalculo").Value
                    glbSQL = glbSQL & " AND sqHabilitacao = " & snpCheque("sqHabilitacao").Value
                    glbSQL = glbSQL & " AND nrBanco = " & snpCheque("NrBanco").Value
                    glbSQL = glbSQL & " AND sqEmissao = " & snpCheque("sqEmissao").Value
                    glbSQL = glbSQL & " AND nrCheque = " & snpCheque("nrCheque").Value
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pesquisa, glbPlataforma) Then
                    End If
                End If

                snpCheque.MoveNext()
            End While
        End If

        ' The cheque number advances on both branches, so the next call uses the following number,
        ' e.g. 100 becomes 101.
        locnrCheque = locnrCheque + 1
        snpCheque.Close()

        Call supCommitTrans()

    End Sub

    ''' <summary>
    ''' Finds the emission number for the current competence and calculation and stores it in
    ''' locSequencia for GravaCheque.
    ''' </summary>
    Private Sub GravaHeaderCheque()

        Dim snpHeaderCheque As DAORecordset
        Dim locSqEmissao As Int16

        Call supBeginTrans()

        glbSQL = "SELECT * FROM ChequeHeader WHERE dtCompetencia = #"
        glbSQL = glbSQL & VB6Methods.Format6(locDataCompetencia, "mm/dd/yyyy", 0, 0)

        glbSQL = glbSQL & "# AND tpCalculo = " & locTpCalculo
        ' The empty Then branch means tpCalculo 3 searches headers without the habilitation
        ' filter, as GravaCheque does.
        If locTpCalculo = 3 Then
        Else
            glbSQL = glbSQL & " AND SqHabilitacao = " & Val(cboSqCalculo.Text)
        End If

        glbSQL = glbSQL & " AND sqEmissao > 0"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpHeaderCheque) Then


        End If

        ' The loop keeps the sqEmissao of the last row read and leaves the cursor past the end, so
        ' MovePrevious steps back onto that last header.
        If Not snpHeaderCheque.EOF Then
            Do While Not snpHeaderCheque.EOF
                locSqEmissao = snpHeaderCheque("sqEmissao").Value
                Call snpHeaderCheque.MoveNext()
            Loop
            Call snpHeaderCheque.MovePrevious()

            ' The last header found gets its dsSqlRecuperacao blanked, matched by its own key
            ' columns.
            If Not snpHeaderCheque.BOF Then
                glbSQL = "UPDATE ChequeHeader SET "

                glbSQL = glbSQL & "dsSqlRecuperacao = """ & supDuplicaAspas(" ") & """"

                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & "dtCompetencia = #" & VB6Methods.Format6(snpHeaderCheque("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND tpCalculo = " & snpHeaderCheque("tpCalculo").Value
                glbSQL = glbSQL & " AND sqHabilitacao = " & snpHeaderCheque("sqHabilitacao").Value
                glbSQL = glbSQL & " AND sqEmissao = " & snpHeaderCheque("sqEmissao").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pesquisa, glbPlataforma) Then
                End If

                Call snpHeaderCheque.MoveNext()
            Else
                Call snpHeaderCheque.MoveNext()
            End If
            ' The next emission is one more than the last number read; headers 1 and 2 give 3. No
            ' new header row is inserted on this branch.
            locSqEmissao = locSqEmissao + 1
        Else
            ' First emission for this competence and calculation: number 1, and a header row is
            ' created.
            locSqEmissao = 1

            glbSQL = "INSERT INTO ChequeHeader ("
            glbSQL = glbSQL & "dtCompetencia, "
            glbSQL = glbSQL & "tpCalculo, "
            glbSQL = glbSQL & "sqHabilitacao, "
            glbSQL = glbSQL & "sqEmissao, "
            glbSQL = glbSQL & "dtEmissao, "
            glbSQL = glbSQL & "qtCheque, "
            glbSQL = glbSQL & "vlCheque, "
            glbSQL = glbSQL & "dsSqlRecuperacao, "
            glbSQL = glbSQL & "inClassificacao) "

            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & "#" & VB6Methods.Format6(locDataCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", " & locTpCalculo
            glbSQL = glbSQL & ", " & locSqHabilitacao
            glbSQL = glbSQL & ", " & locSqEmissao
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtEmissao.Text, "mm/dd/yyyy", 0, 0) & "#"
            ' qtCheque and vlCheque depend on the options: payment option 000 stores 1 and 0;
            ' otherwise division option 000 stores the typed quantity and 0; otherwise 0 and the
            ' typed cheque value.
            If optTipoPagamento_000.Value Then
                glbSQL = glbSQL & ", 1"
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
            Else
                If optTipoDivisao_000.Value Then
                    glbSQL = glbSQL & ", " & Val(mskQuantidadeCheques.Text)
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                Else
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(mskValorCheque.Text)
                End If
            End If
            ' The header keeps locSqlCadastro as its recovery SQL and the classification order of
            ' the employee selection.
            glbSQL = glbSQL & ", """ & supDuplicaAspas(locSqlCadastro) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(dadosSelecaoFuncionario.inOrdemClass.Value) & """"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Pesquisa, glbPlataforma) Then


            End If

        End If

        ' This hands the emission number to GravaCheque through the shared locSequencia field.
        locSequencia = locSqEmissao
        Call supCommitTrans()

    End Sub

    ''' <summary>
    ''' The Habilita routines only set Enabled to True; none of them disables a control.
    ''' </summary>
    Private Sub HabilitaGeral()

        fraTipoPagamento.Enabled = True
        optTipoPagamento_000.Enabled = True
        optTipoPagamento_001.Enabled = True

    End Sub

    Private Sub HabilitaQuantidadeCheque()

        mskQuantidadeCheques.Enabled = True

    End Sub

    Private Sub HabilitaRecuperacao()

        fraRecuperacao.Enabled = True
        txtMatriculaInicial.Enabled = True
        mskSequenciaInicial.Enabled = True

    End Sub

    ''' <summary>
    ''' Enables the division options together with the quantity and both value fields, covering what
    ''' HabilitaQuantidadeCheque and HabilitaValorCheque enable separately.
    ''' </summary>
    Private Sub HabilitaTipoDivisao()

        fraTipoDivisao.Enabled = True
        optTipoDivisao_000.Enabled = True
        optTipoDivisao_001.Enabled = True
        mskQuantidadeCheques.Enabled = True
        mskValorMinimo.Enabled = True
        mskValorCheque.Enabled = True

    End Sub

    Private Sub HabilitaValorCheque()

        mskValorCheque.Enabled = True
        mskValorMinimo.Enabled = True

    End Sub

#End Region

    ''' <summary>
    ''' Returns the value of the description column of the table that the current TabPosicaoCampo
    ''' entry refers to by foreign key, or a single space when nothing is found.
    ''' </summary>
    Private Function funVerificaChaveEstrangeira(ByVal parCampo) As String

        Dim snp As DAORecordset
        Dim snpAux As DAORecordset

        Dim parSQLTabela As String
        Dim parSQLWhere As String

        Dim parCampoChave As String
        Dim parCampoPesquisar As String

        Dim parAux As String

        parCampoChave = ""
        parSQLTabela = ""
        parCampoPesquisar = ""
        parAux = ""
        parSQLWhere = ""

        glbSQL = "SELECT CampoBaseDados.* "
        glbSQL = glbSQL & "FROM CampoBaseDados "
        ' The field description is read from glbDatabase by the entry's nrChaveEstrangeira.
        glbSQL = glbSQL & "WHERE CampoBaseDados.cdCampo = " & TabPosicaoCampo(x).nrChaveEstrangeira

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snp) Then
            ' A failed query yields a single space.
            funVerificaChaveEstrangeira = " "
        Else
            ' With no description row the function returns without assigning its result.
            If snp.EOF Then
                snp.Close()
                Exit Function
            End If

            glbItemSelect = ""
            glbSQL = "Select " & Trim(snp("nmCampo").Value)
            glbSQL = glbSQL & " FROM " & Trim(snp("nmTabela").Value)

            ' Without dsCamposSql the lookup is a single comparison with parCampo, quoted and with
            ' doubled quotes when tpCampo is "A".
            If modRotinas.IsNull(snp("dsCamposSql").Value) Or Trim(snp("dsCamposSql").Value) = "" Then
                glbSQL = glbSQL & " WHERE " & Trim(TabPosicaoCampo(x).dsIdentificacaoCampo)
                glbSQL = glbSQL & " = "

                If TabPosicaoCampo(x).tpCampo = "A" Then
                    glbSQL = glbSQL & """" & supDuplicaAspas(parCampo) & """"
                Else
                    glbSQL = glbSQL & parCampo
                End If
            Else
                parSQLTabela = snp("dsCamposSql").Value

                If Trim(TabPosicaoCampo(x).dsArgumento) = "" Then
                    ' The search field name is taken after the first dot: for
                    ' "Funcionario.cdMatricula" the dot is at position 12, so Mid from 13 gives
                    ' "cdMatricula"; with no dot Mid starts at 1 and keeps the whole text.
                    parCampoPesquisar = Trim(Mid$(TabPosicaoCampo(x).dsIdentificacaoCampo, If(InStr(TabPosicaoCampo(x).dsIdentificacaoCampo, ".") > 0, InStr(TabPosicaoCampo(x).dsIdentificacaoCampo, ".") + 1, 1)))
                Else
                    parCampoPesquisar = Trim(Mid$(TabPosicaoCampo(x).dsArgumento, If(InStr(TabPosicaoCampo(x).dsArgumento, ".") > 0, InStr(TabPosicaoCampo(x).dsArgumento, ".") + 1, 1)))
                End If

                parCampoChave = ""

                parSQLWhere = " WHERE "

                ' The key columns in dsCamposSql and the search field names are consumed in step
                ' through glbItemSelect: each supRetiraRetorno call returns one item and the
                ' remainder is read back from glbItemSelect. The loop ends when the key list is
                ' used up.
                Do While Not Trim(parSQLTabela) = ""
                    If Not parCampoChave = "" Then
                        parSQLWhere = parSQLWhere & " and "
                    End If

                    glbItemSelect = parSQLTabela
                    parCampoChave = supRetiraRetorno()
                    parSQLTabela = glbItemSelect

                    glbItemSelect = parCampoPesquisar
                    parAux = supRetiraRetorno()

                    ' The comparison uses UCase, so any spelling of cdCidade is read from
                    ' snpSelecao as cdMunicipio.
                    If UCase(parAux) = "CDCIDADE" Then
                        parAux = "cdMunicipio"
                    End If

                    parCampoPesquisar = glbItemSelect

                    ' A null value in the selected row adds no condition for that key.
                    If Not modRotinas.IsNull(snpSelecao(parAux).Value) Then
                        parSQLWhere = parSQLWhere & parCampoChave & " = "

                        If TabPosicaoCampo(x).tpCampo = "A" Then
                            parSQLWhere = parSQLWhere & """" & supDuplicaAspas(snpSelecao(parAux).Value) & """"
                        Else
                            parSQLWhere = parSQLWhere & snpSelecao(parAux).Value
                        End If
                    End If
                Loop
            End If

            ' If no condition was added the lookup is not run and a single space is returned.
            If Not parSQLWhere = " WHERE " Then
                glbSQL = glbSQL & parSQLWhere

                ' NmBanco "GP" sends the lookup to the company database; any other value sends it
                ' to glbDatabase.
                If snp("NmBanco").Value = "GP" Then
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpAux) Then
                        snp.Close()
                        Exit Function
                    End If
                Else
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snpAux) Then
                        snp.Close()
                        Exit Function
                    End If
                End If

                ' Only the first matching row is used; no match gives a single space.
                If Not snpAux.EOF Then
                    funVerificaChaveEstrangeira = snpAux(Trim(snp("nmCampo").Value)).Value
                Else
                    funVerificaChaveEstrangeira = " "
                End If

                Call snpAux.Close()
            Else
                funVerificaChaveEstrangeira = " "
            End If
            Call snp.Close()

        End If

    End Function

End Class
