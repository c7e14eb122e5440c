' Copies a health-plan operator's monthly configuration from the previous month into the month
' typed in MonthYearMask, all inside a single database transaction. Five tables are handled in
' turn: OperadoraConvenioVerba, OperadoraPlanoMes, OperadoraPlanoFaixas, OperadoraPlanoPercentual
' and FaixaParticipacaoEmpresaFaixa. For each table the code deletes the target month's rows,
' reads the prior month's rows and re-inserts them stamped with the first day of the target month.
' The operator code comes from the first row of the caller's query, and most inserts are followed
' by an audit-log entry. Any failed statement, failed log write or exception rolls everything back
' and the function returns False; only a complete pass commits and returns True.
Imports VB = Microsoft.VisualBasic

Imports SULibrary

Imports VBLibrary

Imports GP.Comum


Partial Public Class clrOperadoraConvenioSaude2
    Inherits SUControlador

#Region "Rotinas Locais"

    ''' <summary>
    ''' Returns True only after every table has been rewritten and the transaction committed. parSQL
    ''' must be a query whose result carries a cdOperadora column; only its first row is used.
    ''' </summary>
    Private Function funCopiaDadosMesAnterior(parSQL As String) As Boolean

        ' rstOP holds the caller's query result just long enough to read the operator code.
        ' rstMovTemp is reassigned to each of the five prior-month selections in turn.
        Dim rstOP As DAORecordset
        Dim rstMovTemp As DAORecordset

        Dim strSQL As String


        ' Keeps its default of 0 when parSQL returns no rows, in which case every filter and
        ' insert below that uses it works on operator 0.
        Dim parcdOperadora As Short

        Try

            ' Set first so that every early Exit Function and the Catch path report failure to the
            ' caller.
            funCopiaDadosMesAnterior = False

            ' Every delete and insert below shares this transaction. A failure part-way through
            ' therefore leaves the target month as it was before the call.
            supBeginTrans()

            ' supCreateRecordset returns False on failure, and here it also fills rstOP. Every
            ' call site in this function pairs a False result with supRollback before leaving.
            If Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rstOP) Then
                supRollback()
                Exit Function
            End If

            ' Only the first row is read; any further rows returned by parSQL are ignored.
            If ((rstOP.EOF <> True)) Then
                parcdOperadora = Val(rstOP("cdOperadora").Value)
            End If

            ' Closed before the copy starts, since nothing but the operator code is needed from
            ' it.
            rstOP.Close()


            '
            ' Removendo movimento Verba
            '

            strSQL = "DELETE * " & _
                     "FROM OperadoraConvenioVerba " & _
                    "WHERE cdOperadora =  " & Val(parcdOperadora) & _
                     "  AND dtMesAno    = #" & Format6("01/" & Me.MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#"


            ' The DELETE runs through supCreateRecordset with no recordset argument and the
            ' dbaDenyWrite type, the same pattern used for every INSERT below. Clearing the target
            ' month first keeps a repeated copy from duplicating rows.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbaDenyWrite, glbPlataforma) Then
                supRollback()
                Exit Function
            End If

            '
            ' Seleciona o mes anterior ao mesAno caso exista
            '

            strSQL = "SELECT * " & _
                     "FROM OperadoraConvenioVerba " & _
                    "WHERE cdOperadora =  " & Val(parcdOperadora) & _
                     "  AND dtMesAno    = #" & Format6(DateAdd6("M", -1, Format6("01/" & Me.MonthYearMask.FormattedText, "DD/MM/YYYY", 0, 0)), "MM/DD/YYYY", 0, 0) & "#"


            ' The previous month is derived in several steps. "01/" is prefixed to the MM/YYYY
            ' mask, the text is parsed day-first, DateAdd6 subtracts one month, and the result is
            ' formatted month-first for the #...# literal. A mask of 01/YYYY therefore reads month
            ' 12 of the prior year. If that month has no rows, the loop does nothing and the
            ' target month stays empty.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rstMovTemp) Then
                supRollback()
                Exit Function
            End If

            ' Each prior-month verba row produces one INSERT and one log entry.
            Do While (rstMovTemp.EOF = False)

                ' The usage check runs only when the first day of the chosen month formats to the
                ' same yyyymmdd text as glbDtRef, that is, when glbDtRef is exactly that first
                ' day. For any other month the rows are copied without the check.
                If (Format6(CDate6("01/" & Me.MonthYearMask.FormattedText), "yyyymmdd", 0, 0) = Format6(glbDtRef, "yyyymmdd", 0, 0)) Then

                    '
                    ' Verifica se as verbas que estão ser utilizadas no convenio estão sendo usadas 
                    ' nos movimentos variavel e fixo de funcionario
                    '

                    If funVerificaMovimentoVariavel(Val(rstMovTemp("cdVerbaBaseFuncionario").Value)) Or
                        funVerificaMovimentoFixo(Val(rstMovTemp("cdVerbaBaseFuncionario").Value)) Or
                        funVerificaMovimentoVariavel(Val(rstMovTemp("cdVerbaBaseFaixaPart").Value)) Or
                        funVerificaMovimentoFixo(Val(rstMovTemp("cdVerbaBaseFaixaPart").Value)) Or
                        funVerificaMovimentoVariavel(Val(rstMovTemp("cdVerbaInscricaoFuncionario").Value)) Or
                        funVerificaMovimentoFixo(Val(rstMovTemp("cdVerbaInscricaoFuncionario").Value)) Or
                        funVerificaMovimentoVariavel(Val(rstMovTemp("cdVerbaDifBaseFuncionario").Value)) Or
                        funVerificaMovimentoFixo(Val(rstMovTemp("cdVerbaDifBaseFuncionario").Value)) Then

                        ' The copy stops if any of the row's four verba codes (base, participation
                        ' band, enrolment, base difference) is found by
                        ' funVerificaMovimentoVariavel or funVerificaMovimentoFixo. VB's Or does
                        ' not short-circuit, so all eight checks run.
                        supSMsgBox("Não é possível realizar a cópia pois a verba informada já está sendo utilizada " & _
                                   "no Movimento Variável ou Fixo.", vbExclamation)

                        ' Undoes the target-month delete and any rows already inserted in this
                        ' pass.
                        supRollback()

                        Exit Function

                    End If

                End If

                ' cdVerbaEmpresa is always written as 0. The target date is the first day of the
                ' chosen month, written month-first inside the #...# literal.
                strSQL = "INSERT INTO OperadoraConvenioVerba " & _
                         "( " & _
                         "    cdOperadora," & _
                         "    dtMesAno," & _
                         "    cdVerbaEmpresa, " & _
                         "    cdVerbaBaseFuncionario, " & _
                         "    cdVerbaDifBaseFuncionario, " & _
                         "    cdVerbaBaseFaixaPart," & _
                         "    inMensalidadeValor," & _
                         "    inAdicionalPercConjuge," & _
                         "    inDefineLimitesMensalidade," & _
                         "    cdVerbaInscricaoFuncionario," & _
                         "    inDescontaMensalidadeRescisao, " & _
                         "    inMensalidadeRescisaoIntegral, " & _
                         "    nrDiasMensalidadeRescIntegral, " & _
                         "    inDefineDeAteNumeroDep" & _
                         ")" & _
                         "VALUES " & _
                         "( " & _
                         "    " & Val(parcdOperadora) & _
                         "    , #" & Format6("01/" & MonthYearMask.FormattedText, "MM/DD/YYYY", 0, 0) & "#" & _
                         "    ,  " & 0


                ' The two values for cdVerbaBaseFuncionario and cdVerbaDifBaseFuncionario depend
                ' on comparing the mask text, as a string, with "01/2011". The < and > branches
                ' take the same two source columns.
                If Me.MonthYearMask.FormattedText < "01/2011" Then

                    strSQL = strSQL & "    , " & rstMovTemp("cdVerbaBaseFuncionario").Value & _
                                      "    , " & rstMovTemp("cdVerbaDifBaseFuncionario").Value

                ElseIf Me.MonthYearMask.FormattedText = "01/2011" Then

                    ' Only when the mask equals "01/2011" do the source codes shift by one column.
                    ' The source cdVerbaEmpresa goes into cdVerbaBaseFuncionario, and the source
                    ' cdVerbaBaseFuncionario goes into cdVerbaDifBaseFuncionario.
                    strSQL = strSQL & "    , " & rstMovTemp("cdVerbaEmpresa").Value & _
                                      "    , " & rstMovTemp("cdVerbaBaseFuncionario").Value

                ElseIf Me.MonthYearMask.FormattedText > "01/2011" Then

                    strSQL = strSQL & "    , " & rstMovTemp("cdVerbaBaseFuncionario").Value & _
                                      "    , " & rstMovTemp("cdVerbaDifBaseFuncionario").Value

                End If

                ' The remaining values are concatenated raw from the source row. The exception is
                ' inDefineDeAteNumeroDep: a null becomes 0 and any other value passes through Val.
                strSQL = strSQL & "        , " & rstMovTemp("cdVerbaBaseFaixaPart").Value & _
                                  "    , " & rstMovTemp("inMensalidadeValor").Value & _
                                  "    , " & rstMovTemp("inAdicionalPercConjuge").Value & _
                                  "    , " & rstMovTemp("inDefineLimitesMensalidade").Value & _
                                  "    , " & rstMovTemp("cdVerbaInscricaoFuncionario").Value & _
                                  "    , " & rstMovTemp("inDescontaMensalidadeRescisao").Value & _
                                  "    , " & rstMovTemp("inMensalidadeRescisaoIntegral").Value & _
                                  "    , " & rstMovTemp("nrDiasMensalidadeRescIntegral").Value & _
                                  "    , " & If(IsNull(rstMovTemp("inDefineDeAteNumeroDep").Value), "0", Val(rstMovTemp("inDefineDeAteNumeroDep").Value)) & _
                                  " )"

                ' A failed insert rolls back everything done so far, including work on earlier
                ' rows.
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbaDenyWrite, glbPlataforma) Then
                    supRollback()
                    Exit Function
                End If

                '
                ' Log atualizacao - Incluir
                '

                If Not supLogAtualizacao(sbbButtonBar.Menu, "INC OPERADORA PLANO" & _
                                                           "- cdOperadora: " & CStr(Val(rstMovTemp("cdOperadora").Value)) & _
                                                           "; dtMesAno: " & Me.MonthYearMask.FormattedText) Then
                    ' A failed audit-log write is treated like a failed insert and aborts the
                    ' whole copy.
                    supRollback()
                    Exit Function
                End If


                ' Without advancing, the loop would insert the same row endlessly.
                rstMovTemp.MoveNext()

            Loop

            '
            ' Apaga movimento OperadoraPlanoMes
            '

            strSQL = "DELETE * " & _
                     "FROM OperadoraPlanoMes " & _
                    "WHERE cdOperadora =  " & Val(parcdOperadora) & _
                     "  AND dtMesAno    = #" & Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#"


            ' Cleared before the prior month's plan rows are read, so the target month ends up
            ' holding exactly the copied set.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbaDenyWrite, glbPlataforma) Then
                supRollback()
                Exit Function
            End If

            '
            ' Seleciona o mes anterior ao mesAno caso exista
            '

            strSQL = "SELECT * " & _
                     "FROM OperadoraPlanoMes " & _
                    "WHERE cdOperadora =  " & Val(parcdOperadora) & _
                     "  AND dtMesAno    = #" & Format6(DateAdd6("M", -1, Format6("01/" & Me.MonthYearMask.FormattedText, "DD/MM/YYYY", 0, 0)), "MM/DD/YYYY", 0, 0) & "#"

            ' Uses the same previous-month derivation as the verba table; rstMovTemp now points at
            ' the plan rows.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rstMovTemp) Then
                supRollback()
                Exit Function
            End If

            Do While (rstMovTemp.EOF = False)

                ' The operator code comes from parcdOperadora. vlInscricao and vlSOS pass through
                ' supConverteNumeroFormatoAmericano before concatenation, while cdPlano is
                ' inserted as read.
                strSQL = "INSERT INTO OperadoraPlanoMes " & _
                         "( " & _
                         "    cdOperadora," & _
                         "    dtMesAno," & _
                         "    cdPlano, " & _
                         "    vlInscricao, " & _
                         "    vlSOS" & _
                         ") " & _
                         "VALUES " & _
                         "( " & _
                         "     " & Val(parcdOperadora) & _
                         "    ,#" & Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & _
                         "    , " & rstMovTemp("cdPlano").Value & _
                         "    , " & supConverteNumeroFormatoAmericano(rstMovTemp("vlInscricao").Value) & _
                         "    , " & supConverteNumeroFormatoAmericano(rstMovTemp("vlSOS").Value) & _
                         ")"

                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbaDenyWrite, glbPlataforma) Then
                    supRollback()
                    Exit Function
                End If

                '
                ' Log atualizacao - Incluir
                '

                If Not supLogAtualizacao(sbbButtonBar.Menu, "INC OPERADORA PLANO" & _
                                                           "- cdOperadora: " & CStr(Val(rstMovTemp("cdOperadora").Value)) & _
                                                           "; cdplano: " & rstMovTemp("cdPlano").Value & _
                                                           "; dtMesAno: " & Me.MonthYearMask.FormattedText) Then
                    ' Each plan row is logged with its operator, plan and target month; a failed
                    ' log write aborts the copy.
                    supRollback()
                    Exit Function
                End If

                rstMovTemp.MoveNext()

            Loop

            '
            ' Apaga movimento OperadoraPlanoFaixas
            '

            strSQL = "DELETE * " & _
                     "FROM OperadoraPlanoFaixas " & _
                    "WHERE cdOperadora =  " & Val(Me.mskcdOperadora.Text) & _
                     "  AND dtMesAno    = #" & Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#"


            ' Unlike the first two tables, this DELETE takes the operator code from the
            ' mskcdOperadora text rather than from parcdOperadora. The SELECT that follows still
            ' filters on parcdOperadora.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbaDenyWrite, glbPlataforma) Then
                supRollback()
                Exit Function
            End If

            strSQL = "SELECT * " & _
                     "FROM OperadoraPlanoFaixas " & _
                    "WHERE cdOperadora =  " & Val(parcdOperadora) & _
                     "  AND dtMesAno    = #" & Format6(DateAdd6("M", -1, Format6("01/" & Me.MonthYearMask.FormattedText, "DD/MM/YYYY", 0, 0)), "MM/DD/YYYY", 0, 0) & "#"


            ' Reads the prior month's age-band rows for the operator code taken from parSQL.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rstMovTemp) Then
                supRollback()
                Exit Function
            End If

            Do While (rstMovTemp.EOF = False)

                ' The operator code is taken from the source row, which equals parcdOperadora
                ' because the SELECT filtered on it. Both value columns go through
                ' supConverteNumeroFormatoAmericano.
                strSQL = "INSERT INTO OperadoraPlanoFaixas " & _
                         "( " & _
                         "   cdOperadora," & _
                         "   dtMesAno," & _
                         "   cdPlano, " & _
                         "   nrFaixaEtariaDe, " & _
                         "   nrFaixaEtariaAte, " & _
                         "   vlMensalidade, " & _
                         "   vlpercINSS" & _
                         ") " & _
                         "VALUES " & _
                         "( " & _
                         "    " & Val(rstMovTemp("cdOperadora").Value) & _
                         "   ,#" & Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & _
                         "   , " & rstMovTemp("cdPlano").Value & _
                         "   , " & rstMovTemp("nrFaixaEtariaDe").Value & _
                         "   , " & rstMovTemp("nrFaixaEtariaAte").Value & _
                         "   , " & supConverteNumeroFormatoAmericano(rstMovTemp("vlMensalidade").Value) & _
                         "   , " & supConverteNumeroFormatoAmericano(rstMovTemp("vlPercINSS").Value) & _
                         "   )"


                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbaDenyWrite, glbPlataforma) Then
                    supRollback()
                    Exit Function
                End If

                '
                ' Log atualizacao - Incluir
                '

                If Not supLogAtualizacao(sbbButtonBar.Menu, "INC OPERADORA PLANO" & _
                                                           "- cdOperadora: " & CStr(Val(rstMovTemp("cdOperadora").Value)) & _
                                                           "; cdplano: " & rstMovTemp("cdPlano").Value & _
                                                           "; dtMesAno: " & Me.MonthYearMask.FormattedText) Then
                    supRollback()
                    Exit Function
                End If

                rstMovTemp.MoveNext()

            Loop

            '
            ' Apaga movimento Percentual
            '

            strSQL = "DELETE * " & _
                     "FROM OperadoraPlanoPercentual " & _
                    "WHERE cdOperadora =  " & Val(Me.mskcdOperadora.Text) & _
                     "  AND dtMesAno    = #" & Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#"


            ' As with OperadoraPlanoFaixas, this delete keys on the mskcdOperadora text.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbaDenyWrite, glbPlataforma) Then
                supRollback()
                Exit Function
            End If

            strSQL = "SELECT * " & _
                     "FROM OperadoraPlanoPercentual " & _
                    "WHERE cdOperadora =  " & Val(parcdOperadora) & _
                     "  AND dtMesAno    = #" & Format6(DateAdd6("M", -1, Format6("01/" & Me.MonthYearMask.FormattedText, "DD/MM/YYYY", 0, 0)), "MM/DD/YYYY", 0, 0) & "#"

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rstMovTemp) Then
                supRollback()
                Exit Function
            End If

            ' Inserts into this table write no audit-log entry; only a failed insert aborts.
            Do While (rstMovTemp.EOF = False)

                ' cdPlano is always written as 1, whatever the source row holds, so every copied
                ' percentage row lands under plan 1. All numeric fields, including the band limits
                ' nrFaixaDe and nrFaixaAte, go through supConverteNumeroFormatoAmericano.
                strSQL = "INSERT INTO OperadoraPlanoPercentual " & _
                         "( " & _
                         "   cdOperadora," & _
                         "   cdPlano," & _
                         "   dtMesAno," & _
                         "   nrFaixaDe ," & _
                         "   nrFaixaAte ," & _
                         "   vlMensalidade ," & _
                         "   vlConjuge ," & _
                         "   vlMinimo ," & _
                         "   vlMaximo ," & _
                         "   vlParticipacaoEmpresa " & _
                         ")" & _
                         "VALUES " & _
                         "( " & _
                         "    " & Val(rstMovTemp("cdOperadora").Value) & _
                         "   , " & CStr(1) & _
                         "   ,#" & Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & _
                         "   , " & supConverteNumeroFormatoAmericano(rstMovTemp("nrFaixaDe").Value) & _
                         "   , " & supConverteNumeroFormatoAmericano(rstMovTemp("nrFaixaAte").Value) & _
                         "   , " & supConverteNumeroFormatoAmericano(rstMovTemp("vlMensalidade").Value) & _
                         "   , " & supConverteNumeroFormatoAmericano(rstMovTemp("vlConjuge").Value) & _
                         "   , " & supConverteNumeroFormatoAmericano(rstMovTemp("vlMinimo").Value) & _
                         "   , " & supConverteNumeroFormatoAmericano(rstMovTemp("vlMaximo").Value) & _
                         "   , " & supConverteNumeroFormatoAmericano(rstMovTemp("vlParticipacaoEmpresa").Value) & _
                         "   )"

                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbaDenyWrite, glbPlataforma) Then
                    supRollback()
                    Exit Function
                End If

                rstMovTemp.MoveNext()

            Loop

            '
            ' Apaga movimento FaixaParticipacaoEmpresaFaixa
            '

            strSQL = "DELETE * " & _
                     "FROM FaixaParticipacaoEmpresaFaixa " & _
                    "WHERE cdOperadora =  " & Val(Me.mskcdOperadora.Text) & _
                     "  AND dtMesAno    = #" & Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#"


            ' Uses the same mskcdOperadora-keyed delete as the two previous tables.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbaDenyWrite, glbPlataforma) Then
                supRollback()
                Exit Function
            End If

            strSQL = "SELECT *  " & _
                     "FROM FaixaParticipacaoEmpresaFaixa  " & _
                    "WHERE cdOperadora =  " & Val(parcdOperadora) & _
                     "  AND dtMesAno    = #" & Format6(DateAdd6("M", -1, Format6("01/" & Me.MonthYearMask.FormattedText, "DD/MM/YYYY", 0, 0)), "MM/DD/YYYY", 0, 0) & "#"


            ' Reads the prior month's participation bands for the operator code taken from parSQL.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rstMovTemp) Then
                supRollback()
                Exit Function
            End If

            Do While (rstMovTemp.EOF = False)

                ' CShort on the plan, flag, structure, sequence and group columns throws on a null
                ' or on a value outside the Short range. That exception reaches the Catch block,
                ' which rolls back the whole copy.
                strSQL = "INSERT INTO FaixaParticipacaoEmpresaFaixa " & _
                         "( " & _
                         "   cdOperadora, " & _
                         "   cdPlano, " & _
                         "   dtMesAno, " & _
                         "   vlDe, " & _
                         "   vlAte, " & _
                         "   vlValor, " & _
                         "   vlValorDependente ," & _
                         "   inDefineParticipacaoSequenciaFaixaSalarial, " & _
                         "   cdEstruturaSalarial, " & _
                         "   nrSequenciaFaixa, " & _
                         "   nrSequenciaFaixaLimite, " & _
                         "   cdGrupoFaixaSalarial, " & _
                         "   inDefineDeAteNumeroDep" & _
                         ") " & _
                         "VALUES " & _
                         "( " & _
                         "    " & Val(rstMovTemp("cdOperadora").Value) & _
                         "   , " & CShort(rstMovTemp("cdPlano").Value) & _
                         "   ,#" & Format6("01/" & MonthYearMask.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & _
                         "   , " & supConverteNumeroFormatoAmericano(rstMovTemp("vlDe").Value) & _
                         "   , " & supConverteNumeroFormatoAmericano(rstMovTemp("vlAte").Value) & _
                         "   , " & supConverteNumeroFormatoAmericano(rstMovTemp("vlValor").Value) & _
                         "   , " & supConverteNumeroFormatoAmericano(rstMovTemp("vlValorDependente").Value) & _
                         "   , " & CShort(rstMovTemp("inDefineParticipacaoSequenciaFaixaSalarial").Value) & _
                         "   , " & CShort(rstMovTemp("cdEstruturaSalarial").Value) & _
                         "   , " & CShort(rstMovTemp("nrSequenciaFaixa").Value) & _
                         "   , " & CShort(rstMovTemp("nrSequenciaFaixaLimite").Value) & _
                         "   , " & CShort(rstMovTemp("cdGrupoFaixaSalarial").Value) & _
                         "   , " & CShort(rstMovTemp("inDefineDeAteNumeroDep").Value) & _
                         "   )"


                ' Like the other inserts, a failure here undoes all five tables' work in this
                ' pass.
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbaDenyWrite, glbPlataforma) Then
                    supRollback()
                    Exit Function
                End If

                '
                ' Log atualizacao - Incluir
                '

                If Not supLogAtualizacao(sbbButtonBar.Menu, "INC OPERADORA FAIXA DE PARTICIPAÇÃO" & _
                                                           "- cdOperadora: " & CStr(Val(rstMovTemp("cdOperadora").Value)) & _
                                                           "; cdplano: " & rstMovTemp("cdPlano").Value & _
                                                           "; dtMesAno: " & Me.MonthYearMask.FormattedText) Then
                    supRollback()
                    Exit Function
                End If


                rstMovTemp.MoveNext()

            Loop


            ' Reached only after all five tables were copied without error; commits every delete
            ' and insert together.
            supCommitTrans()

            ' The only place the result becomes True.
            funCopiaDadosMesAnterior = True

        Catch ex As Exception

            ' Catches any exception, including conversion failures from CShort or Val on
            ' unexpected data. It rolls back and leaves the result False, as set at the start,
            ' without showing a message.
            supRollback()

        End Try

    End Function

#End Region

End Class
