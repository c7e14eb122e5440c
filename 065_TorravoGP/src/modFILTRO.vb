' Decides whether an employee, identified by matricula and contract, passes a stored filter, and
' records the outcome. Filter conditions land in glbArrayFiltro, either loaded fresh through
' CarregaFiltro or copied from the glbArrayFiltrosCalculo table that CarregaFiltroCalculo builds
' for the filters used by base formulas. Each non-empty condition enables a snapshot through
' HabilitaSnapshot. The employee row is opened into ArraySnapshot(0), the enabled history
' snapshots are opened from its cdMatricula and sqContrato, and ValidaFiltro then evaluates the
' conditions. State passes between these steps through module-level arrays and strings, so
' glbArrayFiltro and ArraySnapshot(0) must be filled before the steps that read them.
Imports VBLibrary
Imports GP.Dominio
Imports SULibrary
Imports GP.Extensoes

Partial Public Module modFILTRO

    ''' <summary>
    ''' Conditions of the filter being evaluated, stored from index 1; index 0 is never filled by
    ''' the loops here, and an empty campo1 marks an unused slot.
    ''' </summary>
    Public glbArrayFiltro() As typQualquer
    ''' <summary>
    ''' Table of filters prepared by CarregaFiltroCalculo: column 0 of each row holds the filter
    ''' code in campo1, and columns 1 onward hold its conditions. Row 0 is left unused.
    ''' </summary>
    Public glbArrayFiltrosCalculo(,) As typQualquer
    ''' <summary>
    ''' Pending batch of sp_InsertFiltroResultado calls, built by
    ''' FiltroResultadoAtualizaSQLServerCalculo and sent once it grows past 30000 characters.
    ''' </summary>
    Public GlbSqlInsert As String = ""
    Public ArrayFormulaGerador() As typCampoVerba
    ''' <summary>
    ''' Element 1 is set to True (-1) by AplicaFiltroSelecao when any condition has campo1 "580",
    ''' and to 0 otherwise.
    ''' </summary>
    Public ArrayFlagCampos(1) As Int16
    ''' <summary>
    ''' Largest RecordCount seen among the history snapshots 48 to 50; it is only ever raised here,
    ''' never lowered.
    ''' </summary>
    Public glbMaiorOcorrencia As Int32
    ''' <summary>
    ''' Enable flags indexed like ArraySnapshot; a CarregaSnapshotNN routine opens nothing when its
    ''' flag is zero.
    ''' </summary>
    Private ArrayHabilitaSnapshot(58) As Int16
    Public locMascaraOrganograma As String = ""
    Public ArrayFiltroRel(,) As Object
    ''' <summary>
    ''' Entries whose campo3 is "INDICADORFUNCIONAL" mark filters whose results are neither looked
    ''' up in nor written to the result cache.
    ''' </summary>
    Public ArrayFiltrosCalculo() As typQualquer
    Public ArrayCadastroVariavel() As DAORecordset
    Public GlbNmTabelaWorkIndicadorFuncional As String = ""

    ''' <summary>
    ''' Recordsets indexed by snapshot number; index 0 holds the current employee row, which the
    ''' history snapshots read to get cdMatricula and sqContrato.
    ''' </summary>
    Public ArraySnapshot(58) As DAORecordset
    ''' <summary>
    ''' Cleared before each ValidaFiltro call, then passed as the formula text to
    ''' FiltroResultadoAtualiza.
    ''' </summary>
    Public locFiltroSubstitui As String = ""
    ''' <summary>
    ''' Scratch SQL text shared by several methods, so its value does not survive from one call to
    ''' the next.
    ''' </summary>
    Private locSqlFiltro As String = ""

    ''' <summary>
    ''' Returns the highest sqHabilitacao on the financial record for this contract and competence
    ''' with tpCalculo 3. It returns 0 when the query fails, finds no row, or the maximum is Null.
    ''' </summary>
    Public Function BuscaSequenciaFerias(PMatricula As Object, PContrato As Object, pDataCompetencia As Object) As Int16

        Dim locSQL As String = "Select max(sqHabilitacao) as maiorsq from Fichafinanceira"

        BuscaSequenciaFerias = 0

        ' The date is formatted month-first inside # delimiters so the literal reads the same
        ' whatever the machine's locale. The block runs only when supCreateRecordset reports
        ' success, and the result is read from glbSnapShot.
        If (Not supCreateRecordset(locSQL & " Where cdMatricula = " & PMatricula & " and sqContrato = " & PContrato & " and dtCompetencia = #" & VB6Methods.Format6(pDataCompetencia, "mm/dd/yyyy", 0, 0) & "#" & " and tpCalculo = 3", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma)) = 0 Then

            If glbSnapShot.EOF = False And IsNull(glbSnapShot.Fields("maiorsq").Value) = False Then
                BuscaSequenciaFerias = glbSnapShot.Fields("maiorsq").Value
            End If
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Opens snapshot 48 with the HistoricoFaixaTempo rows of the employee now in ArraySnapshot(0).
    ''' A nonzero parGerador appends the generator filter clause for that table.
    ''' </summary>
    Public Sub CarregaSnapshot48(PseCalculo As Int16, parGerador As Int16)

        Dim locsql As String = ""

        If ArrayHabilitaSnapshot(48) Then

            locsql = "SELECT * From HistoricoFaixaTempo "

            locsql = locsql & " WHERE "

            locsql = locsql & " (HistoricoFaixaTempo.cdMatricula = " & ArraySnapshot(0).Fields("cdMatricula").Value

            locsql = locsql & " AND  HistoricoFaixaTempo.sqContrato = " & ArraySnapshot(0).Fields("sqContrato").Value & ")"

            If parGerador Then

                locsql = locsql & MontaFiltroGerador("HISTORICOFAIXATEMPO")

            End If

            ' A failed open sets glbRelatorioCancelado and returns without touching
            ' glbMaiorOcorrencia.
            If Not supCreateRecordset(locsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, ArraySnapshot(48)) Then

                glbRelatorioCancelado = True
                Exit Sub

            End If

            If ArraySnapshot(48).EOF = False Then

                ' For example, with glbMaiorOcorrencia at 3 and 5 rows returned, it becomes 5;
                ' with 2 rows it stays 3.
                If glbMaiorOcorrencia < ArraySnapshot(48).RecordCount Then

                    glbMaiorOcorrencia = ArraySnapshot(48).RecordCount

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same pattern as CarregaSnapshot48, but it reads HistoricoFaixaTempoConcessao into snapshot
    ''' 49.
    ''' </summary>
    Public Sub CarregaSnapshot49(PseCalculo As Int16, parGerador As Int16)

        Dim locsql As String = ""

        If ArrayHabilitaSnapshot(49) Then

            locsql = "SELECT * From HistoricoFaixaTempoConcessao "

            locsql = locsql & " WHERE "

            locsql = locsql & " (HistoricoFaixaTempoConcessao.cdMatricula = " & ArraySnapshot(0).Fields("cdMatricula").Value

            locsql = locsql & " AND  HistoricoFaixaTempoConcessao.sqContrato = " & ArraySnapshot(0).Fields("sqContrato").Value & ")"

            If parGerador Then

                locsql = locsql & MontaFiltroGerador("HISTORICOFAIXATEMPOCONCESSAO")

            End If

            If Not supCreateRecordset(locsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, ArraySnapshot(49)) Then

                glbRelatorioCancelado = True
                Exit Sub

            End If

            If ArraySnapshot(49).EOF = False Then

                If glbMaiorOcorrencia < ArraySnapshot(49).RecordCount Then

                    glbMaiorOcorrencia = ArraySnapshot(49).RecordCount

                End If

            End If

        End If

    End Sub


    ''' <summary>
    ''' Same pattern as CarregaSnapshot48 for historicosalarial into snapshot 50, with rows further
    ''' limited to DtHistorico between the selection's dtDe and dtAte, both ends included.
    ''' </summary>
    Public Sub CarregaSnapshot50(PseCalculo As Int16, parGerador As Int16, dadosSelecaoFuncionario As Seleciona)

        Dim locsql As String = ""

        If ArrayHabilitaSnapshot(50) Then

            locsql = "SELECT * From historicosalarial "

            locsql = locsql & " WHERE "

            locsql = locsql & " (historicosalarial.CdMatricula = " & ArraySnapshot(0).Fields("cdMatricula").Value

            locsql = locsql & " AND  historicosalarial.sqContrato = " & ArraySnapshot(0).Fields("sqContrato").Value & ")"
            locsql = locsql & " AND historicosalarial.DtHistorico between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
            If parGerador Then

                locsql = locsql & MontaFiltroGerador("HISTORICOSALARIAL")

            End If

            If Not supCreateRecordset(locsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, ArraySnapshot(50)) Then

                glbRelatorioCancelado = True
                Exit Sub

            End If

            If ArraySnapshot(50).EOF = False Then

                If glbMaiorOcorrencia < ArraySnapshot(50).RecordCount Then

                    glbMaiorOcorrencia = ArraySnapshot(50).RecordCount

                End If

            End If

        End If

    End Sub
    ''' <summary>
    ''' Adds one result record to the GlbSqlInsert batch. The result is encoded as 0 for False and
    ''' -1 otherwise, and single quotes in the formula text are doubled so it stays a valid SQL
    ''' string literal.
    ''' </summary>
    Public Sub FiltroResultadoAtualizaSQLServerCalculo(ByVal PMatricula As Object,
                                ByVal pSqContrato As Object,
                                ByVal PFiltro As Object,
                                ByVal PResultado As Object,
                                ByVal PFormula As Object)
        locSqlFiltro = "exec sp_InsertFiltroResultado "
        locSqlFiltro = locSqlFiltro & PMatricula
        locSqlFiltro = locSqlFiltro & "," & pSqContrato
        locSqlFiltro = locSqlFiltro & "," & PFiltro
        locSqlFiltro = locSqlFiltro & "," & If(PResultado = False, 0, -1)
        locSqlFiltro = locSqlFiltro & ",'" & Replace(Convert.ToString(PFormula), "'", "''") & "'"
        ' When the batch already holds more than 30000 characters, it is sent as a single command
        ' and the new statement starts the next batch. Shorter batches stay pending in
        ' GlbSqlInsert after return.
        If VB6Methods.Len6(GlbSqlInsert) > 30000 Then
            If Not supCreateRecordset(GlbSqlInsert, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

            End If
            GlbSqlInsert = locSqlFiltro
        Else
            GlbSqlInsert = GlbSqlInsert & locSqlFiltro & "; "
        End If

    End Sub

    ''' <summary>
    ''' Returns 1 when the employee passes filter PFiltro and 0 when it does not, using the
    ''' precomputed glbArrayFiltrosCalculo table instead of reading the filter again. It relies on
    ''' ArraySnapshot(0) and the enabled snapshots already holding this employee, as
    ''' AplicaFiltroFuncionarioCarga leaves them.
    ''' </summary>
    Public Function AplicaFiltroFuncionarioCalculo(ByVal PMatricula% _
                                             , ByVal PContrato As Int16 _
                                             , ByVal PFiltro As Int16 _
                                             , ByVal PDataRef As Object _
                                             , ByVal PseCalculo As Int16 _
                                             , ByVal dadosSelecaoFuncionario As Seleciona) As Int16

        Dim locFiltroResultado As Int16

        Dim locCont As Int16
        Dim locContFiltro As Int16
        Dim locContCampo As Int16

        Call zzzTipoDeCalculoFiltro(dadosSelecaoFuncionario)

        ' Marks the filter with 9 when any entry for it targets INDICADORFUNCIONAL. That marker
        ' skips both the cache lookup below and the result write at the end.
        For locCont = 1 To VB6ArrayMethods.UBound6(ArrayFiltrosCalculo, 1)

            If PFiltro = ArrayFiltrosCalculo(locCont).campo1 Then

                If ArrayFiltrosCalculo(locCont).campo3 = "INDICADORFUNCIONAL" Then
                    locFiltroResultado = 9
                End If

            End If

        Next locCont
        If locFiltroResultado <> 9 Then
            ' Cached result: 2 continues to a full evaluation, -1 returns 1 at once, and any other
            ' value returns 0.
            locFiltroResultado = FiltroResultadoVerifica(PMatricula, PContrato, PFiltro, PseCalculo)

            If locFiltroResultado = 2 Then

            ElseIf locFiltroResultado = -1 Then

                AplicaFiltroFuncionarioCalculo = 1
                Exit Function

            Else

                AplicaFiltroFuncionarioCalculo = False
                Exit Function

            End If
        End If

        ' Rebuilds glbArrayFiltro from the first table row whose column 0 matches PFiltro,
        ' skipping columns with empty campo1. For example, a row with conditions in columns 1, 2
        ' and 4 gives glbArrayFiltro entries 1 to 3.
        ReDim glbArrayFiltro(0)

        For locContFiltro = 1 To VB6ArrayMethods.UBound6(glbArrayFiltrosCalculo, 1)

            If glbArrayFiltrosCalculo(locContFiltro, 0).campo1 = PFiltro Then

                For locContCampo = 1 To VB6ArrayMethods.UBound6(glbArrayFiltrosCalculo, 2)

                    If glbArrayFiltrosCalculo(locContFiltro, locContCampo).campo1 <> "" Then

                        ReDim Preserve glbArrayFiltro(VB6ArrayMethods.UBound6(glbArrayFiltro, 1) + 1)

                        glbArrayFiltro(VB6ArrayMethods.UBound6(glbArrayFiltro, 1)) = glbArrayFiltrosCalculo(locContFiltro, locContCampo)

                    End If

                Next locContCampo

                Exit For

            End If

        Next locContFiltro

        AplicaFiltroFuncionarioCalculo = 0

        ' A filter with no conditions, or with no row in the table, returns 0 without writing a
        ' result.
        If VB6ArrayMethods.UBound6(glbArrayFiltro, 1) > 0 Then

            If glbArrayFiltro(1).campo1 <> "" Then

                locFiltroSubstitui = ""

                If ValidaFiltro(PseCalculo, dadosSelecaoFuncionario) Then

                    AplicaFiltroFuncionarioCalculo = 1
                    If locFiltroResultado <> 9 Then
                        ' The matricula and contract written here come from the Matricula and
                        ' Contrato aliases of ArraySnapshot(0), not from the parameters.
                        FiltroResultadoAtualiza(ArraySnapshot(0).Fields("Matricula").Value _
                                   , ArraySnapshot(0).Fields("Contrato").Value _
                                   , PFiltro _
                                   , True _
                                   , locFiltroSubstitui)
                    End If
                Else

                    AplicaFiltroFuncionarioCalculo = False
                    If locFiltroResultado <> 9 Then
                        FiltroResultadoAtualiza(ArraySnapshot(0).Fields("Matricula").Value _
                                   , ArraySnapshot(0).Fields("Contrato").Value _
                                   , PFiltro _
                                   , False _
                                   , locFiltroSubstitui)
                    End If
                End If

            End If

        End If

    End Function

    ''' <summary>
    ''' Opens the employee's Pessoa and Funcionario row into ArraySnapshot(0) and then its enabled
    ''' snapshots with no generator clause. This is the setup that AplicaFiltroFuncionarioCalculo
    ''' reads.
    ''' </summary>
    Public Function AplicaFiltroFuncionarioCarga(ByVal PMatricula% _
                                             , ByVal PContrato As Int16 _
                                             , ByVal PFiltro As Int16 _
                                             , ByVal PDataRef As Object _
                                             , ByVal PseCalculo As Int16 _
                                             , ByVal dadosSelecaoFuncionario As Seleciona) As Int16


        zzzTipoDeCalculoFiltro(dadosSelecaoFuncionario)


        ' The aliases matricula, contrato and Cargo are the field names that the result writers
        ' and later steps read from ArraySnapshot(0).
        locSqlFiltro = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa, Funcionario.*, Funcionario.cdMatricula as matricula, Funcionario.sqContrato as contrato, Funcionario.cdCargo as Cargo from Pessoa, Funcionario "
        locSqlFiltro = locSqlFiltro & " Where Pessoa.cdPessoa = funcionario.cdPessoa"
        locSqlFiltro = locSqlFiltro & " and (Funcionario.cdMatricula = " & PMatricula
        locSqlFiltro = locSqlFiltro & " and Funcionario.sqContrato = " & PContrato & ")"

        If Not supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, ArraySnapshot(0)) Then

        End If
        CarregaSnapshot(PseCalculo, 0, dadosSelecaoFuncionario)

    End Function

    ''' <summary>
    ''' Builds glbArrayFiltrosCalculo once for every distinct filter referenced by base formulas
    ''' with tplancamento 'FI', and enables every snapshot their conditions need.
    ''' </summary>
    Public Sub CarregaFiltroCalculo(dadosSelecaoFuncionario As Seleciona)

        ' UBound6 on an array that was never dimensioned raises an error. Resume Next turns that
        ' into the second check, so DimensionaSnapshots runs both when the array is empty and when
        ' it does not exist yet.
        On Error Resume Next

        If VB6ArrayMethods.UBound6(ArrayCadastroVariavel, 1) = 0 Then

            Call DimensionaSnapshots()

            Err.Number = 0

        End If

        If Err.Number > 0 Then

            Call DimensionaSnapshots()

            Err.Number = 0

        End If

        On Error GoTo 0

        glbSQL = "SELECT DISTINCT cdfiltro, dsfiltro FROM filtro"
        glbSQL = glbSQL & " INNER JOIN baseformula ON baseformula.cdconteudo = filtro.cdfiltro"
        glbSQL = glbSQL & " WHERE baseformula.tplancamento = 'FI'"

        Dim locSnapShot1 As DAORecordset

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, locSnapShot1) Then
            Exit Sub
        End If

        ' Rows run from 0 to RecordCount and row 0 stays unused, so the loop depends on
        ' RecordCount matching the number of rows returned.
        ReDim glbArrayFiltrosCalculo(locSnapShot1.RecordCount, 0)

        Dim locCont As Int16 = 0
        Dim locContCondicao As Int16
        Dim locMaxCondicao As Int16 = 0

        Do While Not locSnapShot1.EOF
            locCont = locCont + 1

            ' CarregaFiltro refills glbArrayFiltro with this filter's conditions, which are then
            ' copied into the table.
            Call CarregaFiltro(locSnapShot1.Fields("cdFiltro").Value)

            For locContCondicao = 1 To VB6ArrayMethods.UBound6(glbArrayFiltro, 1)

                If Trim(glbArrayFiltro(locContCondicao).campo1) <> "" Then

                    Call HabilitaSnapshot(glbArrayFiltro(locContCondicao).campo10, _
                                                       glbArrayFiltro(locContCondicao).campo15, dadosSelecaoFuncionario)

                End If

            Next locContCondicao

            ' ReDim Preserve can only resize the last dimension, so the condition columns grow to
            ' the largest count seen so far and never shrink. Filters with 3, 5 and 2 conditions
            ' give widths 3, 5 and 5. Unused columns keep empty campo1 and are skipped later.
            If locMaxCondicao > VB6ArrayMethods.UBound6(glbArrayFiltro, 1) Then

                ReDim Preserve glbArrayFiltrosCalculo(VB6ArrayMethods.UBound6(glbArrayFiltrosCalculo, 1), locMaxCondicao)

            Else

                ReDim Preserve glbArrayFiltrosCalculo(VB6ArrayMethods.UBound6(glbArrayFiltrosCalculo, 1), VB6ArrayMethods.UBound6(glbArrayFiltro, 1))
                locMaxCondicao = VB6ArrayMethods.UBound6(glbArrayFiltro, 1)

            End If

            For locContCondicao = 1 To VB6ArrayMethods.UBound6(glbArrayFiltro, 1)

                glbArrayFiltrosCalculo(locCont, locContCondicao) = glbArrayFiltro(locContCondicao)

            Next locContCondicao

            glbArrayFiltrosCalculo(locCont, 0).campo1 = locSnapShot1.Fields("cdFiltro").Value

            locSnapShot1.MoveNext()

        Loop

        locSnapShot1.Close()

    End Sub
    ''' <summary>
    ''' Evaluates filter PFiltro for one employee, loading its conditions and every required
    ''' snapshot directly. It returns 1 for a pass and 0 otherwise, and 0 also when the employee
    ''' query fails or returns no row.
    ''' </summary>
    Public Function AplicaFiltroFuncionario(ByVal PMatricula% _
                                             , ByVal PContrato As Int16 _
                                             , ByVal PFiltro As Int16 _
                                             , ByVal PDataRef As Object _
                                             , ByVal PseCalculo As Int16 _
                                             , ByVal dadosSelecaoFuncionario As Seleciona) As Int16

        Dim locFiltroResultado As Int16

        Dim locCont As Int16
        Dim locContCondicao As Int16

        Call zzzTipoDeCalculoFiltro(dadosSelecaoFuncionario)

        ' The INDICADORFUNCIONAL check is made only when glbPlataforma is not 2, so on that
        ' platform the result cache is always consulted and written.
        If glbPlataforma <> 2 Then
            For locCont = 1 To VB6ArrayMethods.UBound6(ArrayFiltrosCalculo, 1)

                If PFiltro = ArrayFiltrosCalculo(locCont).campo1 Then

                    If ArrayFiltrosCalculo(locCont).campo3 = "INDICADORFUNCIONAL" Then
                        locFiltroResultado = 9
                    End If

                End If

            Next locCont
        End If
        If locFiltroResultado <> 9 Then
            locFiltroResultado = FiltroResultadoVerifica(PMatricula, PContrato, PFiltro, PseCalculo)

            If locFiltroResultado = 2 Then

            ElseIf locFiltroResultado = -1 Then

                AplicaFiltroFuncionario = 1
                Exit Function

            Else

                AplicaFiltroFuncionario = False
                Exit Function

            End If
        End If


        ' Dimensions the snapshot arrays the same way as CarregaFiltroCalculo, covering both an
        ' empty array and an array that was never dimensioned.
        On Error Resume Next

        If VB6ArrayMethods.UBound6(ArrayCadastroVariavel, 1) = 0 Then

            Call DimensionaSnapshots()

            Err.Number = 0

        End If

        If Err.Number > 0 Then

            Call DimensionaSnapshots()

            Err.Number = 0

        End If

        On Error GoTo 0

        Call CarregaFiltro(PFiltro)

        AplicaFiltroFuncionario = 0

        ' Snapshots must be enabled before CarregaSnapshot runs in the loop below, or the history
        ' tables the conditions need are not opened.
        For locContCondicao = 1 To VB6ArrayMethods.UBound6(glbArrayFiltro, 1)

            If Trim(glbArrayFiltro(locContCondicao).campo1) <> "" Then

                Call HabilitaSnapshot(glbArrayFiltro(locContCondicao).campo10, _
                                                glbArrayFiltro(locContCondicao).campo15, dadosSelecaoFuncionario)

            End If

        Next locContCondicao

        locSqlFiltro = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa, Funcionario.*, Funcionario.cdMatricula as matricula, Funcionario.sqContrato as contrato, Funcionario.cdCargo as Cargo from Pessoa, Funcionario "
        locSqlFiltro = locSqlFiltro & " Where Pessoa.cdPessoa = funcionario.cdPessoa"
        locSqlFiltro = locSqlFiltro & " and (Funcionario.cdMatricula = " & PMatricula
        locSqlFiltro = locSqlFiltro & " and Funcionario.sqContrato = " & PContrato & ")"

        If Not supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, ArraySnapshot(0)) Then

            Exit Function

        End If

        ' Each returned row is evaluated and recorded on its own, and the function returns the
        ' outcome of the last row.
        Do While ArraySnapshot(0).EOF = False

            Call CarregaSnapshot(PseCalculo, 0, dadosSelecaoFuncionario)

            If VB6ArrayMethods.UBound6(glbArrayFiltro, 1) > 0 Then

                If glbArrayFiltro(1).campo1 <> "" Then

                    locFiltroSubstitui = ""

                    If ValidaFiltro(PseCalculo, dadosSelecaoFuncionario) Then

                        AplicaFiltroFuncionario = 1
                        If locFiltroResultado <> 9 Then
                            FiltroResultadoAtualiza(ArraySnapshot(0).Fields("Matricula").Value _
                                   , ArraySnapshot(0).Fields("Contrato").Value _
                                   , PFiltro _
                                   , True _
                                   , locFiltroSubstitui)
                        End If
                    Else

                        AplicaFiltroFuncionario = False
                        If locFiltroResultado <> 9 Then
                            FiltroResultadoAtualiza(ArraySnapshot(0).Fields("Matricula").Value _
                                   , ArraySnapshot(0).Fields("Contrato").Value _
                                   , PFiltro _
                                   , False _
                                   , locFiltroSubstitui)

                        End If
                    End If

                End If

            End If

            ' The cursor moves before FechaSnapshot runs, and the EOF test at the top of the loop
            ' then decides whether another row is evaluated.
            ArraySnapshot(0).MoveNext()
            Call FechaSnapshot()

        Loop

        ArraySnapshot(0).Close()

    End Function

    ''' <summary>
    ''' Prepares a selection run over the conditions already in glbArrayFiltro: it shows a progress
    ''' display, re-dimensions the snapshots, enables those the conditions need, and hands the work
    ''' to AplicaFiltroSelecaoContinua.
    ''' </summary>
    Public Sub AplicaFiltroSelecao(ByVal PDataRef As Object,
                                   dadosSelecaoFuncionario As Seleciona)


        zzzTipoDeCalculoFiltro(dadosSelecaoFuncionario)

        glbBotaoCancela = True
        InstanciaProgressoCria("", 0, False, "Aplica Filtro", "                   ", "", "", False)
        ' DoEvents lets the new progress display paint before the long run starts.
        VB6Methods.DoEvents6()
        DimensionaSnapshots()

        Dim locContCondicao As Int16
        ArrayFlagCampos(1) = 0

        ' ArrayFlagCampos(1) is reset just before this scan, so it reflects only the current
        ' filter's conditions.
        For locContCondicao = 1 To VB6ArrayMethods.UBound6(glbArrayFiltro, 1)

            If Trim(glbArrayFiltro(locContCondicao).campo1) <> "" Then
                If glbArrayFiltro(locContCondicao).campo1 = "580" Then
                    ArrayFlagCampos(1) = True
                End If
                Call HabilitaSnapshot(glbArrayFiltro(locContCondicao).campo10, glbArrayFiltro(locContCondicao).campo15, dadosSelecaoFuncionario)

            End If

        Next locContCondicao

        AplicaFiltroSelecaoContinua(PDataRef, dadosSelecaoFuncionario)

        ' The progress display is removed only after AplicaFiltroSelecaoContinua returns.
        InstanciaProgressoDestroi()
        VB6Methods.DoEvents6()

    End Sub

End Module
