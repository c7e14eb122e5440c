' Checks and fills the tables that map payroll items (Verba rows whose tpCategoria is not 'F') to
' SIAPC codes, both globally in VerbaSIAPC and per calculation type and competence month in
' SelleBexVerbasSIAPCxVerbasGP. VerificaVerbasSIAPC reports whether any mapping is missing: it
' tests VerbaSIAPC first and, only if that table is complete, runs the monthly check for each
' calculation type ticked on the form. GravaVerbaSIAPC follows the same path but inserts the
' missing rows, committing the VerbaSIAPC inserts before filling the monthly table type by type.
' Both monthly helpers derive their months from dtDe and dtAte in dadosSelecaoFuncionario, which
' must be filled before either is called.
Imports SULibrary
Imports VBLibrary
Imports SUSQL = SULibrary.modSUSQL
Imports SULIB = SULibrary.modSULIB

Partial Public Class clrSELLEBEXSiapcGera
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Shared selection state: dtDe and dtAte drive the competence months, and cdOrganograma is
    ''' cached here by ObterOrganogramaPrincipalEmpresa.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona

    Dim locNomeArquivo As String = ""
    Dim LocNmxArquivo As String = ""
    Dim locRegistro As String = ""
    Dim LocNmDiretorio As String = ""
    ''' <summary>
    ''' VB6-style fixed-length string of 11 characters.
    ''' </summary>
    Dim locNmArquivo As New VBLibrary.VB6FixedString(11)
    Dim locNome As String = ""
    Dim locMascara As String = ""
    Dim LocStringNova As String = ""
    Dim LocNomeTabela As String = ""
    Dim locString As String = ""
    ''' <summary>
    ''' VB6-style fixed-length string of 2 characters.
    ''' </summary>
    Dim locUF As New VBLibrary.VB6FixedString(2)
    Dim locTxtNomeArq As String = ""
    Dim locA As String = ""
    Dim locTabelaWork As String = ""
    Dim locInTransfer As String = ""
    Dim locchave As String = ""
    Dim locnmRemessa As String = ""
    Public locCabecalho As String = ""
    Dim locDados As String = ""
    Public glfTipoSelecaoAgrupada As String = ""

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Returns True as soon as one missing mapping is found. Any query failure ends the check with
    ''' False, as does having no calculation type ticked.
    ''' </summary>
    Private Function VerificaVerbasSIAPC() As Boolean

        Dim sql As String
        Dim snpVerbas As DAORecordset
        Dim TemObrigSemVerba As Boolean
        Dim ArrayTpCalculo() As Short
        Dim varTpCalculo As Short

        sql = "SELECT cdVerba, dsVerba, tpCategoria FROM Verba WHERE tpCategoria <> 'F' and cdverba not in (SELECT cdverba from VerbaSIAPC)"
        TemObrigSemVerba = False

        If Not SUSQL.supCreateRecordset(sql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.conSnapshot, SUSQL.glbPlataforma, snpVerbas) Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else

            ' verifica obrigatoriedade de verbas
            If Not snpVerbas.EOF Then

                ' At least one Verba has no VerbaSIAPC row, so the per-type checks are skipped and
                ' True is returned directly.
                TemObrigSemVerba = True
                snpVerbas.Close()

            Else

                snpVerbas.Close()

                ' Index 0 is left unused as a placeholder, and every type is appended after it.
                ' Example: with chkCalculo9 and chkCalculo3 ticked, the array is {0, 9, 3}, UBound
                ' is 2, and the loop below checks types 9 and 3.
                ReDim ArrayTpCalculo(0)

                With Me

                    If .chkCalculo9.Value = 1 Then

                        ReDim Preserve ArrayTpCalculo(VB6ArrayMethods.UBound6(ArrayTpCalculo, 1) + 1)
                        ArrayTpCalculo(VB6ArrayMethods.UBound6(ArrayTpCalculo, 1)) = 9
                    End If


                    If .chkCalculo6.Value = 1 Then

                        ReDim Preserve ArrayTpCalculo(VB6ArrayMethods.UBound6(ArrayTpCalculo, 1) + 1)
                        ArrayTpCalculo(VB6ArrayMethods.UBound6(ArrayTpCalculo, 1)) = 6
                    End If

                    If .chkCalculo3.Value = 1 Then

                        ReDim Preserve ArrayTpCalculo(VB6ArrayMethods.UBound6(ArrayTpCalculo, 1) + 1)
                        ArrayTpCalculo(VB6ArrayMethods.UBound6(ArrayTpCalculo, 1)) = 3
                    End If

                    If .chkCalculo1.Value = 1 Then

                        ReDim Preserve ArrayTpCalculo(VB6ArrayMethods.UBound6(ArrayTpCalculo, 1) + 1)
                        ArrayTpCalculo(VB6ArrayMethods.UBound6(ArrayTpCalculo, 1)) = 1
                    End If

                    If .chkCalculo10.Value = 1 Then

                        ReDim Preserve ArrayTpCalculo(VB6ArrayMethods.UBound6(ArrayTpCalculo, 1) + 1)
                        ArrayTpCalculo(VB6ArrayMethods.UBound6(ArrayTpCalculo, 1)) = 10
                    End If

                    If .chkCalculoOutros.Value = 1 Then

                        ' Ticking "Outros" adds every calculation type other than 1, 3, 6, 9 and
                        ' 10, in code order.
                        sql = "SELECT * FROM TipoCalculo " & _
                        " where cdtipocalculo not  in (1,3,6,9,10) " & _
                            " ORDER BY cdtipoCalculo"

                        If Not SUSQL.supCreateRecordset(sql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.conSnapshot, SUSQL.glbPlataforma, snpVerbas) Then

                            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            ' Jumps to the common exit with TemObrigSemVerba still False.
                            GoTo Saida

                        Else

                            Do While Not snpVerbas.EOF

                                ReDim Preserve ArrayTpCalculo(VB6ArrayMethods.UBound6(ArrayTpCalculo, 1) + 1)
                                ArrayTpCalculo(VB6ArrayMethods.UBound6(ArrayTpCalculo, 1)) = snpVerbas!cdTipoCalculo.Value
                                snpVerbas.MoveNext()

                            Loop

                            snpVerbas.Close()

                        End If

                    End If

                    ' Starts at 1 to skip the placeholder slot. If no box is ticked, UBound is 0,
                    ' the loop never runs, and the result stays False.
                    For varTpCalculo = 1 To VB6ArrayMethods.UBound6(ArrayTpCalculo, 1)
                        TemObrigSemVerba = VerificaVerbasSelleBexVerbasSIAPCxVerbasGP(ArrayTpCalculo(varTpCalculo))
                        If TemObrigSemVerba Then Exit For
                    Next

                End With

            End If

        End If

Saida:
        VerificaVerbasSIAPC = TemObrigSemVerba

    End Function

    ''' <summary>
    ''' Returns True if, in any competence month of the selected period, some Verba has no
    ''' SelleBexVerbasSIAPCxVerbasGP row for the given calculation type.
    ''' </summary>
    Private Function VerificaVerbasSelleBexVerbasSIAPCxVerbasGP(ByVal varTpCalculo As Short) As Boolean

        Dim sql As String
        Dim snpVerbas As DAORecordset
        Dim TemObrigSemVerba As Boolean
        Dim dtDe As String = ""
        Dim dtAte As String = ""
        Dim dtCompetencia As String = ""
        Dim nrMes As Short

        TemObrigSemVerba = False

        ' Compares the two dates by month and year only. When the months match, there is a single
        ' competence month and dtAte is not used.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) Then
            ' período diferente diferente
            dtDe = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            ' dtAte is moved to day 1 of its month, so DateDiff counts only month boundaries.
            ' Example: dtDe on day 15 of January and dtAte in March gives a difference of 2, so
            ' nrMes is 3.
            dtAte = VB6Methods.Format6("01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            nrMes = VB6VariantMethods.DateDiff6("m", dtDe, dtAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            ' A dtAte one month before dtDe gives -1 + 1 = 0, which is raised to 1. An earlier
            ' dtAte makes nrMes negative, and the loop then runs zero times.
            If nrMes = 0 Then
                nrMes = 1
            End If
        Else
            ' mesma competencia/periodo
            dtDe = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            nrMes = 1
        End If

        Dim i As Short
        For i = 1 To nrMes
            If i = 1 Then
                ' Each competence date keeps the day of dtDe. In the example, the months checked
                ' are the 15th of January, February and March.
                dtCompetencia = dtDe
            Else
                dtCompetencia = VB6VariantMethods.DateAdd6("M", 1, dtCompetencia)
            End If

            ' The correlated subquery keeps only Verba rows with no mapping for this exact
            ' competence date and type. Dates are written as #mm/dd/yyyy# literals.
            sql = "SELECT cdVerba, dsVerba, tpCategoria FROM Verba WHERE tpCategoria <> 'F' and cdverba not in" & _
                    "(SELECT SG.cdVerbaGP FROM SelleBexVerbasSIAPCxVerbasGP SG WHERE " & _
                    " Verba.cdVerba = SG.cdVerbaGP " & _
                    " AND dtCompetencia = #" & VB6Methods.Format6(dtCompetencia, "mm/dd/yyyy", 0, 0) & "#" & _
                    " AND tpCalculo =" & CStr(varTpCalculo) & " )"

            If Not SUSQL.supCreateRecordset(sql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.conSnapshot, SUSQL.glbPlataforma, snpVerbas) Then

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' On a query error the month loop stops, and the value gathered so far is
                ' returned.
                Exit For

            Else

                ' verifica obrigatoriedade de verbas
                If Not snpVerbas.EOF Then

                    ' The loop continues through the remaining months even after a hit, so the
                    ' result is an OR over all months.
                    TemObrigSemVerba = True
                End If

                snpVerbas.Close()

            End If

        Next

        VerificaVerbasSelleBexVerbasSIAPCxVerbasGP = TemObrigSemVerba

    End Function

    ''' <summary>
    ''' Inserts a default mapping row for each Verba missing from SelleBexVerbasSIAPCxVerbasGP in
    ''' every competence month of the selection, for one calculation type. The months are derived
    ''' exactly as in VerificaVerbasSelleBexVerbasSIAPCxVerbasGP.
    ''' </summary>
    Private Sub GravaSelleBexVerbasSIAPCxVerbasGP(ByVal varTpCalculo As Short)

        Dim snpVerbasInclusao As DAORecordset
        Dim TransLigada As Boolean = False
        Dim dtDe As String = ""
        Dim dtAte As String = ""
        Dim dtCompetencia As String = ""
        Dim nrMes As Short

        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) Then
            ' período diferente diferente
            dtDe = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            dtAte = VB6Methods.Format6("01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            nrMes = VB6VariantMethods.DateDiff6("m", dtDe, dtAte, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
            If nrMes = 0 Then
                nrMes = 1
            End If
        Else
            ' mesma competencia/periodo
            dtDe = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
            nrMes = 1
        End If

        Dim i As Short
        For i = 1 To nrMes
            If i = 1 Then
                dtCompetencia = dtDe
            Else
                dtCompetencia = VB6VariantMethods.DateAdd6("M", 1, dtCompetencia)
            End If


            ' Same query as the verification: Verba rows without a mapping for this competence
            ' date and type.
            If Not SUSQL.supCreateRecordset("SELECT cdVerba, dsVerba, tpCategoria FROM Verba WHERE tpCategoria <> 'F' and cdverba not in" & _
                                        "(SELECT SG.cdVerbaGP FROM SelleBexVerbasSIAPCxVerbasGP SG WHERE " & _
                                        " Verba.cdVerba = SG.cdVerbaGP " & _
                                        " AND dtCompetencia = #" & VB6Methods.Format6(dtCompetencia, "mm/dd/yyyy", 0, 0) & "#" & _
                                        " AND tpCalculo =" & CStr(varTpCalculo) & " )", _
                                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.conSnapshot, glbPlataforma, snpWork) Then

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            Else

                If Not snpWork.EOF Then

                    ' The transaction is opened only on the first month that has rows to insert,
                    ' and TransLigada prevents a second BeginTrans in later months. One commit at
                    ' the end covers all months.
                    If TransLigada = False Then
                        supBeginTrans()
                        TransLigada = True
                    End If

                End If

                Do While Not snpWork.EOF

                    ' Re-reads the mapping table for this exact key before inserting, so an
                    ' existing row is never duplicated.
                    If Not SUSQL.supCreateRecordset("SELECT * FROM SelleBexVerbasSIAPCxVerbasGP where cdVerbaGP = " & snpWork("cdVerba").Value & _
                                                " AND dtCompetencia = #" & VB6Methods.Format6(dtCompetencia, "mm/dd/yyyy", 0, 0) & "#" & _
                                                " AND tpCalculo = " & CStr(varTpCalculo), _
                                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.conSnapshot, glbPlataforma, snpVerbasInclusao) Then

                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub

                    Else

                        If snpVerbasInclusao.EOF Then

                            ' The new row maps the Verba to itself, with cdVerbaSIAPC equal to
                            ' cdVerbaGP, as the default mapping for that month and type.
                            If Not SUSQL.supCreateRecordset("INSERT INTO SelleBexVerbasSIAPCxVerbasGP (dtCompetencia, tpCalculo, cdVerbaSIAPC, cdVerbaGP) VALUES (" & "#" & VB6Methods.Format6(dtCompetencia, "mm/dd/yyyy", 0, 0) & "#" & ", " & CStr(varTpCalculo) & ", " & _
                                                         snpWork("cdVerba").Value & ", " & snpWork("cdVerba").Value & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conPET_EMPRESA, glbPlataforma) Then
                                ' Rolls back every insert made in this call so far, across all
                                ' months processed.
                                supRollback()
                                Exit Sub
                            End If
                        End If

                    End If

                    snpWork.MoveNext()
                Loop

                snpWork.Close()

            End If

        Next

        ' Reached only when every month has finished; this commits all inserts for this
        ' calculation type together.
        If TransLigada = True Then
            supCommitTrans()
            TransLigada = False
        End If

    End Sub
    ''' <summary>
    ''' Two phases. First, every non-'F' Verba missing from VerbaSIAPC is copied there inside one
    ''' transaction. Then the ticked calculation types are collected and the monthly mapping table
    ''' is filled for each type, each in its own transaction.
    ''' </summary>
    Private Sub GravaVerbaSIAPC()

        Dim sql As String
        Dim snpVerbasInclusao As DAORecordset
        Dim TransLigada As Boolean

        ' The subquery is correlated on cdverba, so only Verba rows with no VerbaSIAPC row are
        ' returned.
        sql = "SELECT A.cdVerba, A.dsVerba, A.tpCategoria FROM Verba A WHERE A.tpCategoria <> 'F' and A.cdverba not in (SELECT cdverba from VerbaSIAPC Where cdverba = A.cdverba)"
        TransLigada = False

        If Not SUSQL.supCreateRecordset(sql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.conSnapshot, SUSQL.glbPlataforma, snpWork) Then

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        Else

            If Not snpWork.EOF Then

                ' BeginTrans is called only when there is at least one candidate row, so an empty
                ' result opens no transaction.
                If TransLigada = False Then

                    supBeginTrans()
                    TransLigada = True

                End If

            End If

            Do Until snpWork.EOF

                ' Confirms that the row is still absent before inserting it.
                If Not SUSQL.supCreateRecordset("SELECT * FROM VerbaSIAPC where cdVerba = " & snpWork("cdVerba").Value, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.conSnapshot, SUSQL.glbPlataforma, snpVerbasInclusao) Then

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub

                Else

                    If snpVerbasInclusao.EOF Then

                        ' The description is trimmed, its double quotes are doubled by
                        ' supDuplicaAspas, and it is then wrapped in double quotes. tpCategoria
                        ' goes in single quotes, and cdVerba is inserted unquoted, as a number.
                        If Not SUSQL.supCreateRecordset("INSERT INTO VerbaSIAPC (cdVerba, dsVerba, tpCategoria) VALUES (" & snpWork("cdVerba").Value & ", " & "" & """" & SULIB.supDuplicaAspas(Trim(snpWork("dsVerba").Value)) & """" & ",'" & snpWork("TpCategoria").Value & "')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, conPET_EMPRESA, glbPlataforma) Then
                            ' Undoes all VerbaSIAPC inserts from this run.
                            supRollback()
                            Exit Sub
                        End If

                    End If

                End If

                snpWork.MoveNext()
            Loop

            ' Commits the first phase before the per-type work starts, so a later failure cannot
            ' undo these inserts.
            If TransLigada = True Then

                supCommitTrans()
                TransLigada = False

            End If

            snpWork.Close()

            ' ------ ajustando a tabela SelleBexVerbasSIAPCxVerbasGP

            Dim arrayTpCalculo() As Short
            Dim varTpCalculo As Short

            ' Same placeholder-at-index-0 list of calculation types as in VerificaVerbasSIAPC,
            ' built from the same checkboxes.
            ReDim arrayTpCalculo(0)


            With Me

                If .chkCalculo9.Value = 1 Then

                    ReDim Preserve arrayTpCalculo(VB6ArrayMethods.UBound6(arrayTpCalculo, 1) + 1)
                    arrayTpCalculo(VB6ArrayMethods.UBound6(arrayTpCalculo, 1)) = 9

                End If

                If .chkCalculo6.Value = 1 Then

                    ReDim Preserve arrayTpCalculo(VB6ArrayMethods.UBound6(arrayTpCalculo, 1) + 1)
                    arrayTpCalculo(VB6ArrayMethods.UBound6(arrayTpCalculo, 1)) = 6

                End If

                If .chkCalculo3.Value = 1 Then

                    ReDim Preserve arrayTpCalculo(VB6ArrayMethods.UBound6(arrayTpCalculo, 1) + 1)
                    arrayTpCalculo(VB6ArrayMethods.UBound6(arrayTpCalculo, 1)) = 3

                End If

                If .chkCalculo1.Value = 1 Then

                    ReDim Preserve arrayTpCalculo(VB6ArrayMethods.UBound6(arrayTpCalculo, 1) + 1)
                    arrayTpCalculo(VB6ArrayMethods.UBound6(arrayTpCalculo, 1)) = 1

                End If

                If .chkCalculo10.Value = 1 Then

                    ReDim Preserve arrayTpCalculo(VB6ArrayMethods.UBound6(arrayTpCalculo, 1) + 1)
                    arrayTpCalculo(VB6ArrayMethods.UBound6(arrayTpCalculo, 1)) = 10

                End If

                If .chkCalculoOutros.Value = 1 Then

                    sql = "SELECT * FROM TipoCalculo " & _
                    " where cdtipocalculo not  in (1,3,6,9,10) " & _
                    " ORDER BY cdtipoCalculo"

                    If Not SUSQL.supCreateRecordset(sql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.conSnapshot, SUSQL.glbPlataforma, snpWork) Then

                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub

                    Else

                        Do While Not snpWork.EOF

                            ReDim Preserve arrayTpCalculo(VB6ArrayMethods.UBound6(arrayTpCalculo, 1) + 1)
                            arrayTpCalculo(VB6ArrayMethods.UBound6(arrayTpCalculo, 1)) = snpWork("cdTipoCalculo").Value
                            snpWork.MoveNext()

                        Loop

                        snpWork.Close()

                    End If

                End If

                ' Each type is written by its own call, and each call commits or rolls back
                ' independently of the other types.
                For varTpCalculo = 1 To VB6ArrayMethods.UBound6(arrayTpCalculo, 1)

                    GravaSelleBexVerbasSIAPCxVerbasGP(arrayTpCalculo(varTpCalculo))

                Next

            End With

        End If

    End Sub

    ''' <summary>
    ''' Returns DsCargo from the first SELLEBEXCargoObservacoes row for the given cargo code, or an
    ''' empty string when the query returns no row.
    ''' </summary>
    Private Function BuscaTipoOutrosCargo(ByVal CodigoCargo As Short) As String
        Dim OutroCargo As String
        Dim rs As DAORecordset
        Dim sql As String

        sql = " SELECT * FROM SELLEBEXCargoObservacoes WHERE CdCargo = " & CStr(CodigoCargo)
        OutroCargo = ""
        If (Not SUSQL.supCreateRecordset(sql, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.conSnapshot, SUSQL.glbPlataforma, rs)) = 0 Then
            If Not rs.EOF Then
                OutroCargo = rs("DsCargo").Value
            End If
        End If

        BuscaTipoOutrosCargo = OutroCargo
    End Function
    ''' <summary>
    ''' For the open company, the principal organogram is looked up once: when cdOrganograma is 0,
    ''' it is fetched and stored in dadosSelecaoFuncionario, and later calls return the stored
    ''' value. For any other company, it is fetched on every call and is not stored, so the open
    ''' company's cached value stays unchanged.
    ''' </summary>
    Private Function ObterOrganogramaPrincipalEmpresa(ByVal codigoEmpresaAberta As Short, ByVal codigoEmpresaAgrupada As Short) As Short
        If ((dadosSelecaoFuncionario.cdOrganograma = 0) And (codigoEmpresaAberta = codigoEmpresaAgrupada)) Then
            dadosSelecaoFuncionario.cdOrganograma = modComum.BuscaOrganogramaPrincipal()
            ObterOrganogramaPrincipalEmpresa = dadosSelecaoFuncionario.cdOrganograma
        ElseIf codigoEmpresaAberta = codigoEmpresaAgrupada Then
            ObterOrganogramaPrincipalEmpresa = dadosSelecaoFuncionario.cdOrganograma
        Else
            ObterOrganogramaPrincipalEmpresa = modComum.BuscaOrganogramaPrincipal()
        End If

    End Function

End Class
