' Builds work rows from the current snpHistoricoMedia and SnpRelatorio rows, and reads or selects
' payroll data, using shared module state. InsertFichaWork1 decodes up to three packed value
' fields and an hourly base value. It hands each resulting verba, value and quantity to
' InsertFichaWork1_GravaValorFicha, which inserts one row into the table named by locFichaWork.
' LeituraVerbaFolhaAtual picks a calculation type for a verba and leaves the matching
' FichaFinanceira rows open in snpFicha. Selecionar_Funcionarios_com_Programacao fills a selection
' list from PeriodoConcessao or Periodo13SParcelas for the LocDtDe to locDtAte range. All SQL text
' is built in glbSQL, so each statement is run before the next one is built.
Imports SULibrary
Imports VBLibrary

Partial Public Module modImprimeMedia


    ''' <summary>
    ''' Each failed insert ends the whole routine, so blocks run in the order B, D, C, then hourly
    ''' base, and a failure skips all later blocks.
    ''' </summary>
    Private Sub InsertFichaWork1()

        Dim LocInRetificacao As String = ""
        Dim LocqtMensal As Double
        Dim LocValorFicha As Double
        Dim LocvlFracao As Double
        Dim loccdVerba As Short

        ' This is the verba for the three packed fields; only the hourly-base block replaces it.
        loccdVerba = CShort(snpHistoricoMedia("cdVerbaIncidencia").Value)


        ' A field is decoded only when its first character is a digit from 1 to 9; a leading 0 or
        ' a non-digit makes Val return 0 and skips the block.
        If Val(Mid(CStr(snpHistoricoMedia("dsVerbaMesComptFech").Value), 1, 1)) > 0 Then
            ' glbItemSelect is set just before the three supRetiraRetorno calls, whose results are
            ' taken as value, monthly quantity and fraction in that order.
            glbItemSelect = CStr(snpHistoricoMedia("dsVerbaMesComptFech").Value)
            LocValorFicha = CDbl(supRetiraRetorno())
            LocqtMensal = CDbl(supRetiraRetorno())
            LocvlFracao = CDbl(supRetiraRetorno()) 'vlFracao
            LocInRetificacao = "B"
            If Not InsertFichaWork1_GravaValorFicha(loccdVerba, LocInRetificacao,
                                           LocqtMensal, LocValorFicha) Then Exit Sub
        End If

        ' The D field is decoded the same way, and its results overwrite the locals left by the B
        ' block.
        If Val(Mid(CStr(snpHistoricoMedia("dsVerbaMesComptFechD").Value), 1, 1)) > 0 Then
            glbItemSelect = CStr(snpHistoricoMedia("dsVerbaMesComptFechD").Value)
            LocValorFicha = CDbl(supRetiraRetorno())
            LocqtMensal = CDbl(supRetiraRetorno())
            LocvlFracao = CDbl(supRetiraRetorno()) 'vlFracao
            LocInRetificacao = "D"
            If Not InsertFichaWork1_GravaValorFicha(loccdVerba, LocInRetificacao,
                                       LocqtMensal, LocValorFicha) Then Exit Sub
        End If

        ' The C field follows the same pattern, written with retification C.
        If Val(Mid(CStr(snpHistoricoMedia("dsVerbaMesComptFechC").Value), 1, 1)) > 0 Then
            glbItemSelect = CStr(snpHistoricoMedia("dsVerbaMesComptFechC").Value)
            LocValorFicha = CDbl(supRetiraRetorno())
            LocqtMensal = CDbl(supRetiraRetorno())
            LocvlFracao = CDbl(supRetiraRetorno()) 'vlFracao
            LocInRetificacao = "C"
            If Not InsertFichaWork1_GravaValorFicha(loccdVerba, LocInRetificacao,
                                       LocqtMensal, LocValorFicha) Then Exit Sub
        End If

        ' A positive hourly base adds one more row with quantity 0 and retification B, under the
        ' base verba from the incidence table or 1017.
        If snpHistoricoMedia("vlBaseValorHora").Value > 0 Then

            LocValorFicha = CDbl(snpHistoricoMedia("vlBaseValorHora").Value)

            glbSQL = "SELECT * FROM "
            ' Dates are compared as fixed-width YYYYMMDD text, which sorts like the dates
            ' themselves. Competences before glbDtRef read the history table; all others read the
            ' current one.
            If VB6Methods.Format6(snpHistoricoMedia("DtCompetencia").Value, "YYYYMMDD", 0, 0) < VB6Methods.Format6(glbDtRef, "YYYYMMDD", 0, 0) Then

                'ATIVOS - Percorre todos campos de incidencia luz da TipoMediaIncidencia_Historico
                glbSQL &= "  " & "TipoMediaIncidencia_Historico"
            Else
                'ATIVOS - Percorre todos campos de incidencia luz da tabela TipoMediaIncidencia
                glbSQL &= "  " & "TipoMediaIncidencia"
            End If

            glbSQL &= " WHERE cdVerba = " & snpHistoricoMedia("cdVerbaIncidencia").Value
            glbSQL &= " AND   cdTipoMedia = " & snpHistoricoMedia("CdTipoMedia").Value

            ' Only the history query is narrowed to the competence year and month; the current
            ' table is matched on verba and average type alone.
            If VB6Methods.Format6(snpHistoricoMedia("DtCompetencia").Value, "YYYYMMDD", 0, 0) < VB6Methods.Format6(glbDtRef, "YYYYMMDD", 0, 0) Then

                'ATIVOS - Percorre todos campos de incidencia luz da TipoMediaIncidencia_Historico
                glbSQL &= "  and TipoMediaIncidencia_Historico.nrAno = " & VB6Methods.Format6(snpHistoricoMedia("DtCompetencia").Value, "YYYY", 0, 0)
                glbSQL &= "  AND TipoMediaIncidencia_Historico.nrMes = " & VB6Methods.Format6(snpHistoricoMedia("DtCompetencia").Value, "MM", 0, 0)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                    TipoRecordset.Leitura, glbPlataforma, snpTipoMediaIncidencia) Then
                Exit Sub
            End If

            ' Only the first matching row is read, and a null cdVerbaBase leaves loccdVerbaBase
            ' unchanged.
            If Not snpTipoMediaIncidencia.EOF Then
                If Not IsNull(snpTipoMediaIncidencia("cdVerbaBase").Value) Then
                    loccdVerbaBase = snpTipoMediaIncidencia("cdVerbaBase").Value
                End If
            End If
            snpTipoMediaIncidencia.Close()
            'Se cdVerbaBase nulo ou igual a zero, grava ficha financeira prestação de serviços
            LocqtMensal = 0
            LocInRetificacao = "B"
            If loccdVerbaBase > 0 Then
                loccdVerba = loccdVerbaBase
            Else
                loccdVerba = 1017 '1017 - Prestação de Serviços
            End If
            If Not InsertFichaWork1_GravaValorFicha(loccdVerba, LocInRetificacao,
                                           LocqtMensal, LocValorFicha) Then Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Insere campo em Fichafinanceira_work
    ''' </summary>
    Private Function InsertFichaWork1_GravaValorFicha(ByVal loccdVerba As Short,
                                             ByVal LocInRetificacao As String,
                                             ByVal LocqtMensal As Double,
                                             ByVal LocValorFicha As Double) As Boolean
        ' Values are concatenated straight into the SQL text, so the column list and the VALUES
        ' order must stay aligned when either changes.
        glbSQL = "INSERT INTO " & locFichaWork
        glbSQL &= "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, qtHorasIntegral, qtHorasMensal, InHabilitadoMovto) VALUES ("
        glbSQL &= SnpRelatorio("cdMatricula").Value & ", "
        glbSQL &= SnpRelatorio("Sqcontrato").Value & ", "

        ' dtCompetencia is the first day of glbDtRef's month. The month and year get "01/"
        ' prefixed and are reformatted as mm/dd/yyyy between # delimiters, so a reference in month
        ' MM of year YYYY becomes #MM/01/YYYY#.
        glbSQL &= "#" & VB6Methods.Format6(("01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)), "mm/dd/yyyy", 0, 0) & "#, "

        ' Every row written here has tpCalculo 9.
        glbSQL &= 9 & ", "

        ' sqHabilitacao takes the module-level LocSqCalculo.
        glbSQL &= LocSqCalculo & ", "
        glbSQL &= loccdVerba & ", "
        glbSQL &= "'" & LocInRetificacao & "', "
        ' dtPagamento repeats the same first-of-month date as dtCompetencia.
        glbSQL &= "#" & VB6Methods.Format6(("01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)), "mm/dd/yyyy", 0, 0) & "#, "
        glbSQL &= "'" & LocqtMensal & "', "
        ' One value feeds vlBaseCalculo, vlIntegral and vlMensal, and the quantity feeds
        ' qtIntegral and qtMensal. The module-level locQtHorasMensal fills vlAuxiliar,
        ' qtHorasIntegral and qtHorasMensal.
        glbSQL &= supConverteNumeroFormatoAmericano(LocValorFicha) & ", "

        '**********
        'vlIntegral
        '**********
        glbSQL &= supConverteNumeroFormatoAmericano(LocValorFicha) & ", "
        '*******
        'vlMensal
        '*******
        glbSQL &= supConverteNumeroFormatoAmericano(LocValorFicha) & ", "
        '**********
        'qtIntegral
        '**********
        glbSQL &= supConverteNumeroFormatoAmericano(LocqtMensal) & ", "
        '*******
        'qtMensal
        '*******
        glbSQL &= supConverteNumeroFormatoAmericano(LocqtMensal) & ", "

        ' inGerado and InHabilitadoMovto are both written as 'S'.
        glbSQL &= "'S', "

        '**********
        'vlAuxiliar
        '**********
        glbSQL &= supConverteNumeroFormatoAmericano(locQtHorasMensal) & ", "
        '****************
        'qtHorasIntegral
        '****************
        glbSQL &= supConverteNumeroFormatoAmericano(locQtHorasMensal) & ", "
        '**************
        'qtHorasMensal
        '**************
        glbSQL &= supConverteNumeroFormatoAmericano(locQtHorasMensal) & ", "

        glbSQL &= "'S')"

        ' The INSERT runs through supCreateRecordset with a writable recordset type; returning
        ' False makes InsertFichaWork1 stop.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico_PermiteAlteracao, glbPlataforma) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Leaves snpFicha open on the FichaFinanceira rows of PVerba for the SnpRelatorio employee and
    ''' contract, at the month of locDtAte and the type chosen below.
    ''' </summary>
    Private Sub LeituraVerbaFolhaAtual(ByVal PVerba)
        Dim LocTpCalculo2 As Short

        ' A termination in or before the reference month forces type 1, whatever CdTipoMedia is.
        If VB6Methods.IsDate6(SnpRelatorio("dtRescisao").Value) Then
            If VB6Methods.Format6(SnpRelatorio("dtRescisao").Value, "yyyy/mm", 0, 0) <= VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                LocTpCalculo2 = 1
            End If
        End If

        ' A type still 0 means no such termination, so CdTipoMedia decides; any CdTipoMedia not
        ' listed leaves the type at 0.
        If LocTpCalculo2 = 0 Then
            Select Case snpHistoricoMedia("CdTipoMedia").Value
                Case 1, 2
                    ' Types 1 and 2 use 3 when there is no termination date or it falls after the
                    ' reference month.
                    If VB6Methods.IsDate6(SnpRelatorio("dtRescisao").Value) Then
                        If VB6Methods.Format6(SnpRelatorio("dtRescisao").Value, "yyyy/mm", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                            LocTpCalculo2 = 3
                        Else
                            LocTpCalculo2 = 1
                        End If
                    Else
                        LocTpCalculo2 = 3
                    End If
                Case 3
                    ' Type 3 finds which of types 5, 6 and 7 already exist for this verba at
                    ' locDtAte, read from glbSnapShot. Ordering by tpCalculo takes the lowest:
                    ' rows of types 6 and 7 give 6, and no rows give 0.
                    glbSQL = "Select * from FichaFinanceira"
                    glbSQL &= " WHERE (cdMatricula =" & SnpRelatorio("cdMatricula").Value
                    glbSQL &= " AND   sqContrato =" & SnpRelatorio("Sqcontrato").Value & ")"
                    ' This lookup matches locDtAte exactly, while the final query uses the first
                    ' day of its month.
                    glbSQL &= " AND   dtCompetencia = #" & VB6Methods.Format6(locDtAte, "mm/dd/yyyy", 0, 0) & "#"

                    glbSQL &= " AND   tpCalculo in(5,6,7)"
                    glbSQL &= " AND   cdVerba =" & PVerba
                    glbSQL &= " order by TpCalculo"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then Exit Sub

                    If Not glbSnapShot.EOF Then
                        LocTpCalculo2 = CShort(glbSnapShot("tpCalculo").Value)
                    Else
                        LocTpCalculo2 = 0
                    End If

                    glbSnapShot.Close()
                Case 4
                    LocTpCalculo2 = 1
                Case 5 'FUTURO
                    LocTpCalculo2 = 9
            End Select
        End If

        ' Verba is tied in only through the two cdVerba filters on PVerba, which adds tpReferencia
        ' to each FichaFinanceira row.
        glbSQL = "Select FichaFinanceira.*, tpReferencia from FichaFinanceira,Verba"
        glbSQL &= " WHERE (cdMatricula =" & SnpRelatorio("cdMatricula").Value
        glbSQL &= " AND   sqContrato =" & SnpRelatorio("Sqcontrato").Value & ")"
        ' The competence date is built the same way as in the insert, but from locDtAte: first day
        ' of its month, as mm/dd/yyyy.
        glbSQL &= " AND   dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(locDtAte, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL &= " AND   tpCalculo =" & LocTpCalculo2
        glbSQL &= " AND   FichaFinanceira.cdVerba =" & PVerba
        glbSQL &= " AND   Verba.cdVerba =" & PVerba

        glbSQL &= " order by TpCalculo"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, snpFicha) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Returns True, which as Short is -1, when rows are found. It returns 0 when the query fails
    ''' or finds nothing.
    ''' </summary>
    Private Function Selecionar_Funcionarios_com_Programacao(ByVal dadosSelecaoFuncionario As Seleciona) As Short

        ' Type 3 selects from PeriodoConcessao by dtInicioConcessao; every other type selects from
        ' Periodo13SParcelas by dtParcela.
        If locTpCalculo = 3 Then

            glbSQL = "SELECT DISTINCT cdMatricula, sqContrato from PeriodoConcessao "
            glbSQL &= " WHERE dtInicioConcessao BETWEEN #"
            glbSQL &= VB6Methods.Format6(LocDtDe, "mm/dd/yyyy", 0, 0) & "# AND #"
            glbSQL &= VB6Methods.Format6(locDtAte, "mm/dd/yyyy", 0, 0) & "#"
        Else

            glbSQL = "SELECT DISTINCT cdMatricula, sqContrato from Periodo13SParcelas "
            If locTpCalculo = 5 Then
                glbSQL &= " WHERE Tp13Salario = 'A'"
            ElseIf locTpCalculo = 6 Then
                glbSQL &= " WHERE Tp13Salario = 'D'"
            Else
                ' Any type other than 5 or 6 is rewritten to 7 in the shared locTpCalculo, so code
                ' run after this sees 7.
                locTpCalculo = 7
                glbSQL &= " WHERE Tp13Salario = 'S'"
            End If

            glbSQL &= " AND   dtParcela BETWEEN #"
            glbSQL &= VB6Methods.Format6(LocDtDe, "mm/dd/yyyy", 0, 0) & "# AND #"
            glbSQL &= VB6Methods.Format6(locDtAte, "mm/dd/yyyy", 0, 0) & "#"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then Exit Function

        If glbSnapShot.EOF Then
            Selecionar_Funcionarios_com_Programacao = False
            glbSnapShot.Close()
            Exit Function
        End If

        ' The array is reset to one slot and each row appends one more, so slot 0 stays empty. Two
        ' rows, for example, give UBound 2 with data at 1 and 2.
        ReDim dadosSelecaoFuncionario.SelecaoMatricula(0)

        Do While Not glbSnapShot.EOF()


            ReDim Preserve dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) + 1)

            dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)).cdMatricula = glbSnapShot("cdMatricula").Value
            dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)).Sqcontrato = Trim$(glbSnapShot("Sqcontrato").Value)
            ' nmFuncionario gets a single space, not a name.
            dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)).nmFuncionario = " "

            glbSnapShot.MoveNext()
        Loop

        ' inOpcaoFiltragem is set to "M" only after the list is filled.
        dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M"
        Selecionar_Funcionarios_com_Programacao = True
        glbSnapShot.Close()
    End Function

End Module
